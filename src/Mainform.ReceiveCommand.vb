Imports System.Management
Imports System.IO
Imports System.Threading
Imports System.Text.RegularExpressions
Imports System.Net.Sockets
Imports GeomilMemo
Imports System.Data
Imports System.Text
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization
Imports SpreadsheetLight
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    Friend sck_bririro As Socket
    Private MemoStarted As Boolean

    ''' <summary>
    ''' Runs on the UI thread, invoking itself there when called from another thread; Invoke blocks
    ''' the caller until processing ends. Each call handles one received chunk, then re-checks the
    ''' text box for start, stop and alarm markers.
    ''' </summary>
    Public Sub Bririro500_receive_command(_input As Byte())

        If InvokeRequired Then
            Invoke(New bririro500_received(AddressOf Bririro500_receive_command), New Object() {_input})
        Else
            Try
                Dim received_string As String = UnicodeBytesToString(_input)

                ' Example: the chunks "T010", "G", "Q" add the single line "T010G" to the text
                ' box.
                If received_string <> "Q" Then 'Until not "Q" process all pieces into one long text string
                    bririro500_received_string = bririro500_received_string + received_string
                Else 'When "Q" detected -> put entire text string into logtext window
                    TxtBxCPTest.AppendText(bririro500_received_string + vbNewLine)
                    bririro500_received_string = "" 'flush out current text string
                End If


                'Detect CPTest start--------------------------------------------------------------------------------
                Dim myRegex As Regex = New Regex("T010G")
                Dim myRegex_all As Regex = New Regex("T010G")
                ' Matches are counted over the whole text box, so this holds only while exactly
                ' one "T010G" occurs; "T010GG" and "X0T010CT010G" each count as one match too.
                ' MemoStarted limits the pre-test memo read to one per test.
                If (myRegex.Matches(TxtBxCPTest.Text).Count = 1 Or myRegex_all.Matches(TxtBxCPTest.Text).Count = 1) And Not cptest_started And Not MemoStarted Then
                    If ChcBoxMemo.Checked = True Then
                        Console.WriteLine("Get Memo recordnumbers pre test")
                        MemoStarted = True
                        GetMemoRecordNumbersBeginTest()

                    End If
                End If


                'If the length is more than 3 lines
                If TxtBxCPTest.Lines.Length > 3 Then


                    'If a start string is detected on the second to last line of the buffer
                    If (TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010GG" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T020G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010GG") And Not cptest_started Then
                        ' The start markers overlap the stop markers, so the stop checks below run
                        ' on the same line right after a start. Starting on "T010G" sets
                        ' cpt_stop_p2 at once, and a later "X0T010CT010G" or "X1C" ends the test.
                        ' Starting on "X0T010CT010G" sets cpt_stop_p1, and a later "T010G",
                        ' "T010GG" or "X0C" ends it. Starting on "T020G" sets neither.
                        test_count += 1
                        CycleCounter = 0


                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest started With" + " " + active_cone_type + vbNewLine)
                        WriteLog("CPTest started" + " " + "With" + " " + active_cone_type + Space(10) + Date.Now.ToString("H:mm") + vbNewLine)
                        Console.WriteLine("CPTest started")
                        cptest_started = True 'set to true -> should check terminal every 30 seconds
                        gps_update = True 'so you send a gps update for 3 times


                        offset_ec = current_depth_new 'on new cpt test start EC depth needs to be substracted on every update

                        'Set cpt stop variables
                        cpt_stop_p1 = False
                        cpt_stop_p2 = False
                    End If

                    If cptest_started Then
                        'CPTEST STOP-------------------------------------------------------------------------------------------
                        If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010GG" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X1C" Then
                            cpt_stop_p1 = True
                        End If

                        'If T010GG condition orrcured for BRIRIRO500 and X0T010CT010G condiciton for BRIRIRO400
                        If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010GG" Or (TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0C" And cpt_stop_p1) Then
                            cpt_stop_p2 = True
                        End If

                        If cpt_stop_p1 And cpt_stop_p2 Then
                            'In order to make the BRIRIRO500 stop saving data -> go to 1.2.1 Move to data
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest stopped With" + " " + active_cone_type + vbNewLine)


                            ' Both timers stop before Buffer_ns goes out, so no timed send mixes
                            ' with it on the socket; each sleep below blocks the UI thread for 100
                            ' ms.
                            RefreshTimer_update_new.Stop()
                            RefreshTimer_send_new.Stop()
                            Try
                                sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, SocketFlags.None)
                            Catch ex As Exception
                                Console.WriteLine(ex)
                            End Try
                            Thread.Sleep(100)
                            cptest_started = False
                            MemoStarted = False

                            ' Clearing makes the next test start from an empty box, so the
                            ' single-match check above can fire again and old markers are not read
                            ' a second time.
                            TxtBxCPTest.Clear()
                            keepdumping = False
                            Thread.Sleep(100)


                            Console.WriteLine(function_code)

                            ' A failure here shows a message box but does not halt the rest of the
                            ' stop sequence.
                            Try
                                all_rec_raw.Clear()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message + "line144")
                            End Try

                            For y As Integer = 0 To NoMessageStopwatchList.Count - 1
                                NoMessageStopwatchList(y).Stop()
                                NoMessageStopwatchList(y).Reset()
                            Next

                            ' With the memo box checked, the end-of-test record numbers are read
                            ' instead of calling Startup.
                            If ChcBoxMemo.Checked Then
                                Console.WriteLine("Get Memo recordnumbers post test")

                                GetMemoRecordNumbersEndTest()

                            Else
                                Startup()

                            End If
                        End If
                        ' This runs only while a test is running: "X1T010C" switches the output
                        ' for active_ec off and "X0T010C" switches it on. Failures go to the
                        ' console so that message handling continues.
                        If OptionCPTALARM = True AndAlso TxtBxCPTest.Lines.Length > 3 Then
                            If CPTAlarmable Then

                                If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X1T010C" Then
                                    Try
                                        Switchoff_jb_io(active_ec)
                                    Catch ex As Exception
                                        Console.WriteLine(ex)

                                    End Try

                                End If

                                If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010C" Then
                                    Try
                                        Switchon_jb_io(active_ec)
                                    Catch ex As Exception
                                        Console.WriteLine(ex)
                                    End Try

                                End If
                            End If
                        End If

                    End If

                End If

                '-----------------------------------------------------------------------------------------------

            Catch ex As Exception
                ' Any error in the handling above is printed and dropped; the partly built text in
                ' bririro500_received_string is kept for the next chunk.
                Console.WriteLine(ex.Message + "line188")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Only passes the call to the UI thread through Invoke.
    ''' </summary>
    Public Sub Bririro_receive_command(_byte As Byte())

        If InvokeRequired Then
            Invoke(New bririro_command(AddressOf Bririro_receive_command), New Object() {_byte})
        End If

    End Sub
    ''' <summary>
    ''' Bytes are turned into a string with the system default code page, then written to Bririro500
    ''' and recorded in all_rec_raw. If the port is closed, the bytes are dropped without notice.
    ''' </summary>
    Public Sub Bririro_receive_write(_byte As Byte())

        'in order to display the dumpall the right way each send string need to be added to the local received string

        If InvokeRequired Then
            Invoke(New bririro_write_data(AddressOf Bririro_receive_write), New Object() {_byte})
        Else
            If Bririro500.IsOpen = True Then
                Bririro500.Write(System.Text.Encoding.Default.GetString(_byte))
                all_rec_raw.Add(System.Text.Encoding.Default.GetString(_byte))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Success needs the input to equal the one reply string tied to the current k1, k2, k3
    ''' combination; "fail" logs the power-cycle notice, and any other input logs nothing.
    ''' </summary>
    Private Sub Evaluate_ee(input As String)

        ' The branches require k1, then add k2 and then k3 in order, so k1 with k3 but not k2, or
        ' k1 False, matches no branch.
        If k1 And Not k2 And Not k3 Then

            If input = "020000000078000106A28A" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)
            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed For the sensor!!! " + vbNewLine)
            End If
        ElseIf k1 And k2 And Not k3 Then
            If input = "0200000000810001063EBA" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)
            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed For the sensor!!! " + vbNewLine)
            End If
        ElseIf k1 And k2 And k3 Then
            If input = "0200000000850001060EBB" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file update successful!!! " + vbNewLine)
            ElseIf input = "fail" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file donwload failed, a power cycle Is needed for the sensor!!! " + vbNewLine)
            End If

        End If

    End Sub
End Class
