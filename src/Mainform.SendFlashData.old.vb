' Wireline recording control for the form. Start_offline and Stop_offline send start and stop
' commands over sck_bririro, and Get_flash_data requests a recorded range using the before and
' after record positions. Send_flash_data replays the hex lines held in temp_flash_ls, decodes
' them, and writes pipe-separated lines to the Bririro500 port. All four of these require
' active_stop to be true. Two button handlers send a one-word restart command to a watchdog over
' TCP port 6001, ToCPTestSelect keeps checkbox groups in cb_all_new mutually exclusive, and the
' Memorizer region saves and loads MemoDevices with BinaryFormatter.
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'DECLARATIONS

    'get data from the offline record and send that to CPtest
    Friend Sub Send_flash_data(sender As Object, e As EventArgs)
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first")
        Else
            ' Both strings are declared outside the record loops, so a depth from an L3 record and
            ' channel values from an L4 record can pair up across records and even across lines; a
            ' line is written only once both are non-empty.
            Dim cptest_data_str As String = ""
            Dim cptest_ecdepth_str As String = ""

            Dim tNowcombine As DateTime = DateTime.Now
            ' A raw copy of every line in temp_flash_ls is written first, to a file named with the
            ' current time to the second; the Raw data\WireLine folder must already exist, because
            ' StreamWriter does not create folders.
            Dim temp_flash_data As StreamWriter = New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data\WireLine\Raw_" + tNowcombine.ToString("yyyy_MM_dd HH_mm_ss") + ".log")
            For Each line As String In temp_flash_ls
                temp_flash_data.WriteLine(line)
            Next
            temp_flash_data.Close()

            ' An open failure is only logged, and shown in AdvancedMode; the IsOpen check below
            ' then skips sending, and the status log reports that the port could not be opened.
            If Not Bririro500.IsOpen Then
                Try
                    Bririro500.Open()
                Catch ex As Exception
                    Console.WriteLine("BRIRIRO open check")
                    If AdvancedMode Then
                        MessageBox.Show(ex.Message + "Send_flash_data")
                    End If
                End Try
            End If

            ' minutes is set by each L3 record and reused for the time fields of every later
            ' output line; sent_count starts at 0 and is incremented before each write, so the
            ' first line carries 1.
            Dim minutes As Integer
            Dim sent_count As Integer

            If Bririro500.IsOpen() Then
                Wireline.BtnSendWirelineDataToCPTest.Text = "Sending data to CPTest"
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Sending flash data to serial com port, this can take a while" & vbNewLine)

                'EC shit
                Dim junc_counter As Integer = 0

                ' Each line is split on '|' and only its first field, a hex string of two
                ' characters per byte, is decoded.
                For i As Integer = 0 To temp_flash_ls.Count - 1
                    Dim logged_line As String = temp_flash_ls(i)
                    Dim entries_ls() As String = logged_line.Split("|")
                    Dim flash_data_hexstr As String = entries_ls(0)

                    Dim datalength As Integer = Len(flash_data_hexstr)
                    If datalength > 0 Then
                        Dim data_start As Integer = 0
                        ' Finds the first byte equal to 02 at an even offset; for example "FF0203"
                        ' gives data_start 2, and with no match decoding starts at 0.
                        For k As Integer = 0 To Len(flash_data_hexstr) Step 2
                            If Mid(flash_data_hexstr, k + 1, 2) = "02" Then
                                data_start = k
                                Exit For
                            End If
                        Next

                        Console.WriteLine(data_start.ToString + " start index")
                        Console.WriteLine(datalength.ToString + " last index")
                        ' Walks the hex string one byte (two characters) at a time; each record
                        ' handler advances j past its record, so that together with Step 2 the
                        ' loop lands on the next record's type byte.
                        For j As Long = data_start To datalength Step 2
                            Dim cone_out_str As String = ""
                            Dim cable_out_str As String = ""
                            If Mid(flash_data_hexstr, j + 1, 2) = "02" Then 'L1
                                ' A 02 record is skipped: 14 plus the step of 2 moves past 16
                                ' characters, or 8 bytes.
                                j = j + 14
                            ElseIf Mid(flash_data_hexstr, j + 1, 2) = "33" Then
                                'L3
                                Dim virtual_chs As String = Mid(flash_data_hexstr, j + 1, 26)
                                cable_out_str = cable_out_str + virtual_chs
                                Try
                                    ' The 8 bytes at character 10 are read as an Int64, multiplied
                                    ' by 10 and divided by 1000 (net division by 100), then
                                    ' rounded into the Integer minutes; for example 0x3039 = 12345
                                    ' gives 123.45, stored as 123.
                                    minutes = Convert.ToInt64(cable_out_str.Substring(10, 16), 16) * 10 / 1000 'tenth of seconds into seconds
                                    ' Depth is the 4-byte value at character 2 times inverted,
                                    ' minus offline_current_p, plus offline_depth_p; for example
                                    ' raw 0x64 = 100 with inverted 1, current 40 and depth 10
                                    ' gives "70".
                                    cptest_ecdepth_str = (inverted * Convert.ToInt32(cable_out_str.Substring(2, 8), 16) - offline_current_p + offline_depth_p).ToString
                                Catch excep As Exception
                                    Console.WriteLine("depth shizzle error:")
                                    Console.WriteLine(excep.Message)
                                End Try

                                ' 24 plus the step of 2 skips the 26 characters just read.
                                j = j + 24
                            ElseIf Mid(logged_line, j + 1, 2) = "34" Then
                                'L4
                                Dim data_end As Integer = 2
                                Try

                                    ' Record length comes from the 2-byte count at characters 12
                                    ' to 15: count times 2 plus a 16-character header gives
                                    ' data_end, so count 28 gives 72 characters. Substring(48, 4)
                                    ' below needs at least 52 characters, so counts under 18 throw
                                    ' and are caught, leaving cptest_data_str unchanged.
                                    Dim data_count As String = Convert.ToInt16(Mid(flash_data_hexstr, j + 13, 4), 16)
                                    data_end = (data_count * 2) + 16

                                    cone_out_str += Mid(flash_data_hexstr, j + 1, data_end)

                                    If offline_isdigit Then
                                        If offline_newprint Then
                                            ' New-print scaling divides the zero-corrected value
                                            ' by 300 and multiplies by 3, a net division by 100,
                                            ' so 500 above zero gives "5".
                                            channel1 = Format(((Convert.ToInt32((cone_out_str.Substring(16, 8)), 16) - offline_zero_list(0)) / (100 * 3) * 3), "0") 'Backup 
                                            channel2 = Format(((Convert.ToInt32((cone_out_str.Substring(24, 8)), 16) - offline_zero_list(1)) / (100 * 3) * 3), "0") '
                                            channel3 = Format(((Convert.ToInt32((cone_out_str.Substring(32, 8)), 16) - offline_zero_list(2)) / (100 * 3) * 3), "0") '
                                        Else
                                            ' Here the zero-corrected value is divided by 900 and
                                            ' multiplied by 3, a net division by 300, so 600 above
                                            ' zero gives "2".
                                            channel1 = Format(((Convert.ToInt32((cone_out_str.Substring(16, 8)), 16) - offline_zero_list(0)) / (100 * 9) * 3), "0")  'casing
                                            channel2 = Format(((Convert.ToInt32((cone_out_str.Substring(24, 8)), 16) - offline_zero_list(1)) / (100 * 9) * 3), "0") 'magnetic
                                            channel3 = Format(((Convert.ToInt32((cone_out_str.Substring(32, 8)), 16) - offline_zero_list(2)) / (100 * 9) * 3), "0") 'radioactive
                                        End If
                                    Else
                                        ' Without digit mode the raw value is scaled so that
                                        ' 8388608 maps to 0, then tripled; 12582912 gives (15000 -
                                        ' 10000) * 3 = "15000".
                                        channel1 = Format(((Convert.ToInt32((cone_out_str.Substring(16, 8)), 16) * 10000.0 / 8388608) - 10000.0) * 3, "0")  'casing  
                                        channel2 = Format(((Convert.ToInt32((cone_out_str.Substring(24, 8)), 16) * 10000.0 / 8388608) - 10000.0) * 3, "0")  'magnetic   
                                        channel3 = Format(((Convert.ToInt32((cone_out_str.Substring(32, 8)), 16) * 10000.0 / 8388608) - 10000.0) * 3, "0")  'radioactive  
                                    End If

                                    ' Channels 4 and 5 read 2-byte signed values, channel4 from
                                    ' character 48 and channel5 from 44; a raw 0 gives (0 * 0.0517
                                    ' + 2775) * 3 = "8325".
                                    channel4 = Format(((Convert.ToInt16((cone_out_str.Substring(48, 4)), 16) * 0.0517) + 2775) * 3, "0")
                                    channel5 = Format(((Convert.ToInt16((cone_out_str.Substring(44, 4)), 16) * 0.0517) + 2775) * 3, "0")

                                    ' Only 28-byte records fill the sixth field, with the
                                    ' Ext_temp(T_Ext_value1) value times 30 rounded into Int16;
                                    ' other counts send 0 there. Either way the data part has
                                    ' eight fields.
                                    If data_count = 28 Then
                                        Dim cone_temp_out_str As String = Convert.ToInt16(Convert.ToDouble(Ext_temp(T_Ext_value1)) * 10 * 3).ToString
                                        junc_counter = junc_counter + 1
                                        cptest_data_str = channel1 + "|" + channel2 + "|" + channel3 + "|" + channel4 + "|" + channel5 + "|" + cone_temp_out_str + "|0|0"
                                    Else
                                        junc_counter = junc_counter + 1
                                        cptest_data_str = channel1 + "|" + channel2 + "|" + channel3 + "|" + channel4 + "|" + channel5 + "|" + "0" + "|" + "0" + "|" + "0"
                                    End If
                                Catch excep As Exception
                                    Console.WriteLine("cone_out_str error2:")
                                    Console.WriteLine(excep.Message)
                                End Try
                                ' If count parsing failed, data_end stays 2, so j advances by the
                                ' normal step only; Math.Max stops a negative count from moving j
                                ' backwards.
                                j = j + Math.Max(data_end - 2, 0)
                            End If
                            If cptest_data_str <> "" And cptest_ecdepth_str <> "" Then
                                ' tempcount is form-level and is not reset here, so once it passes
                                ' 166 a depth of exactly "0" is only logged; the pending strings
                                ' are not cleared, and later records overwrite them.
                                If cptest_ecdepth_str = "0" And tempcount > 166 Then
                                    Console.WriteLine("ec out str:")
                                    Console.WriteLine(cptest_ecdepth_str)
                                Else
                                    tempcount += 1
                                    ' The 60 ms pause before each write paces the output, so
                                    ' sending takes at least 60 ms per line written.
                                    Threading.Thread.Sleep(60)
                                    sent_count = sent_count + 1
                                    ' minutes is split into whole thousands and two digits of the
                                    ' remainder; for example 12345 gives 12 and 34. The line is
                                    ' the data fields, depth, sent_count, these two values and a
                                    ' trailing '|'.
                                    Dim cable_sec_int As Integer = CInt(Fix(minutes / 1000))
                                    Dim cable_sec_shrt As Int16 = CShort(Fix(((minutes / 1000) - cable_sec_int) * 100))
                                    Bririro500.Write(cptest_data_str + "|" + cptest_ecdepth_str + "|" + sent_count.ToString + "|" + cable_sec_int.ToString + "|" + cable_sec_shrt.ToString + "|" + vbNewLine)
                                    Console.WriteLine(cptest_data_str)
                                    ' Clearing both strings means the next line needs a fresh
                                    ' depth and fresh channel values.
                                    cptest_data_str = ""
                                    cptest_ecdepth_str = ""
                                End If

                            End If
                        Next
                    End If
                Next
            End If

            ' The final status depends only on whether the port is open now, not on how many lines
            ' were written.
            If Bririro500.IsOpen() Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "All flash memory data is sent" & vbNewLine)
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Serial com port could not be opened, flash data was not sent" & vbNewLine)
            End If
            Wireline.BtnSendWirelineDataToCPTest.Text = "Send data to CPTest"
        End If
    End Sub

    'Watchdog listens on port 6001

    Private Sub BtnRestartBRIRIROCode_Click(sender As Object, e As EventArgs) Handles BtnRestartBRIRIROCode.Click
        ' The port number passes through a String and is converted back to Integer by the
        ' IPEndPoint constructor.
        Dim send_port As String = Convert.ToInt32("6001")
        Dim watchdog_ip As IPAddress = IPAddress.Parse(IP)
        BRIRIRO_Watchdog_Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try
            ' A 100 ms ping checks the host before connecting, so an unreachable device fails
            ' quickly instead of waiting on the TCP connect.
            If My.Computer.Network.Ping(IP, 100) Then
                BRIRIRO_Watchdog_Socket.Connect(New IPEndPoint(watchdog_ip, send_port))
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Restarting BRIRIRO-700 frimware from BRIRIRO-Connect" & vbNewLine)
                ' The 500 ms wait follows the connect; one Send then goes out and the socket is
                ' disposed with no reply read.
                System.Threading.Thread.Sleep(500)
                Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes("restart_script")
                BRIRIRO_Watchdog_Socket.Send(buffer, 0, buffer.Length, SocketFlags.None)
                BRIRIRO_Watchdog_Socket.Dispose()
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbNewLine)
                BRIRIRO_Watchdog_Socket.Dispose()
            End If
        Catch ex As Exception
            ' Any failure in ping, connect or send is reported as the watchdog being offline; the
            ' socket is disposed on every path.
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbNewLine)
            BRIRIRO_Watchdog_Socket.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as the firmware restart above, except the status line is written before
    ''' connecting.
    ''' </summary>
    Private Sub BtnRestartBRIRIRO_Click(sender As Object, e As EventArgs) Handles BtnRestartBRIRIRO.Click
        Dim send_port As String = Convert.ToInt32("6001")
        Dim watchdog_ip As IPAddress = IPAddress.Parse(IP)
        BRIRIRO_Watchdog_Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try
            If My.Computer.Network.Ping(IP, 100) Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Rebooting BRIRIRO-700 from BRIRIRO-Connect" & vbNewLine)
                BRIRIRO_Watchdog_Socket.Connect(New IPEndPoint(watchdog_ip, send_port))
                System.Threading.Thread.Sleep(500)
                ' This button sends "restart_bririro", while the firmware button sends
                ' "restart_script". Both go to the watchdog on port 6001.
                Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes("restart_bririro")

                BRIRIRO_Watchdog_Socket.Send(buffer, 0, buffer.Length, SocketFlags.None)
                BRIRIRO_Watchdog_Socket.Dispose()
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbNewLine)
                BRIRIRO_Watchdog_Socket.Dispose()
            End If
        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbNewLine)
            BRIRIRO_Watchdog_Socket.Dispose()
        End Try

    End Sub
    'get measurement values from the offline record and write them to the BRIRIRO viewer TxtboxStatusLog
    Friend Sub Get_flash_data(sender As Object, e As EventArgs)
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first")
        Else
            ' Both download buttons are disabled and relabelled; this method does not re-enable
            ' them, including on the failure paths below.
            Wireline.BtnDownloadRecordedData.Enabled = False
            Controls_form.BtnRetrieve.Enabled = False
            Wireline.BtnDownloadRecordedData.Text = "Downloading data"
            Controls_form.BtnRetrieve.Text = "Downloading data"
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Starting download of wireline data from the orcatool" & vbNewLine)
            ' function_code is form-level state, set to 703 before the request goes out.
            function_code = 703
            ' The request carries active_ec and the raw before and after positions, for example
            ' test_dl|ec|1A|2F.
            Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes("test_dl|" + active_ec + "|" + TxtBxFlashRecordBefore.Text + "|" + TxtBxFlashRecordAfter.Text)
            If TxtBxFlashRecordAfter.Text <> "" Then
                ' The request is sent before the positions are parsed, so a non-hex Before value
                ' still sends it and only the message box below reports the problem.
                sck_bririro.Send(buffer, 0, buffer.Length, SocketFlags.None)
            End If
            total_rd = ""

            ' An empty After box means no stop result has arrived. Both Start_offline and
            ' Stop_offline clear it. The download request is then not sent.
            If TxtBxFlashRecordAfter.Text = "" Then
                Wireline.BtnDownloadRecordedData.Text = "Failed, retry stopping wireline"
                Controls_form.BtnRetrieve.Text = "Failed, retry stopping wireline"
            Else
                Try
                    ' Positions are hex, and total_rd is their difference as decimal text; for
                    ' example 2F - 1A = 47 - 26 gives "21".
                    total_rd = (Convert.ToInt32(TxtBxFlashRecordAfter.Text, 16) - Convert.ToInt32(TxtBxFlashRecordBefore.Text, 16)).ToString
                Catch ex As Exception
                    MessageBox.Show("Starting wireline mode had failed, so downloading is not possible")
                End Try
            End If
            ' Download counters and the start time are reset on every call that passes the gate,
            ' whether or not the request was sent.
            flash_nr_count = 0

            dl_st_time = DateTime.Now
            ttl_bits = 0
            ' Val of an empty or zero total_rd is 0, so temp_flash_ls keeps its earlier contents
            ' unless a positive range was computed.
            If Val(total_rd) > 0 Then
                'We have a couple seconds to start the saving process and catch the first bit coming out of the orcatool 
                temp_flash_ls.Clear()
            End If
        End If

    End Sub

    'stop offline recording 
    'write a new set mode in
    Friend Sub Stop_offline(sender As Object, e As EventArgs)
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first.")
        Else
            ' function_code is set to 1008, and set_sm is sent for active_ec with the value 00.
            function_code = 1008
            Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes("set_sm|" + active_ec + "|00")
            sck_bririro.Send(buffer, 0, buffer.Length, SocketFlags.None)
            TxtBxFlashRecordAfter.Clear()
            ' The stop buttons stay disabled with progress text; this method does not re-enable
            ' them.
            Wireline.BtnStopWirelineRecording.Enabled = False
            Wireline.BtnStopWirelineRecording.Text = "Stopping wireline mode"
            Controls_form.BtnStopRecording.Enabled = False
            Controls_form.BtnStopRecording.Text = "Stopping"


        End If
    End Sub

    'start offline storage
    Friend Sub Start_offline(sender As Object, e As EventArgs)
        If Not active_stop Then
            MessageBox.Show("Communication must be stopped first")
        Else
            function_code = 1000
            ' Clearing the After position before start_offline is sent means a value from an
            ' earlier run cannot be used for this recording's download.
            TxtBxFlashRecordAfter.Clear()
            Dim buffer() As Byte = System.Text.Encoding.Default.GetBytes("start_offline|" + active_ec)
            sck_bririro.Send(buffer, 0, buffer.Length, SocketFlags.None)
            Wireline.BtnStartWirelineRecording.Enabled = False
            Wireline.BtnStartWirelineRecording.Text = "Starting wireline mode"
            Controls_form.BtnStartRecording.Enabled = False
            Controls_form.BtnStartRecording.Text = "Starting"
        End If
    End Sub

    'this is some sort of radio button procedure
    Private Sub ToCPTestSelect(sender As Object, e As EventArgs)
        ' Only a newly checked box triggers unchecking. sender is late-bound, so it must expose
        ' Checked, Name, Text and Tag. Branches are tried in order and the first name match wins;
        ' a name containing "latch2" takes that branch before the latch one.
        If sender.checked Then
            ' Cone boxes: other cone boxes with different Text are unchecked, and boxes with the
            ' same Text but a different Tag are unchecked whatever their name.
            If sender.name.tolower.contains("cone") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text <> sender.text Then
                        If cb_all_new.Item(i).Name.ToLower.Contains("cone") Then
                            cb_all_new.Item(i).Checked = False
                        End If

                    Else
                        If cb_all_new.Item(i).Tag <> sender.tag Then
                            cb_all_new.Item(i).Checked = False
                        End If
                    End If
                Next
            ElseIf sender.name.tolower.contains("adbox") Then
                ' An adbox unchecks other adbox and orcatool boxes but leaves junction boxes, and
                ' junction below mirrors this. An adbox and a junction can be checked together,
                ' while an orcatool excludes both.
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text <> sender.text Then
                        If cb_all_new.Item(i).Name.ToLower.Contains("adbox") Or cb_all_new.Item(i).Name.ToLower.Contains("orcatool") Then
                            cb_all_new.Item(i).Checked = False

                        End If
                    End If
                Next
            ElseIf sender.name.tolower.contains("junction") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text <> sender.text Then
                        If cb_all_new.Item(i).Name.ToLower.Contains("junction") Or cb_all_new.Item(i).Name.ToLower.Contains("orcatool") Then
                            cb_all_new.Item(i).Checked = False

                        End If
                    End If
                Next
            ElseIf sender.name.tolower.contains("orcatool") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text <> sender.text Then
                        Console.WriteLine(sender.name)
                        If cb_all_new.Item(i).Name.ToLower.Contains("junction") Or cb_all_new.Item(i).Name.ToLower.Contains("orcatool") Or cb_all_new.Item(i).Name.ToLower.Contains("adbox") Then
                            cb_all_new.Item(i).Checked = False

                        End If
                    End If
                Next
            ElseIf sender.name.tolower.contains("sheave") Then
                ' The remaining groups uncheck every box whose Text equals the sender's, rather
                ' than boxes with a different Text.
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text = sender.text Then
                        cb_all_new.Item(i).Checked = False
                    End If
                Next
            ElseIf sender.name.Tolower.contains("bms") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text = sender.text Then
                        cb_all_new.Item(i).Checked = False
                    End If
                Next
            ElseIf sender.name.tolower.contains("bms2") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text = sender.text Then
                        cb_all_new.Item(i).Checked = False
                    End If
                Next
            ElseIf sender.name.tolower.contains("latch2") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text = sender.text Then
                        cb_all_new.Item(i).Checked = False
                    End If
                Next
            ElseIf sender.name.tolower.contains("latch") Then
                For i As Integer = 0 To cb_all_new.Count - 1
                    If cb_all_new.Item(i).Text = sender.text Then
                        cb_all_new.Item(i).Checked = False
                    End If
                Next
            End If

        End If

    End Sub

