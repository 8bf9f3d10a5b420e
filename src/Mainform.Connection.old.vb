' Runs the form's side of a TCP link to a remote unit and the reading of a serial port. Commands
' go out as plain text over the shared socket sck_bririro, and Rec_bririro, on its own thread,
' passes received chunks to Bririro_receive_update. Command methods such as Disc, Discovery,
' Synchronization and Stop_sampling set the shared function_code before sending. When the link is
' lost, Lost_connection_handler starts Reconnect on a new thread, which retries until a socket
' connects and then starts a fresh receive thread. Timer handlers compute a signal-quality
' percentage and end a scan after 5 s, and FormClosing saves settings and shuts everything down in
' order.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Threading


Partial Class Mainform
    Inherits Form

    ''' <summary>
    ''' Marks the device at slot counter as validated and sends
    ''' "validate_&lt;counter+1&gt;|&lt;tag&gt;|&lt;print_list entry&gt;" to the unit. Slot 0 with a
    ''' "sheave" checkbox sends "validate_1|sheave|…". The tag and the active_* field that is set
    ''' come from the first keyword found in the checkbox name. "bms2" and "latch2" are tested
    ''' before "bms" and "latch" because Contains("bms") would also match a "bms2" name. A name with
    ''' no keyword sends nothing.
    ''' </summary>
    Private Sub Validate_gsn(ByVal counter As Short)
        pidList(counter) = print_list(counter)

        If cb_all_new(counter).Name.ToLower.Contains("cone") Then
            active_cone = pidList(counter)
            cb_all_new(counter).Checked = True

            Try
                ' Autosavecal_new failures are swallowed, so the validate message below is still
                ' sent.
                Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)

            Catch ex As Exception

            End Try

            active_cone_type = ld_list(counter).Text

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|Dcone|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        ElseIf cb_all_new(counter).Name.ToLower.Contains("sheave") Then
            active_sheave = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|sheave|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

            active_sheave_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("junction") Then
            active_ec = pidList(counter)
            cb_all_new(counter).Checked = True

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|JB|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            active_JB_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("adbox") Then
            active_cone = pidList(counter)
            cb_all_new(counter).Checked = True
            Try
                Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)

            Catch ex As Exception

            End Try

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|adbox|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        ElseIf cb_all_new(counter).Name.ToLower.Contains("gate") Then
            index_gateway = counter + 1
            active_gateway = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|gateway|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        ElseIf cb_all_new(counter).Name.ToLower.Contains("mainputdevice") Then
            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|Dcone|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        ElseIf cb_all_new(counter).Name.ToLower.Contains("load") Then
            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|Dcone|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            lc_kn_id = pidList(counter)
            lc_is_found = True

        ElseIf cb_all_new(counter).Name.ToLower.Contains("psensor") Then
            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|Dcone|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            lc_is_found = True

        ElseIf cb_all_new(counter).Name.ToLower.Contains("bms2") Then
            active_BMS2 = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|BMS2|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            active_bms2_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("bms") Then
            active_BMS = pidList(counter)
            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|BMS|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            active_bms_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("latch2") Then
            active_latch = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|latch2|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            active_latch_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("latch") Then
            active_latch = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|latch|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            active_latch_type = ld_list(counter).Text

        ElseIf cb_all_new(counter).Name.ToLower.Contains("tool") Then
            active_ec = pidList(counter)

            Dim msg() As Byte = Encoding.Default.GetBytes("validate_" & counter + 1 & "|orcatool|" & print_list(counter))
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

            cb_all_new(counter).Checked = True
            active_JB_type = ld_list(counter).Text
        End If

        ' Blocks the caller 100 ms after each call, so back-to-back validations are spaced at
        ' least that far apart.
        Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Reads the serial port one byte at a time and hands each byte to Bririro500_receive_command.
    ''' The loop continues while cpt_rec_ctr is set and the last read returned a byte. FormClosing
    ''' clears cpt_rec_ctr to end it, and any read exception, such as one from a closed port, also
    ''' leaves the loop.
    ''' </summary>
    Private Sub CptDataReveived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles Bririro500.DataReceived
        Dim ReceivedCount As Integer

        Do
            Try
                Dim ReceivedByte() As Byte = New Byte(0) {}

                ReceivedCount = Bririro500.Read(ReceivedByte, 0, ReceivedByte.Length)

                If Bririro500.IsOpen AndAlso ReceivedCount > 0 Then
                    Bririro500_receive_command(ReceivedByte)
                End If

            Catch ex As Exception
                Exit Do
            End Try
        Loop While cpt_rec_ctr And ReceivedCount > 0
    End Sub

    ''' <summary>
    ''' Runs on its own thread (started in Reconnect) and forwards each received chunk to
    ''' Bririro_receive_update. A Receive returning 0 means the peer closed the connection and ends
    ''' listening. A SocketException disposes the socket and exits without clearing keeplistening.
    ''' The loop also ends when another thread clears keeplistening or sets lost_connection.
    ''' </summary>
    Private Sub Rec_bririro()
        Dim bytes_rec(255) As Byte
        Dim i As Integer
        Do
            Try
                If sck_bririro.Connected = True Then
                    i = sck_bririro.Receive(bytes_rec, 0, bytes_rec.Length, SocketFlags.None)
                    If i = 0 Then
                        keeplistening = False
                        Exit Do
                    End If
                    ' Trims the array to the i bytes actually received, so the handler gets only
                    ' this chunk's data.
                    Array.Resize(Of Byte)(bytes_rec, i)

                    Bririro_receive_update(bytes_rec)

                    ' Restarts nomessage_connection on every chunk, so it measures the time since
                    ' the last received data.
                    nomessage_connection.Restart()
                Else
                    keeplistening = False
                    Console.WriteLine("Going to exit Sub")
                    Exit Sub
                End If
            Catch Se As SocketException
                sck_bririro.Dispose()
                Exit Sub
            End Try
        Loop Until keeplistening = False Or lost_connection = True

        Console.WriteLine("Going to exit Sub")
    End Sub

    ''' <summary>
    ''' Retries the connection every 2 s to port 5001 at the address held in IP, building a new
    ''' Socket each attempt because a failed one is closed. On success it restarts listening on a
    ''' new thread, calls Rec_dis_delegate and returns. On failure it sets lost_connection and loops
    ''' again. Clearing keepreconnect from another thread stops the retries after the current
    ''' attempt.
    ''' </summary>
    Private Sub Reconnect()
        Do

            Thread.Sleep(2000)
            Update_reconnect_status("Trying to reconnect to BRIRIRO-700")
            Dim port As String

            port = Convert.ToInt32("5001")
            Dim ipString As String = IP
            Dim ipAddr As IPAddress = IPAddress.Parse(ipString)

            sck_bririro = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

            Try
                ' Connect errors are ignored; the Connected check below decides success or
                ' failure.
                sck_bririro.Connect(New IPEndPoint(ipAddr, port))
            Catch ex As Exception

            End Try

            If sck_bririro.Connected = True Then
                lost_connection = False
                keepreconnect = False
                Update_reconnect_status("Reconnection success!")
                keeplistening = True

                sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                sck_bririro_receive.Start()

                Rec_dis_delegate()

                quick_detect = False
                Exit Sub
            Else
                Update_reconnect_status("Reconnection fails")
                sck_bririro.Close()
                lost_connection = True
                keeplistening = False
            End If
        Loop Until lost_connection = False Or keepreconnect = False
    End Sub

    ''' <summary>
    ''' Both flags are set before the thread starts. Reconnect's loop ends as soon as keepreconnect
    ''' is False, so without this it would give up after one failed attempt.
    ''' </summary>
    Friend Sub Lost_connection_handler()
        keepreconnect = True

        lost_connection = True

        reconnect_bririro700 = New Thread(AddressOf Reconnect)

        reconnect_bririro700.Start()
    End Sub

    ''' <summary>
    ''' Yes saves the sheave factors, switches off the BMS load if it is still on, sends
    ''' "normal_stop" and shuts down the timers, the serial port and the socket. No and Cancel both
    ''' keep the form open.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim MsgResult As DialogResult

        MsgResult = MessageBox.Show("Close BRIRIRO-700-Connect?", "Recent Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)

        If MsgResult = DialogResult.Yes Then

            'Save Sheave Conversion Factor
            Try
                ' If the subkey is missing, OpenSubKey returns Nothing, and the next call throws;
                ' that is caught below and only logged.
                Dim Regkey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)

                ' The value is written whether or not it already exists.
                If Regkey.GetValue("SheaveConversionFactorDistance") Is Nothing Then
                    Regkey.SetValue("SheaveConversionFactorDistance", SheaveConversionFactorDistance)
                Else
                    Regkey.SetValue("SheaveConversionFactorDistance", SheaveConversionFactorDistance)
                End If

                'Save sheave load conversion factor
                If Regkey.GetValue("SheaveLoadConversionFactor") Is Nothing Then
                    Regkey.SetValue("SheaveLoadConversionFactor", SheaveLoadConversionFactor)
                Else
                    Regkey.SetValue("SheaveLoadConversionFactor", SheaveLoadConversionFactor)
                End If
                Regkey.Close()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try

            'Turn off BMS chanel
            If active_BMS <> "" Then
                ' Sends "disabled_load|<active_BMS>" only when the last known BMS state is not
                ' off. The 100 ms pause lets it go out before the stop message.
                If bms_off_status_last = False Then
                    Dim msg_off() As Byte = Encoding.Default.GetBytes("disabled_load|" & active_BMS)
                    Try
                        sck_bririro.Send(msg_off, 0, msg_off.Length, SocketFlags.None)
                        Thread.Sleep(100)
                    Catch ex As Exception
                        MessageBox.Show("Ethernet connection to BRIRIRO700 is lost")
                    End Try
                End If

            End If

            Try
                Dim msg_to_send() As Byte = Encoding.Default.GetBytes("normal_stop")
                sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)

                Try
                    If sck_bririro.Connected = True Then
                        ' Sends the stop message a second time while the socket still reports
                        ' connected.
                        sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)
                    End If
                Catch ex As Exception

                End Try

                'BRIRIRO-700 connection is on the Current Thread
                Try
                    isClosing = True
                    RefreshTimer_send_new.Stop()
                    RefreshTimer_update_new.Stop()

                    ' Clearing cpt_rec_ctr ends the serial read loop. Then it waits up to 1 s on
                    ' okToClose before closing the port.
                    cpt_rec_ctr = False
                    If Bririro500.IsOpen Then
                        okToClose.WaitOne(1000)

                        Try
                            Bririro500.Close()
                            Bririro500.Dispose()
                        Catch ex As Exception

                        End Try

                    End If

                    Thread.Sleep(100)
                    keepdumping = False

                    Thread.Sleep(100)
                    ' keeplistening is cleared before the socket is disposed, so Rec_bririro's
                    ' loop condition is false once the socket goes away.
                    keeplistening = False
                    sck_bririro.Dispose()

                    Thread.Sleep(100)
                    dataexport_started = False

                    Thread.Sleep(100)
                    Dim T As ProcessThread
                    If Process.GetCurrentProcess.Threads.Count > 0 Then
                        For Each T In Process.GetCurrentProcess.Threads
                            Try
                                T.Dispose()
                            Catch ex As Exception

                            End Try
                        Next
                    End If


                Catch ex As Exception
                    ' When shutdown throws, every process with this name, including the current
                    ' one, is killed so the application still exits.
                    Dim p As Process() = Process.GetProcessesByName("BRIRIRO-Connect")
                    For Each proc As Process In p
                        proc.Kill()
                    Next

                End Try
            Catch ex As Exception
                Dim p As Process() = Process.GetProcessesByName("BRIRIRO-Connect")
                For Each proc As Process In p
                    proc.Kill()
                Next


            End Try

        ElseIf MsgResult = DialogResult.No Then
            e.Cancel = True
        ElseIf MsgResult = DialogResult.Cancel Then
            e.Cancel = True
        End If


    End Sub

    ''' <summary>
    ''' Stops data dumping on this side, records 202 in function_code and tells the unit to "stop".
    ''' </summary>
    Private Sub Stop_sampling()
        keepdumping = False

        function_code = 202

        Dim msg_to_send() As Byte = Encoding.Default.GetBytes("stop")
        sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)

    End Sub

    ''' <summary>
    ''' Requests 21 consecutive pages (more_page 0 through 20), 400 ms apart, starting at the hex
    ''' address in firt_byte. With firt_byte "000000FF" and more_page 1, the request is
    ''' "get|00000100". A firt_byte that is not hex, or is above Integer.MaxValue, throws here.
    ''' </summary>
    Private Sub Get_10()
        Dim more_page As Integer = 0

        Do
            Dim temp_first_page As Integer = UInt32.Parse(firt_byte, Globalization.NumberStyles.AllowHexSpecifier) + more_page

            Dim msg_to_send() As Byte = Encoding.Default.GetBytes("get|" & temp_first_page.ToString("X8"))

            ' Logs a timestamped marker through Bririro_receive_command before each request.
            Bririro_receive_command(Encoding.Default.GetBytes("Get first record " & DateTime.UtcNow & vbCrLf))

            sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)

            Thread.Sleep(400)
            more_page = more_page + 1
        Loop Until more_page > 20
    End Sub

    ''' <summary>
    ''' Appends text to the current log file. If that fails, it starts a new timestamped file in the
    ''' folder from TxtBxRawDataLocation and retries once. The new prefix is kept, so later calls
    ''' write to the new file, and a failed retry is dropped silently.
    ''' </summary>
    Private Sub WriteLog(text As String)

        Dim CsvFile As String = LogFilePrefix_par + ".csv"

        Try
            Using sw As StreamWriter = New StreamWriter(CsvFile, True)
                sw.Write(text)
            End Using
        Catch ex As Exception
            Dim logDateTime As DateTime = DateTime.Now()
            Dim temp_string As String = TxtBxRawDataLocation.Text
            ' The resulting name has the form "<folder>\BRIRIRO-700_logyyyy_MM_dd HH_mm_ss" plus
            ' ".csv" when written.
            LogFilePrefix_par = temp_string & "\" & "BRIRIRO-700_log" & logDateTime.ToString("yyyy_MM_dd HH_mm_ss")

            Try
                Using sw As StreamWriter = New StreamWriter(LogFilePrefix_par + ".csv", True)
                    sw.Write(text)
                End Using
            Catch ex2 As Exception

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Appends to the load-cell log. Unlike WriteLog it has no fallback file, and all errors are
    ''' ignored.
    ''' </summary>
    Private Sub WriteLog_loadcell(text As String)
        Try
            Dim CsvFile As String = LogFilePrefix_par_loadcell + ".csv"

            Using sw As StreamWriter = New StreamWriter(CsvFile, True)
                sw.Write(text)
            End Using
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Each tick takes the messages received since the last tick and resets the counter. It then
    ''' reports the CRC counter's rise over that count as a percentage. With 3 CRC increments over
    ''' 60 messages the label shows "5 %".
    ''' </summary>
    Private Sub RefreshTimer_SignalQuality_Handler(sender As Object, e As EventArgs) Handles RefreshTimer_SignalQuality.Tick
        Dim InternalActualCRCCounter, SignalQualityIndicatorInternal As Int16


        Try
            InternalActualCRCCounter = MessageReceivedCount
            MessageReceivedCount = 0
        Catch ex As Exception

        End Try

        If CRCCounterSupported = True Then
            CommunicationFailureLabel.Visible = True
            LblSignalQuality.Visible = True

            ' In this branch SignalQualityIndicatorInternal is still 0, so the result is 0, or NaN
            ' when no messages arrived. NaN <= 100 is false, so the flag stays False until a tick
            ' with messages. TempCRCCounter is not updated here.
            If CRCCounterFirstAfterScan = False Then
                Try
                    SignalQualityIndicator = (SignalQualityIndicatorInternal / InternalActualCRCCounter) * 100
                Catch ex As Exception
                    Console.WriteLine("RefreshTimer_SignalQuality_Handler, probably devide by zero issue")
                End Try

                If SignalQualityIndicator <= 100 Then
                    CRCCounterFirstAfterScan = True
                End If
            Else
                Try
                    SignalQualityIndicatorInternal = ActualCRCCounter - TempCRCCounter
                    SignalQualityIndicator = (SignalQualityIndicatorInternal / InternalActualCRCCounter) * 100

                    ' 0 increments over 0 messages gives NaN, which is shown as 0.
                    If System.Double.IsNaN(SignalQualityIndicator) = True Then
                        SignalQualityIndicator = 0
                    End If

                    ' Over 100, including Infinity from increments with no messages, the label is
                    ' left unchanged and the next tick restarts from the first branch.
                    If SignalQualityIndicator > 100 Then
                        CRCCounterFirstAfterScan = False
                        SignalQualityIndicator = 100
                    Else
                        LblSignalQuality.Text = CInt(SignalQualityIndicator).ToString() & " %"
                        ApprovedSignalQualityIndicator = SignalQualityIndicator
                    End If

                    TempCRCCounter = ActualCRCCounter

                Catch Ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends a scan if 5 s pass after Disc restarted scanning_timeout_watch. It clears the ID box,
    ''' disposes the socket, stops listening and stops this timer.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RefreshTimer_scan.Tick

        If scanning_timeout_watch.ElapsedMilliseconds > 5000 Then
            TxtBxGMEID.Text = ""
            sck_bririro.Dispose()
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Scanning timeout" + vbCrLf)

            keeplistening = False
            RefreshTimer_scan.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Resets all scan state and per-device flags, then sends "desc" and starts the 5 s scan
    ''' timeout. If the socket is not connected or the send fails, it clears the ID box and calls
    ''' Startup_del instead.
    ''' </summary>
    Private Sub Disc()
        MemoStarted = False
        CRCCounterFirstAfterScan = False
        mAInputDevice.Clear()
        TurckPresent = False

        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 connected" + vbCrLf)

        scanning_timeout = 0
        BtnScan.Enabled = False

        function_code = 204

        Thread.Sleep(200)

        dataexport_started = False

        rec_id = ""
        unknow_str_dis = ""

        Empty_cb()
        JB_count = 0
        cone_count = 0

        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Scanning GeoBUS" + vbCrLf)

        check_id = ""
        res_cone = ""
        active_cone = ""
        error_code_lost_cone = False

        active_ec = ""
        active_sheave = ""
        active_latch = ""

        active_BMS = ""
        active_BMS2 = ""

        error_code_lost_ec = False
        error_code_lost_sheave = False
        error_code_lost_latch = False
        error_code_lost_bms = False
        error_code_lost_bms2 = False

        res_JB = ""
        print_list.Clear()
        ' check_count is 1-based: Check_print_type reads input(check_count - 1), so the first
        ' check uses index 0.
        check_count = 1
        check_print_count = 0

        ' Clears the per-device flags for every slot up to MaxNumberOfDevices, not only those
        ' found in the last scan.
        For i As Integer = 0 To MaxNumberOfDevices - 1
            GSN_LostList(i) = False
            GSN_RdList(i) = False
            no_aconeList(i) = False
            temp_ee_cbList(i) = ""
            with_t_List(i) = False
        Next

        If sck_bririro.Connected = True Then
            Try
                Dim msg_to_send() As Byte = Encoding.Default.GetBytes("desc")
                sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)

                scanning_timeout_watch.Restart()
                RefreshTimer_scan.Start()

                Error_form.Update_from()
            Catch ex As Exception
                TxtBxGMEID.Text = ""
                sck_bririro.Dispose()

                Startup_del()
            End Try
        Else
            TxtBxGMEID.Text = ""
            Startup_del()
        End If

    End Sub

    ''' <summary>
    ''' Clears the device labels, records 6 in function_code, logs a marker and sends "discovery".
    ''' </summary>
    Private Sub Discovery()
        found_id = ""
        function_code = 6
        For Each lbl As Label In Dicelbls
            lbl.Text = ""
        Next
        Dim msg_to_send() As Byte = Encoding.Default.GetBytes("discovery")

        Bririro_receive_command(Encoding.Default.GetBytes("Found ID " & DateTime.UtcNow & vbCrLf))
        sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)
        TxtBoxStatusLog.AppendText("Scan GeoBUS" + Space(10) & DateTime.Now.ToString("H:mm") + vbCrLf)
    End Sub

    ''' <summary>
    ''' Clears ready_to_process, records 7 in function_code and sends a plain "eeprom_read" with no
    ''' device id.
    ''' </summary>
    Private Sub Download_cal()
        ready_to_process = False
        function_code = 7
        Dim msg_to_send() As Byte = Encoding.Default.GetBytes("eeprom_read")
        Bririro_receive_command(Encoding.Default.GetBytes("read from eeprom " & DateTime.UtcNow & vbCrLf))
        sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Empties every per-device buffer and the sixteen numbered pid buffers before asking the unit
    ''' to synchronize. It records 115 in function_code and pauses 100 ms before sending.
    ''' </summary>
    Private Sub Synchronization()
        syn_timeout = 0
        dataexport_started = False

        For i As Integer = 0 To MaxNumberOfDevices - 1
            pidList_buffer(i).Clear()
        Next


        pid1_buffer.Clear()
        pid2_buffer.Clear()
        pid3_buffer.Clear()

        pid4_buffer.Clear()
        pid5_buffer.Clear()
        pid6_buffer.Clear()

        pid7_buffer.Clear()
        pid8_buffer.Clear()
        pid9_buffer.Clear()

        pid10_buffer.Clear()
        pid11_buffer.Clear()
        pid12_buffer.Clear()

        pid13_buffer.Clear()
        pid14_buffer.Clear()
        pid15_buffer.Clear()

        pid16_buffer.Clear()


        unknow_str_syn = ""
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Start synchronization" + vbCrLf)

        function_code = 115

        Thread.Sleep(100)

        ' The test ignores case: an ID text such as "V2" sends "syn_new"; one without a "v" sends
        ' "syn".
        If TxtBxGMEID.Text.ToLower().Contains("v") Then
            Dim msg_to_send_new() As Byte = Encoding.Default.GetBytes("syn_new")
            sck_bririro.Send(msg_to_send_new, 0, msg_to_send_new.Length, SocketFlags.None)
        Else
            Dim msg_to_send() As Byte = Encoding.Default.GetBytes("syn")
            sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)
        End If

        Bririro_receive_command(Encoding.Default.GetBytes("synchronize" & DateTime.UtcNow & vbCrLf))
    End Sub

    ''' <summary>
    ''' Records 111 in function_code, logs a marker and sends "init".
    ''' </summary>
    Private Sub Init_sys()
        function_code = 111
        Dim msg_to_send() As Byte = Encoding.Default.GetBytes("init")
        Bririro_receive_command(Encoding.Default.GetBytes("initialization" & DateTime.UtcNow & vbCrLf))
        sck_bririro.Send(msg_to_send, 0, msg_to_send.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sends "eeprom_read|&lt;id&gt;" for the entry at position check_count in input, counting from
    ''' 1. It then blocks the caller for 1 s. A check_count of 0, or one larger than the list,
    ''' throws.
    ''' </summary>
    Private Sub Check_print_type(ByVal input As List(Of String))
        function_code = 7
        check_id = input(check_count - 1)
        Dim msg() As Byte = Encoding.Default.GetBytes("eeprom_read" & "|" & check_id)
        sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)

        Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Sends a window message to the bar's handle with the ProgressBarColor value as the third
    ''' argument; the colour shown depends on that enum value.
    ''' </summary>
    Private Shared Sub ChangeProgBarColor(ByVal ProgressBar_Name As ProgressBar, ByVal ProgressBar_Color As ProgressBarColor)
        SendMessage(ProgressBar_Name.Handle, &H410, ProgressBar_Color, 0)
    End Sub

End Class
