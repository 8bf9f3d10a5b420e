Imports GeomilMemo
Imports System.Net.Sockets
Imports System.Runtime.InteropServices

Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Collections.Generic
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Management
Imports System.Data.OleDb
Imports System.Math
Imports System.Diagnostics
Imports System.Threading.Thread
Imports SpreadsheetLight

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts one row of five raw channel readings into calibrated values. The row is
    ''' data_all_list(counter), and cells 0 to 4 feed channels 0 to 4 in that order. Channels 6
    ''' to 8 are not touched here. A counter past the end of data_all_list throws, because
    ''' nothing checks it first.
    ''' </summary>
    Private Sub ADBOXCalibrationConversionAll(ByVal counter As UInt16)
        Dim ADBoxInputCh1 As Double
        Dim ADBoxInputCh2 As Double
        Dim ADBoxInputCh3 As Double
        Dim ADBoxInputCh4 As Double
        Dim ADBoxInputCh5 As Double


        ' The result of TryParse is ignored. Text that does not parse leaves the reading at 0,
        ' and that 0 is still converted and overwrites the channel's stored value.
        Double.TryParse(data_all_list(counter)(0).Text, ADBoxInputCh1)
        ADBOXCalibrationConversionChannel(ADBoxInputCh1, 0)
        Double.TryParse(data_all_list(counter)(1).Text, ADBoxInputCh2)
        ADBOXCalibrationConversionChannel(ADBoxInputCh2, 1)
        Double.TryParse(data_all_list(counter)(2).Text, ADBoxInputCh3)
        ADBOXCalibrationConversionChannel(ADBoxInputCh3, 2)
        Double.TryParse(data_all_list(counter)(3).Text, ADBoxInputCh4)
        ADBOXCalibrationConversionChannel(ADBoxInputCh4, 3)
        Double.TryParse(data_all_list(counter)(4).Text, ADBoxInputCh5)
        ADBOXCalibrationConversionChannel(ADBoxInputCh5, 4)

    End Sub

    ''' <summary>
    ''' Turns a raw reading into a calibrated string using a piecewise-linear table for the
    ''' channel. ADBoxChannelY1Values to Y10Values hold ten ascending breakpoints per channel.
    ''' The first breakpoint above the reading picks the segment. That segment is stretched to
    ''' 1000 units and added to its base (1000 times the segment index), and the sum is
    ''' multiplied by 3. Example: Y1 = 1200, Y2 = 2200, reading 1700 gives (500 × 1000 / 1000 +
    ''' 1000) × 3 = 4500, stored as "4500". Breakpoints must rise strictly: equal neighbours
    ''' make the scale infinite, and Convert.ToInt32 then throws OverflowException.
    ''' </summary>
    Private Sub ADBOXCalibrationConversionChannel(ByVal channelOutput As Double, ByVal channelNumber As Int16)

        'mA equivalent
        Dim channelCalculated As String
        Dim mAOutput As Double
        Dim chan8isMA As Boolean = False

        ' Channel number 7 reuses the tables of channel 0. chan8isMA marks the result for
        ' channel8 and switches two segment rules below.
        If channelNumber = 7 Then
            channelNumber = 0
            chan8isMA = True
        End If

        ' First segment, used only when not on the channel8 path. The reading is rescaled from
        ' the zero value so that Y1 maps to 1000, the zero value is added back, and the sum is
        ' rounded to an integer. On the channel8 path a reading below Y1 falls through to the
        ' next branch instead, which extrapolates segment 2 below its 1000 base.
        If channelOutput < ADBoxChannelY1Values(channelNumber) And Not chan8isMA Then
            'zoom into smallest range
            mAOutput = Convert.ToInt32((channelOutput - ADBoxChannelZeroValue(channelNumber)) * ((1000 - ADBoxChannelZeroValue(channelNumber)) / (ADBoxChannelY1Values(channelNumber) - ADBoxChannelZeroValue(channelNumber))) + ADBoxChannelZeroValue(channelNumber))
            ' A rescaled value under 50 is reported as the sentinel "-999" instead of a
            ' number. Example: zero 100, Y1 1000, reading 600 gives 500 + 100 = 600, which
            ' passes. Then (0.9917 × 600 + 7.8155) × 3 = 1808.5065, which rounds to "1809".
            If mAOutput < 50 Then
                channelCalculated = "-999"
            Else
                ' Convert.ToInt32 rounds to the nearest integer, with ties going to the even
                ' number, and the integer is then stored as its string form.
                channelCalculated = Convert.ToInt32((0.9917 * mAOutput + 7.8155) * 3)
            End If
        ElseIf channelOutput < ADBoxChannelY2Values(channelNumber) Then
            'zoom into smallest range

            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY1Values(channelNumber)) * (1000 / (ADBoxChannelY2Values(channelNumber) - ADBoxChannelY1Values(channelNumber))) + 1000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY3Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY2Values(channelNumber)) * (1000 / (ADBoxChannelY3Values(channelNumber) - ADBoxChannelY2Values(channelNumber))) + 2000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY4Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY3Values(channelNumber)) * (1000 / (ADBoxChannelY4Values(channelNumber) - ADBoxChannelY3Values(channelNumber))) + 3000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY5Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY4Values(channelNumber)) * (1000 / (ADBoxChannelY5Values(channelNumber) - ADBoxChannelY4Values(channelNumber))) + 4000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY6Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY5Values(channelNumber)) * (1000 / (ADBoxChannelY6Values(channelNumber) - ADBoxChannelY5Values(channelNumber))) + 5000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY7Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY6Values(channelNumber)) * (1000 / (ADBoxChannelY7Values(channelNumber) - ADBoxChannelY6Values(channelNumber))) + 6000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY8Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY7Values(channelNumber)) * (1000 / (ADBoxChannelY8Values(channelNumber) - ADBoxChannelY7Values(channelNumber))) + 7000) * 3).ToString
        ElseIf channelOutput < ADBoxChannelY9Values(channelNumber) Then
            'zoom into smallest range
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY8Values(channelNumber)) * (1000 / (ADBoxChannelY9Values(channelNumber) - ADBoxChannelY8Values(channelNumber))) + 8000) * 3).ToString
        ElseIf chan8isMA Then
            ' Reached only on the channel8 path with a reading at or above Y9. The last
            ' segment gets the full 1000-unit span like the others. Nothing caps readings
            ' above Y10, so they extrapolate past 10000 × 3.
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (1000 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9000) * 3).ToString
        Else
            ' For channels 0 to 4 the last segment spans only 500 units. Example: Y9 = 9000,
            ' Y10 = 10000, reading 9500 gives (500 × 500 / 1000 + 9000) × 3 = 27750.
            channelCalculated = Convert.ToInt32(((channelOutput - ADBoxChannelY9Values(channelNumber)) * (500 / (ADBoxChannelY10Values(channelNumber) - ADBoxChannelY9Values(channelNumber))) + 9000) * 3).ToString
        End If

        ' Routes the string into the per-channel field. Because of the remapping above,
        ' channel-8 results arrive here as channel number 0 with chan8isMA set.
        Select Case channelNumber
            Case 0
                If chan8isMA Then
                    ' channel8 receives the value converted with channel 0's breakpoints.
                    channel8 = channelCalculated
                Else
                    channel1 = channelCalculated
                End If
            Case 1
                channel2 = channelCalculated
            Case 2
                channel3 = channelCalculated
            Case 3
                channel4 = channelCalculated
            Case 4
                channel5 = channelCalculated
            Case 5
                channel6 = channelCalculated
            Case 6
                channel7 = channelCalculated
            Case 7
                channel8 = channelCalculated


        End Select


    End Sub

    ''' <summary>
    ''' Scales a raw count, after subtracting SheaveLoadZeroValue, into the range 0 to maxValue.
    ''' The count is divided by 2^24 and then by Resistance, so a quotient of 0.004 maps to 0
    ''' and 0.020 maps to maxValue. Example: a count 2^23 above zero with Resistance 62.5 gives
    ''' 0.5 / 62.5 = 0.008, and (0.008 − 0.004) × maxValue / 0.016 = 0.25 × maxValue.
    ''' </summary>
    Private Function MASensorCalculation(Input As Integer, Resistance As Decimal, maxValue As Decimal) As Decimal
        'calculate the digit output

        Try
            ' The arithmetic is done in Double and converted to Decimal on assignment. With
            ' Resistance 0 the Double division gives infinity, the Decimal conversion throws,
            ' and the Catch returns 0.
            MASensorCalculation = (((Input - SheaveLoadZeroValue) / (2 ^ 24)) / Resistance - 0.004) * (CDbl(maxValue) / 0.016)

        Catch ex As Exception
            Console.WriteLine("mASensorCalculation error:")
            Console.WriteLine(ex.Message)
            ' Any failure is written to the console only, and the caller receives 0 rather
            ' than an error.
            MASensorCalculation = 0
        End Try
    End Function


    ''' <summary>
    ''' Starts a measurement run. It resets the send and receive counters, then hands over to
    ''' Startup only while the gateway socket reports connected. The cone and pulse-source
    ''' warnings are logged after Startup has already run, so a missing selection does not stop
    ''' the run.
    ''' </summary>
    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click

        ' Fixes the window border so the form cannot be resized while a run is active.
        FormBorderStyle = FormBorderStyle.FixedSingle

        ' Encoding.Default uses the system's ANSI code page, so the gateway receives
        ' single-byte ASCII for this command.
        Dim ss_msg As Byte() = Encoding.Default.GetBytes("ss_new")

        stop_active = False
        MessageReceivedCount = 0
        MessageSendCount = 0

        ResetMessageReceivedDevice()

        ' Socket.Connected reflects the last send or receive. A silently dropped link may
        ' still read True here until an I/O call fails.
        If sck_bririro.Connected Then


            If Not ss_started Then
                'receive zero list once more
                sck_bririro.Send(ss_msg, 0, ss_msg.Length, SocketFlags.None)
                ' Blocks the UI thread for half a second. This gives the gateway's reply to
                ' "ss_new" a chance to arrive before Startup copies the zero lists into the
                ' form. The request is sent only while ss_started is False.
                System.Threading.Thread.Sleep(500)
            End If

            Startup()

            'check the output of the cone and pulse source selection 
            If active_cone = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "No cone is selected !!" + Space(1) + vbNewLine)
            End If

            If active_ec = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "No pulses source is selected !!" + Space(1) + vbNewLine)
            End If

        Else
            ' With no connection only Scan is re-enabled, forcing a fresh scan before Start or
            ' Stop can be used again.
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Previous Connection terminated, please scan again" + Space(1) + vbNewLine)
            BtnScan.Enabled = True
            BtnStart.Enabled = False
            BtnStop.Enabled = False

        End If


    End Sub

    ''' <summary>
    ''' Asks the gateway to erase the flash of the recorder named in DigiRecorderID. It refuses
    ''' with a message box unless active_stop is set. The button is disabled and relabelled
    ''' before sending, and nothing in this method enables it again.
    ''' </summary>
    Private Sub BtnEmptyOrcaFlash_Click(sender As Object, e As EventArgs) Handles BtnEmptyOrcaFlash.Click
        Try
            If Not active_stop Then
                MessageBox.Show("Stop communication first")
                Exit Sub
            End If
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Starting flash emptying of " + DigiRecorderID.Text + ". This can take upto two minutes and all GSN devices are not available until this has been completed!" + vbNewLine)

            BtnEmptyOrcaFlash.Enabled = False
            BtnEmptyOrcaFlash.Text = "Erasing flash"

            ' function_code is set to 701 before the message goes out, so the state marks a
            ' flash erase as soon as the request is on the wire.
            function_code = 701
            ' The payload is the keyword, a pipe, and the recorder ID text as typed.
            Dim so_msg As Byte() = Encoding.Default.GetBytes("flash_empty|" + DigiRecorderID.Text)

            sck_bririro.Send(so_msg, 0, so_msg.Length, SocketFlags.None)
        Catch ex As Exception
            ' Send failures are shown in a message box. The button stays disabled and
            ' relabelled in that case.
            MessageBox.Show(ex.Message, "Empty Orca flash exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares the form and outputs for a measurement run. It does nothing at all if
    ''' lost_connection or enable_write_cal is set. In order it locks the settings, opens or
    ''' flushes the output serial port, starts cone sampling, arms the send and update timers,
    ''' loads zero values into the form, and checks them. Unless lc_is_found is set, it then
    ''' creates a raw log file and the dump thread.
    ''' </summary>
    Private Sub Startup()

        If lost_connection = False And enable_write_cal = False Then

            stop_button_count = 0


            'disable possibility to change data directory
            BtnCreateNew.Enabled = False
            BtnChangeRawDataFileStorage.Enabled = False
            BtnChangeCalibrationFileStorage.Enabled = False
            ' Storage locations, the inversion option and the COM settings are locked so they
            ' cannot change while data is being written.
            cb_inv.Enabled = False

            start_data = True
            COMPortSelect.Enabled = False
            COMPortBaudrate.Enabled = False


            ' Checked channel boxes become disabled and unchecked ones stay enabled. This
            ' freezes the active channel selection for the run.
            For list_counter As Integer = 0 To cb_all.Count - 1
                cb_all(list_counter).Enabled = IIf(cb_all(list_counter).Checked, False, True)
            Next

            'Opening CPTest_BRIRIRO_port

            If Bririro500.IsOpen Then
                ' The port is already open from an earlier run, so unsent bytes are dropped
                ' instead of being delivered late.
                Bririro500.DiscardOutBuffer()

                If Not COMPortSelect.Text = "" Then
                    If BRIRIRO_700_vout <> "" Then
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest data is available on" + Space(1) + BRIRIRO_700_vout + vbNewLine)
                    Else
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest data is sent to" + Space(1) + COMPortSelect.Text + vbNewLine)
                    End If

                Else
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Please select an <Output COM port> in the settings tab to be able to send data to CPTest" + vbNewLine)
                End If


                ' Any rate text other than these three values logs nothing, although the run
                ' still starts.
                Select Case FreqOutSelect.Text
                    Case "10 Hz"
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 10 Hz" + vbNewLine)
                    Case "5 Hz"
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 5 Hz" + vbNewLine)
                    Case "2 Hz"
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 2 Hz" + vbNewLine)

                End Select

                ' cpt_rec_ctr is set only on the paths where the port is usable. A failed Open
                ' leaves it unchanged.
                cpt_rec_ctr = True

            Else

                Try

                    ' Open throws when the port is missing or held by another process. The
                    ' Catch below reports both cases as a blocked port.
                    Bririro500.Open()


                    If Not COMPortSelect.Text = "" Then
                        If BRIRIRO_700_vout <> "" Then
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest data is available on" + Space(1) + BRIRIRO_700_vout + vbNewLine)
                        Else

                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest data is sent to" + Space(1) + COMPortSelect.Text + vbNewLine)
                        End If
                    Else
                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Please select an <Output COM port> in the settings tab to be able to send data to CPTest" + vbNewLine)

                    End If

                    Select Case FreqOutSelect.Text
                        Case "10 Hz"
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 10 Hz" + vbNewLine)
                        Case "5 Hz"
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 5 Hz" + vbNewLine)
                        Case "2 Hz"
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Update rate to CPTest set to 2 Hz" + vbNewLine)

                    End Select

                    cpt_rec_ctr = True

                Catch ex As Exception

                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "CPTest data is unavailable, because the selected COM-port is blocked" + vbNewLine)
                    ' The exception text is shown only in advanced mode. Otherwise only the
                    ' status-log line appears.
                    If AdvancedMode Then MessageBox.Show("COM-port error: " + ex.Message)

                End Try
            End If

            ' Stop is enabled and Scan is disabled even if the serial port failed, so the run
            ' continues without serial output.
            BtnStop.Enabled = True
            BtnScan.Enabled = False


            Start_cone_sampling()

            ' A one-second pause on the UI thread after sampling starts, before the timers are
            ' armed.
            Thread.Sleep(1000)

            ' function_code 300 is in place before the send timer's first tick.
            function_code = 300
            RefreshTimer_send_new.Start()
            ' The no-message stopwatches restart here, so their timeouts count from the start
            ' of this run and not from an earlier one.
            For counter = 0 To NoMessageStopwatchList.Count - 1
                NoMessageStopwatchList(counter).Restart()
            Next

            BtnStart.Enabled = False


            ' The update timer starts after the send timer and the stopwatch resets.
            RefreshTimer_update_new.Start()

            dataexport_started = True

            syn_timeout = 0

            ' The sixteen zero lists are applied in order from 1 to 16, and each non-empty
            ' list overwrites qc, fs and u up to its own length. Later lists therefore win.
            ' Example: list 2 = {a, b, c} and list 5 = {d} leave qc = d, fs = b, u = c. A list
            ' with more than three entries is skipped entirely. The boxes are not cleared
            ' first, so values from a previous start remain when no list supplies them.
            If zero_list_1.Count > 0 Then
                If zero_list_1.Count = 1 Then
                    qc_zero.Text = zero_list_1(0).ToString
                ElseIf zero_list_1.Count = 2 Then
                    qc_zero.Text = zero_list_1(0).ToString
                    fs_zero.Text = zero_list_1(1).ToString
                ElseIf zero_list_1.Count = 3 Then
                    qc_zero.Text = zero_list_1(0).ToString
                    fs_zero.Text = zero_list_1(1).ToString
                    u_zero.Text = zero_list_1(2).ToString
                End If

            End If

            If zero_list_2.Count > 0 Then
                If zero_list_2.Count = 1 Then
                    qc_zero.Text = zero_list_2(0).ToString
                ElseIf zero_list_2.Count = 2 Then
                    qc_zero.Text = zero_list_2(0).ToString
                    fs_zero.Text = zero_list_2(1).ToString
                ElseIf zero_list_2.Count = 3 Then
                    qc_zero.Text = zero_list_2(0).ToString
                    fs_zero.Text = zero_list_2(1).ToString
                    u_zero.Text = zero_list_2(2).ToString
                End If
            End If

            If zero_list_3.Count > 0 Then
                If zero_list_3.Count = 1 Then
                    qc_zero.Text = zero_list_3(0).ToString
                ElseIf zero_list_3.Count = 2 Then
                    qc_zero.Text = zero_list_3(0).ToString
                    fs_zero.Text = zero_list_3(1).ToString
                ElseIf zero_list_3.Count = 3 Then
                    qc_zero.Text = zero_list_3(0).ToString
                    fs_zero.Text = zero_list_3(1).ToString
                    u_zero.Text = zero_list_3(2).ToString
                End If
            End If


            If zero_list_4.Count > 0 Then
                If zero_list_4.Count = 1 Then
                    qc_zero.Text = zero_list_4(0).ToString
                ElseIf zero_list_4.Count = 2 Then
                    qc_zero.Text = zero_list_4(0).ToString
                    fs_zero.Text = zero_list_4(1).ToString
                ElseIf zero_list_4.Count = 3 Then
                    qc_zero.Text = zero_list_4(0).ToString
                    fs_zero.Text = zero_list_4(1).ToString
                    u_zero.Text = zero_list_4(2).ToString
                End If
            End If
            If zero_list_5.Count > 0 Then
                If zero_list_5.Count = 1 Then
                    qc_zero.Text = zero_list_5(0).ToString
                ElseIf zero_list_5.Count = 2 Then
                    qc_zero.Text = zero_list_5(0).ToString
                    fs_zero.Text = zero_list_5(1).ToString
                ElseIf zero_list_5.Count = 3 Then
                    qc_zero.Text = zero_list_5(0).ToString
                    fs_zero.Text = zero_list_5(1).ToString
                    u_zero.Text = zero_list_5(2).ToString
                End If
            End If

            If zero_list_6.Count > 0 Then
                If zero_list_6.Count = 1 Then
                    qc_zero.Text = zero_list_6(0).ToString
                ElseIf zero_list_6.Count = 2 Then
                    qc_zero.Text = zero_list_6(0).ToString
                    fs_zero.Text = zero_list_6(1).ToString
                ElseIf zero_list_6.Count = 3 Then
                    qc_zero.Text = zero_list_6(0).ToString
                    fs_zero.Text = zero_list_6(1).ToString
                    u_zero.Text = zero_list_6(2).ToString
                End If
            End If

            If zero_list_7.Count > 0 Then
                If zero_list_7.Count = 1 Then
                    qc_zero.Text = zero_list_7(0).ToString
                ElseIf zero_list_7.Count = 2 Then
                    qc_zero.Text = zero_list_7(0).ToString
                    fs_zero.Text = zero_list_7(1).ToString
                ElseIf zero_list_7.Count = 3 Then
                    qc_zero.Text = zero_list_7(0).ToString
                    fs_zero.Text = zero_list_7(1).ToString
                    u_zero.Text = zero_list_7(2).ToString
                End If
            End If
            If zero_list_8.Count > 0 Then
                If zero_list_8.Count = 1 Then
                    qc_zero.Text = zero_list_8(0).ToString
                ElseIf zero_list_8.Count = 2 Then
                    qc_zero.Text = zero_list_8(0).ToString
                    fs_zero.Text = zero_list_8(1).ToString
                ElseIf zero_list_8.Count = 3 Then
                    qc_zero.Text = zero_list_8(0).ToString
                    fs_zero.Text = zero_list_8(1).ToString
                    u_zero.Text = zero_list_8(2).ToString
                End If
            End If

            If zero_list_9.Count > 0 Then
                If zero_list_9.Count = 1 Then
                    qc_zero.Text = zero_list_9(0).ToString
                ElseIf zero_list_9.Count = 2 Then
                    qc_zero.Text = zero_list_9(0).ToString
                    fs_zero.Text = zero_list_9(1).ToString
                ElseIf zero_list_9.Count = 3 Then
                    qc_zero.Text = zero_list_9(0).ToString
                    fs_zero.Text = zero_list_9(1).ToString
                    u_zero.Text = zero_list_9(2).ToString
                End If

            End If

            If zero_list_10.Count > 0 Then
                If zero_list_10.Count = 1 Then
                    qc_zero.Text = zero_list_10(0).ToString
                ElseIf zero_list_10.Count = 2 Then
                    qc_zero.Text = zero_list_10(0).ToString
                    fs_zero.Text = zero_list_10(1).ToString
                ElseIf zero_list_10.Count = 3 Then
                    qc_zero.Text = zero_list_10(0).ToString
                    fs_zero.Text = zero_list_10(1).ToString
                    u_zero.Text = zero_list_10(2).ToString
                End If
            End If
            If zero_list_11.Count > 0 Then
                If zero_list_11.Count = 1 Then
                    qc_zero.Text = zero_list_11(0).ToString
                ElseIf zero_list_11.Count = 2 Then
                    qc_zero.Text = zero_list_11(0).ToString
                    fs_zero.Text = zero_list_11(1).ToString
                ElseIf zero_list_11.Count = 3 Then
                    qc_zero.Text = zero_list_11(0).ToString
                    fs_zero.Text = zero_list_11(1).ToString
                    u_zero.Text = zero_list_11(2).ToString
                End If
            End If
            If zero_list_12.Count > 0 Then
                If zero_list_12.Count = 1 Then
                    qc_zero.Text = zero_list_12(0).ToString
                ElseIf zero_list_12.Count = 2 Then
                    qc_zero.Text = zero_list_12(0).ToString
                    fs_zero.Text = zero_list_12(1).ToString
                ElseIf zero_list_12.Count = 3 Then
                    qc_zero.Text = zero_list_12(0).ToString
                    fs_zero.Text = zero_list_12(1).ToString
                    u_zero.Text = zero_list_12(2).ToString
                End If
            End If
            If zero_list_13.Count > 0 Then
                If zero_list_13.Count = 1 Then
                    qc_zero.Text = zero_list_13(0).ToString
                ElseIf zero_list_13.Count = 2 Then
                    qc_zero.Text = zero_list_13(0).ToString
                    fs_zero.Text = zero_list_13(1).ToString
                ElseIf zero_list_13.Count = 3 Then
                    qc_zero.Text = zero_list_13(0).ToString
                    fs_zero.Text = zero_list_13(1).ToString
                    u_zero.Text = zero_list_13(2).ToString
                End If
            End If
            If zero_list_14.Count > 0 Then
                If zero_list_14.Count = 1 Then
                    qc_zero.Text = zero_list_14(0).ToString
                ElseIf zero_list_14.Count = 2 Then
                    qc_zero.Text = zero_list_14(0).ToString
                    fs_zero.Text = zero_list_14(1).ToString
                ElseIf zero_list_14.Count = 3 Then
                    qc_zero.Text = zero_list_14(0).ToString
                    fs_zero.Text = zero_list_14(1).ToString
                    u_zero.Text = zero_list_14(2).ToString
                End If
            End If
            If zero_list_15.Count > 0 Then
                If zero_list_15.Count = 1 Then
                    qc_zero.Text = zero_list_15(0).ToString
                ElseIf zero_list_15.Count = 2 Then
                    qc_zero.Text = zero_list_15(0).ToString
                    fs_zero.Text = zero_list_15(1).ToString
                ElseIf zero_list_15.Count = 3 Then
                    qc_zero.Text = zero_list_15(0).ToString
                    fs_zero.Text = zero_list_15(1).ToString
                    u_zero.Text = zero_list_15(2).ToString
                End If
            End If
            If zero_list_16.Count > 0 Then
                If zero_list_16.Count = 1 Then
                    qc_zero.Text = zero_list_16(0).ToString
                ElseIf zero_list_16.Count = 2 Then
                    qc_zero.Text = zero_list_16(0).ToString
                    fs_zero.Text = zero_list_16(1).ToString
                ElseIf zero_list_16.Count = 3 Then
                    qc_zero.Text = zero_list_16(0).ToString
                    fs_zero.Text = zero_list_16(1).ToString
                    u_zero.Text = zero_list_16(2).ToString
                End If
            End If

            ' Missing zeros are only reported when a cone is selected, and a missing zero is
            ' detected as an empty text box. The run goes ahead either way.
            If active_cone <> "" Then
                If qc_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "missing cone qc zero digits" + vbNewLine)
                End If
                If fs_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "missing cone fs zero digits" + vbNewLine)

                End If
                If u_zero.Text = "" Then
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "missing cone pore pressure zero digits" + vbNewLine)

                End If
            End If

            ' The timestamp is taken once, so the log file name uses a single moment for this
            ' run.
            Dim date_str As Date = DateTime.Now
            Dim new_raw_folder As String = TxtBxRawDataLocation.Text

            '###################Check for calibration mode
            If Not lc_is_found Then


                ' The prefix is kept in a field and the file name ends with the start time at
                ' one-second resolution. Two starts within the same second share a name, and
                ' the append mode below then writes both headers into one file.
                LogFilePrefix_par = new_raw_folder + "\BRIRIRO-700_log" + date_str.ToString("yyyy_MM_dd HH_mm_ss")

                Dim log_filename As String = LogFilePrefix_par + ".csv"

                ' Append mode creates the file if it is missing. The writer is closed by the
                ' Using block before the dump thread is created, so no handle on the file
                ' stays open here.
                Using fs As StreamWriter = New StreamWriter(log_filename, True)
                    'Write to the file. 

                    fs.Write("BRIRIRO-Connect v" + My.Application.Info.Version.ToString + vbNewLine)

                End Using
                Sleep(50)


                ' A freshly constructed Thread is always Unstarted, so the check below depends
                ' only on keepdumping. If a dumper is already flagged as running, this new
                ' thread is never started and the flag simply stays True.
                dump_file_thread = New Thread(AddressOf Dump_file)

                If dump_file_thread.ThreadState = System.Threading.ThreadState.Unstarted And Not keepdumping Then
                    keepdumping = True
                    dump_file_thread.Start()

                Else
                    keepdumping = True
                End If


                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Raw data is stored in " + TxtBxRawDataLocation.Text + vbNewLine)

                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Ready for CPTest" + vbNewLine)
            Else
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Ready for cone validation" + vbNewLine)

            End If

        End If


    End Sub


End Class