#Region "Memorizer"

    Private Sub StoreMemoDevices()
        ' FileMode.Create creates or truncates MemoDataFile.dat relative to the current working
        ' directory, so the file's location depends on where the program was started.
        Dim fstr As New FileStream("MemoDataFile.dat", FileMode.Create)
        Dim formatter As New BinaryFormatter
        Try
            ' Serialization errors are logged and rethrown; Finally closes the stream either way,
            ' which can leave a partial file if serialization failed.
            formatter.Serialize(fstr, MemoDevices)
        Catch e As SerializationException
            Console.WriteLine("Failed to serialize. Reason: " & e.Message)
            Throw
        Finally
            fstr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' MemoDevices is replaced only if the file can be opened; otherwise the method returns and
    ''' MemoDevices keeps its current value.
    ''' </summary>
    Private Sub LoadMemoDevicesFromFile()
        Dim fstr As FileStream
        Try
            ' A trial open and close tests access; any exception exits the method quietly.
            fstr = New FileStream("MemoDataFile.dat", FileMode.Open)
            fstr.Close()
        Catch e As System.Exception
            Exit Sub
        End Try
        fstr = New FileStream("MemoDataFile.dat", FileMode.Open)
        Try
            Dim formatter As New BinaryFormatter
            ' The result is cast to GarvenoMemo.MemoDevicesStruct. A cast failure is not a
            ' SerializationException, so it propagates without the log line, though Finally still
            ' closes the stream.
            MemoDevices = DirectCast(formatter.Deserialize(fstr), GarvenoMemo.MemoDevicesStruct)
        Catch e As SerializationException

            Console.WriteLine("Failed to deserialize. Reason: " & e.Message)
            Throw
        Finally
            fstr.Close()
        End Try
    End Sub

#End Region

End Class
