Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading
Imports System.IO
Imports SpreadsheetLight
Imports System.Globalization
Imports System.Data.SqlClient
Imports GeomilMemo
Partial Class Mainform

#Region "Global var"
#Region "Mainform init"
    ''' <summary>
    ''' Runs on the serial port's receive thread, not the UI thread. It reads one byte per pass and
    ''' hands each byte to Bririro500_receive_command. The loop keeps going while cpt_rec_ctr stays
    ''' True and the last Read returned data. Any exception from Read, such as a timeout or the port
    ''' being closed during shutdown, ends the loop until the next DataReceived event.
    ''' </summary>
    Private Sub CptDataReveived(sender As Object, e As IO.Ports.SerialDataReceivedEventArgs) Handles Bririro500.DataReceived
        Dim a As Integer
        Do
            Try
                Dim b(0) As Byte
                ' A one-byte buffer means Read returns at most 1. That count decides both whether
                ' the byte is forwarded and whether the loop repeats.
                a = Bririro500.Read(b, 0, b.Length)
                If Bririro500.IsOpen AndAlso a > 0 Then
                    Bririro500_receive_command(b)
                End If
            Catch ex As Exception
                Exit Do
            End Try
        Loop While cpt_rec_ctr And a > 0
    End Sub

    ''' <summary>
    ''' Body of the TCP listener thread started by Reconnect. It blocks on Receive, forwards each
    ''' chunk to Bririro_receive_update, and restarts nomessage_connection after every chunk. It
    ''' keeps going until keeplistening is cleared, lost_connection is set, the socket reports not
    ''' connected, a Receive returns 0 bytes (link closed), or a SocketException occurs.
    ''' </summary>
    Private Sub Rec_bririro()
        ' Room for 256 bytes per Receive call, since index 255 is the upper bound.
        Dim receivebytes(255) As Byte
        Dim temp_byte_count As Int32

        Do
            Try

                If sck_bririro.Connected Then
                    temp_byte_count = sck_bririro.Receive(receivebytes, 0, receivebytes.Length, SocketFlags.None)
                    If temp_byte_count = 0 Then
                        keeplistening = False
                        Exit Do
                    End If
                    ' Trims the array to the number of bytes actually received, so
                    ' Bririro_receive_update only sees the bytes that arrived in this call.
                    System.Array.Resize(receivebytes, temp_byte_count)
                    Bririro_receive_update(receivebytes)
                    ' Restarts the elapsed-time measure on every chunk, so it always holds the
                    ' time since the last data arrived from the controller.
                    nomessage_connection.Restart()
                Else
                    ' A socket that is no longer connected also clears keeplistening, so the loop
                    ' condition would end it as well.
                    keeplistening = False
                    Console.WriteLine("Going to exit Sub")
                    Exit Sub
                End If
            Catch ex As SocketException
                ' A receive error disposes the socket and ends the thread without touching
                ' lost_connection or keeplistening. A new socket and listener thread only come
                ' from Reconnect.
                sck_bririro.Dispose()
                Exit Sub
            End Try
        Loop While keeplistening And (Not lost_connection)
        Console.WriteLine("Going to exit Sub")
    End Sub


#End Region

    ''' <summary>
    ''' Runs on the thread started by Lost_connection_handler. Every attempt waits 2 s, builds a
    ''' fresh socket to IP on port 5001, and tries to connect. It repeats while lost_connection and
    ''' keepreconnect are both True, so it stops on the first success or when keepreconnect is
    ''' cleared.
    ''' </summary>
    Private Sub Reconnect()
        '-----------------------------------------------------------
        Do
            System.Threading.Thread.Sleep(2000)
            Update_reconnect_status("Trying to reconnect to BRIRIRO-700")
            Dim port_string As String
            Dim port_int As Int32
            Dim ip_address As String
            ' The port ends up as 5001 after the conversions on this line and the next.
            port_string = Convert.ToInt32("5001")
            port_int = port_string

            ip_address = IP
            Dim server_ip As Net.IPAddress = Net.IPAddress.Parse(ip_address)
            ' A new Socket is created on every attempt because the previous one may already be
            ' disposed by Rec_bririro's error path.
            sck_bririro = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            ' Only Connect is guarded. A refused or timed-out connect is not reported here; the
            ' Connected check below decides the outcome instead.
            Try
                sck_bririro.Connect(New Net.IPEndPoint(server_ip, port_int))
            Catch ex As Exception

            End Try

            If sck_bririro.Connected Then
                ' Both flags are cleared before the listener starts. Rec_bririro's loop condition
                ' needs lost_connection False, and clearing keepreconnect ends this reconnect
                ' loop.
                lost_connection = False
                keepreconnect = False
                Update_reconnect_status("Reconnection success!")
                keeplistening = True
                ' Each successful reconnect starts a new listener thread on the new socket.
                sck_bririro_receive = New System.Threading.Thread(AddressOf Rec_bririro)
                sck_bririro_receive.Start()
                Rec_dis_delegate()
                quick_detect = False
            Else
                Update_reconnect_status("Reconnection fails")
                sck_bririro.Close()
                ' Keeping lost_connection True, with keepreconnect untouched, makes the loop
                ' condition hold, so another attempt follows after the 2 s wait.
                lost_connection = True
                keeplistening = False
            End If

        Loop While lost_connection And keepreconnect
        '--------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Entry point when the link drops. The flags are set before the thread starts so that
    ''' Reconnect's loop condition is already True on its first check. Each call starts a separate
    ''' reconnect thread.
    ''' </summary>
    Friend Sub Lost_connection_handler()

        keepreconnect = True
        lost_connection = True

        reconnect_bririro700 = New System.Threading.Thread(AddressOf Reconnect)
        reconnect_bririro700.Start()

    End Sub

    ''' <summary>
    ''' Asks for confirmation before closing; only Yes shuts down. The shutdown saves the two sheave
    ''' factors to the registry and disables the active BMS load if it is not already off. It then
    ''' sends normal_stop, stops both timers and the serial loop, and closes the serial port and
    ''' socket with short pauses in between. If any step throws, every process named BRIRIRO-Connect
    ''' is killed, including this one.
    ''' </summary>
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim result = MessageBox.Show("Close BRIRIRO-Connect?", "Recent Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
        If result = DialogResult.Yes Then
            '----------------------------------------------------------------------------
            Try
                Dim reg As Microsoft.Win32.RegistryKey
                ' OpenSubKey returns Nothing when RegSubKey does not exist under HKCU. The
                ' GetValue call then throws, the Catch only logs it, and neither factor is saved.
                reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                If reg.GetValue("SheaveConversionFactorDistance") Is Nothing Then
                    ' SetValue creates the value when it is missing, so both branches end with the
                    ' current factor stored under RegSubKey.
                    reg.SetValue("SheaveConversionFactorDistance", SheaveConversionFactorDistance)
                Else
                    reg.SetValue("SheaveConversionFactorDistance", SheaveConversionFactorDistance)
                End If
                If reg.GetValue("SheaveLoadConversionFactor") Is Nothing Then
                    reg.SetValue("SheaveLoadConversionFactor", SheaveLoadConversionFactor)
                Else
                    reg.SetValue("SheaveLoadConversionFactor", SheaveLoadConversionFactor)
                End If
                reg.Close()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            If active_BMS <> "" Then
                ' The disable command is sent only while a BMS is recorded and its last known
                ' state is not off, so a load that is already off is not commanded again.
                If bms_off_status_last = False Then
                    Dim temp_send_command As Byte()
                    temp_send_command = Encoding.Default.GetBytes("disabled_load|" + active_BMS)
                    Try
                        sck_bririro.Send(temp_send_command, 0, temp_send_command.Length, SocketFlags.None)
                        ' The 100 ms pause gives the controller time to take the disable command
                        ' before normal_stop follows on the same socket.
                        Threading.Thread.Sleep(100)
                    Catch ex As Exception
                        MessageBox.Show("Ethernet connection to BRIRIRO-700 is lost")
                    End Try
                End If
            End If

            '----------------------------------------------------------------------------
            Try
                Dim temp As Byte()
                temp = Encoding.Default.GetBytes("normal_stop")
                sck_bririro.Send(temp, 0, temp.Length, SocketFlags.None)
                '-----------------------
                Try
                    ' The second normal_stop goes only over a socket that still reports connected,
                    ' and any failure here is ignored. The first send, by contrast, is covered by
                    ' the outer Catch, which kills the process.
                    If sck_bririro.Connected Then
                        sck_bririro.Send(temp, 0, temp.Length, SocketFlags.None)
                    End If
                Catch ex As Exception

                End Try
                Try
                    isClosing = True
                    RefreshTimer_send_new.Stop()
                    RefreshTimer_update_new.Stop()
                    ' Clearing cpt_rec_ctr makes CptDataReveived leave its read loop after its
                    ' current pass.
                    cpt_rec_ctr = False

                    If Bririro500.IsOpen Then
                        ' Waits at most 1000 ms for okToClose and ignores the result, so the port
                        ' is closed even if the signal never comes.
                        okToClose.WaitOne(1000)
                        Try
                            Bririro500.Close()
                            Bririro500.Dispose()
                        Catch ex As Exception

                        End Try
                    End If
                    ' The pauses between clearing keepdumping, keeplistening and
                    ' dataexport_started give other threads time to see each flag. keeplistening
                    ' is cleared just before the socket is disposed, so Rec_bririro is ending
                    ' while its socket goes away.
                    Threading.Thread.Sleep(100)
                    keepdumping = False
                    Threading.Thread.Sleep(100)
                    keeplistening = False
                    sck_bririro.Dispose()
                    Threading.Thread.Sleep(100)
                    dataexport_started = False
                    Threading.Thread.Sleep(100)

                    If Process.GetCurrentProcess.Threads.Count > 0 Then
                        For Each trd As ProcessThread In Process.GetCurrentProcess.Threads
                            Try
                                trd.Dispose()
                            Catch ex As Exception

                            End Try

                        Next
                    End If

                Catch ex As Exception
                    ' Last-resort path: every running process with this name is killed, which ends
                    ' this application as well.
                    Dim MyProcess() As Process = Process.GetProcessesByName("BRIRIRO-Connect")
                    For Each k As Process In MyProcess
                        k.Kill()
                    Next
                End Try
            Catch ex As Exception
                Dim MyProcess() As Process = Process.GetProcessesByName("BRIRIRO-Connect")
                For Each k As Process In MyProcess
                    k.Kill()
                Next
            End Try
            '----------------------------------------------------------------------------
            Try
                ' CancelAsync throws if the worker does not support cancellation; that error is
                ' only logged.
                BckgrndWorkerUXO.CancelAsync()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        ElseIf result = DialogResult.No Then
            ' No and Cancel both keep the form open.
            e.Cancel = True
        ElseIf result = DialogResult.Cancel Then
            e.Cancel = True
        End If
        '------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Can be called from any thread. Off the UI thread it re-invokes itself through Invoke, which
    ''' blocks the caller until the UI thread has set the text box. The three methods below follow
    ''' the same pattern for their own text boxes.
    ''' </summary>
    Private Sub UpdateTxtBxUXOIx(ByVal input As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateTxtBxUXOIxDelegate(AddressOf UpdateTxtBxUXOIx)
            Me.Invoke(d, New Object() {input})
        Else
            TxtBxUXOIx.Text = input
        End If
        '------
    End Sub

    Private Sub UpdateTxtBxUXOIy(ByVal input As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateTxtBxUXOIyDelegate(AddressOf UpdateTxtBxUXOIy)
            Me.Invoke(d, New Object() {input})
        Else
            TxtBxUXOIy.Text = input
        End If
        '-----
    End Sub

    Private Sub UpdateTxtBxUXOItot(ByVal input As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateTxtBxUXOItotDelegate(AddressOf UpdateTxtBxUXOItot)
            Me.Invoke(d, New Object() {input})
        Else
            TxtBxUXOItot.Text = input
        End If
    End Sub

    Private Sub UpdateTxtBxUXODepth(ByVal input As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateTxtBxUXODepthDelegate(AddressOf UpdateTxtBxUXODepth)
            Me.Invoke(d, New Object() {input})
        Else
            TxtBxUXODepth.Text = input
        End If
    End Sub
#End Region

    Private Sub Stop_sampling()
        ' keepdumping is cleared first, then function_code is set to 202 before "stop" is sent, so
        ' that value is already in place when the controller answers.
        keepdumping = False
        function_code = 202
        Dim stopGetmessagebyte As Byte()
        stopGetmessagebyte = Encoding.Default.GetBytes("stop")
        sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)

    End Sub
    Private Sub Get_10()
        For I = 0 To 20
            Dim temp_first_byte As Int32 = 0000
            temp_first_byte = UInt32.Parse(firt_byte, Globalization.NumberStyles.AllowHexSpecifier)
            temp_first_byte = temp_first_byte + I
            Dim getmessagebyte As Byte()
            getmessagebyte = Encoding.Default.GetBytes("get" + "|" + temp_first_byte.ToString("X8"))
            ' A timestamped line is passed through Bririro_receive_command before each request is
            ' sent.
            Bririro_receive_command(Encoding.Default.GetBytes("Get first record " + DateTime.UtcNow + vbCrLf))
            sck_bririro.Send(getmessagebyte, 0, getmessagebyte.Length, SocketFlags.None)
            Thread.Sleep(400)
        Next
    End Sub

    ''' <summary>
    ''' Loads a calibration CSV chosen by the user and converts it into the same hex string that
    ''' Process_calibration_new decodes. The file is wrapped with a leading "0|n/a|n/a" line and a
    ''' trailing "endcal" line. Its lines are joined with "_", every character is written as hex,
    ''' and a 16-character header is prepended. DeviceNumber is not read. Cancelling the dialog
    ''' processes nothing.
    ''' </summary>
    Private Sub ManuallyInsertCalFile(ByVal DeviceNumber As Int16, ByVal print_id As String)
        Dim inputData As String = "0|n/a|n/a" & vbCrLf
        Dim inputData2 As String
        Dim file_to_open As String
        Dim processed_not As String
        Dim processed As String
        Dim endStr As String = "endcal"
        Dim line_msg() As String
        Dim counter As Int32

        Dim counterBy As Int32

        Dim OpenFileDialog1 As New OpenFileDialog()
        ' The last entry of SerialNumberList is dropped before the dialog opens, so it is dropped
        ' even if the user cancels.
        If SerialNumberList.Count >= 1 Then
            SerialNumberList.Remove(SerialNumberList.Last)
        End If
        OpenFileDialog1.Filter = "Digit cal file (*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = TxtBxRawCalibrationLocation.Text & "\"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            '----------------------------------------------------------------
            file_to_open = OpenFileDialog1.FileName

            inputData2 = File.ReadAllText(file_to_open)
            ' Splitting on both CR and LF with RemoveEmptyEntries drops blank lines and the empty
            ' pieces between CR and LF. For example, "a" CR LF CR LF "b" gives just "a" and "b".
            line_msg = (inputData + inputData2 + endStr).Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            '-----------------------------------------------------------------------------
            For counter = 0 To line_msg.Length - 1
                processed_not = processed_not + "_" + line_msg(counter)

            Next
            ' processed_not starts as Nothing, so the loop leaves a leading "_" that this call
            ' removes. For example, the lines "0|n/a|n/a", "x" and "endcal" become
            ' "0|n/a|n/a_x_endcal".
            processed_not = processed_not.Remove(0, 1)
            '-------------------------------------------------------------------------------------------
            For counterBy = 0 To processed_not.Length - 1
                ' Each character becomes its character code in upper-case hex. For example, "0"
                ' (48) becomes "30", "n" (110) becomes "6E" and "_" (95) becomes "5F".
                processed = processed + Asc(processed_not.Substring(counterBy, 1)).ToString("x").ToUpper
            Next
            ' These 16 characters are exactly what Process_calibration_new removes before
            ' decoding.
            processed = "0200000000790400" + processed
            Process_calibration_new(processed, print_id)
        End If

    End Sub
    ''' <summary>
    ''' Decodes a hex-encoded calibration message: it drops a 16-character header, turns each hex
    ''' pair into a character, and splits the text on "_" into lines for
    ''' Calibration_File_Decomposition. If check_count shows more devices are left, it moves on
    ''' through Check_print_type. Otherwise it finishes device setup according to how many devices
    ''' are in print_list.
    ''' </summary>
    Private Sub Process_calibration_new(ByVal input As String, ByVal print_id As String)
        Dim reference As String = ""
        '-----------------------------------        
        input = input.Remove(0, 16)
        '----------------------------------------
        Try
            ' Pairs are decoded two digits at a time. With an odd length the last lone digit is
            ' skipped. For example, "30364" decodes only "30" and "36", giving "06".
            If input.ToString.Length Mod 2 = 0 Then
                For i = 0 To input.ToString.Length - 1 Step 2
                    reference += ChrW(CInt("&H" + input.ToString.Substring(i, 2)))
                Next
            Else
                For i = 0 To input.ToString.Length - 2 Step 2
                    reference += ChrW(CInt("&H" + input.ToString.Substring(i, 2)))
                Next
            End If
        Catch ex As Exception
            ' A bad hex pair stops decoding at that point. The partial text decoded so far is
            ' still split and processed below.
            MessageBox.Show("Process_calibration_new: " + ex.Message)
        End Try

        ' The header-stripped hex string, not the decoded text, is what goes to
        ' Calibration_File_Decomposition as input.
        Dim line_msg() As String = reference.Split("_")
        '--------------------------------------------------------

        Calibration_File_Decomposition(check_count, line_msg, input, print_id)

        ' The comparison is the same as check_count <= print_list.Count. For example, with 3
        ' devices, a check_count of 3 continues with Check_print_type, and 4 falls through to the
        ' completion steps.
        If check_count < print_list.Count + 1 Then
            Check_print_type(print_list)
        Else
            If print_list.Count = 1 Then
                ' The reply to the "ss_new" sent below is not a calibration reply: it is discarded
                ' (write cal-file mode, where Startup does nothing) or read after Startup.
                function_code = 203
                ' Device types are matched by substring of the checkbox name. That is why "bms2"
                ' is tested before "bms": a "bms2" name also contains "bms" and would otherwise
                ' take the BMS branch.
                If cb_all_new(0).Name.ToLower.Contains("cone") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only cone is detected" & vbCrLf)

                    Threading.Thread.Sleep(100)
                ElseIf cb_all_new(0).Name.ToLower.Contains("magneto") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)

                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only Magnetometer II is detected" & vbCrLf)

                ElseIf cb_all_new(0).Name.ToLower.Contains("uxo") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only UXO inclino is detected" & vbCrLf)

                ElseIf cb_all_new(0).Name.ToLower.Contains("adbox") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only ADbox is detected" & vbCrLf)

                ElseIf cb_all_new(0).Name.ToLower.Contains("load") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only Loadcell is detected" & vbCrLf)

                ElseIf cb_all_new(0).Name.ToLower.Contains("latch") Then
                    ' Latch and sheave only log; no "ss_new" is sent for them.
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only latch is detected" & vbCrLf)

                ElseIf cb_all_new(0).Name.ToLower.Contains("sheave") Then
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only a sheave is detected" & vbCrLf)
                ElseIf cb_all_new(0).Name.ToLower.Contains("junction") Then
                    Dim stopGetmessagebyte As Byte()
                    stopGetmessagebyte = Encoding.Default.GetBytes("ss_new")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Only Junctionbox is detected" & vbCrLf)
                    sck_bririro.Send(stopGetmessagebyte, 0, stopGetmessagebyte.Length, SocketFlags.None)
                    Threading.Thread.Sleep(100)
                ElseIf cb_all_new(0).Name.ToLower.Contains("bms2") Then
                    ' For bms2, Startup is called right here. The "bms" test that follows also
                    ' matches bms2 names, but skips them.
                    bms2_auto_enable = True
                    Bms2_enable()
                    '--------------------------------------
                    Startup()
                ElseIf cb_all_new(0).Name.ToLower.Contains("bms") Then
                    function_code = 801
                    Dim start_byte As Byte()
                    ' The load is enabled using print_list(0), the id of the only device.
                    start_byte = Encoding.Default.GetBytes("enabled_load|" + print_list(0).ToString)
                    sck_bririro.Send(start_byte, 0, start_byte.Length, SocketFlags.None)
                    Threading.Thread.Sleep(100)
                    bms_auto_enable = True
                    '------------------------------------
                End If
                '---------------------------------------
                If cb_all_new(0).Name.ToLower.Contains("bms") Then
                    If bms_on_status_last = True AndAlso Not cb_all_new(0).Name.ToLower.Contains("bms2") Then
                        Startup()
                        Exit Sub
                    End If
                Else
                    Threading.Thread.Sleep(500)
                    Startup()
                    Exit Sub
                End If
                '-------------------------------------------

            ElseIf print_list.Count = 2 Then
                ' With two devices, a latch plus an active BMS enables the BMS load instead of
                ' synchronizing. Any other pair goes straight to Synchronization.
                If active_BMS <> "" And (cb_all_new(0).Name.ToLower.Contains("latch") Or cb_all_new(1).Name.ToLower.Contains("latch")) Then
                    Threading.Thread.Sleep(200)
                    function_code = 801
                    Dim start_byte As Byte()
                    start_byte = Encoding.Default.GetBytes("enabled_load|" + active_BMS)
                    sck_bririro.Send(start_byte, 0, start_byte.Length, SocketFlags.None)
                    Threading.Thread.Sleep(100)
                    bms_auto_enable = True
                Else
                    Synchronization()
                End If
            ElseIf print_list.Count > 2 Then
                ' With three or more devices and a BMS recorded, the BMS state is marked as on
                ' before Synchronization: bms_ctr(0) is disabled and bms_ctr(1) is enabled.
                If active_BMS <> "" Then
                    bms_off_status_last = False
                    bms_on_status_last = True
                    bms_ctr(0).Enabled = False
                    bms_ctr(1).Enabled = True
                End If
                Synchronization()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates the device at position counter in print_list. It copies the device id into
    ''' pidList, records its type-specific active fields, and sends
    ''' "validate_&lt;n&gt;|&lt;type&gt;|&lt;id&gt;", where n is counter + 1. For example, counter 2
    ''' for a cone with id 1234 sends "validate_3|Dcone|1234". The first name substring that matches
    ''' decides the branch, so "bms2" and "latch2" are tested before "bms" and "latch".
    ''' </summary>
    Private Sub Validate_gsn(ByVal counter As Int16)
        Try
            pidList(counter) = print_list(counter)
            CurrentDevicenumberOnlySQL = counter
            If cb_all_new(counter).Name.ToLower.Contains("cone") Then
                Dim cone_check_device As Byte()

                active_cone = pidList(counter)
                cb_all_new(counter).Checked = True
                '--------------------------------
                Try
                    ' Errors from Autosavecal_new are swallowed, so the validate message is still
                    ' sent when the calibration auto-save fails. The same holds for the magneto,
                    ' uxo and adbox branches.
                    Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)
                Catch ex As Exception

                End Try


                active_cone_type = ld_list(counter).Text
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)


            ElseIf cb_all_new(counter).Name.ToLower.Contains("temperature module") Then
                Dim cone_check_device As Byte()

                active_cone = pidList(counter)
                cb_all_new(counter).Checked = True

                active_cone_type = ld_list(counter).Text
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)


            ElseIf cb_all_new(counter).Name.ToLower.Contains("magneto") Then
                Dim cone_check_device As Byte()
                active_cone = pidList(counter)
                cb_all_new(counter).Checked = True
                Try
                    Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)
                Catch ex As Exception

                End Try
                active_cone_type = ld_list(counter).Text
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
            ElseIf cb_all_new(counter).Name.ToLower.Contains("uxo") Then
                Dim cone_check_device As Byte()

                active_cone = pidList(counter)
                cb_all_new(counter).Checked = True
                Try
                    Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)
                Catch ex As Exception

                End Try
                active_cone_type = ld_list(counter).Text
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
            ElseIf cb_all_new(counter).Name.ToLower.Contains("sheave") Then
                Dim sheave_check_device As Byte()
                active_sheave = pidList(counter)

                sheave_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|sheave|" + print_list(counter))
                sck_bririro.Send(sheave_check_device, 0, sheave_check_device.Length, SocketFlags.None)
                active_sheave_type = ld_list(counter).Text
            ElseIf cb_all_new(counter).Name.ToLower.Contains("junction") Then
                Dim ec_check_device As Byte()
                active_ec = pidList(counter)

                cb_all_new(counter).Checked = True

                ec_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|JB|" + print_list(counter))
                sck_bririro.Send(ec_check_device, 0, ec_check_device.Length, SocketFlags.None)
                active_JB_type = ld_list(counter).Text

            ElseIf cb_all_new(counter).Name.ToLower.Contains("adbox") Then
                Dim cone_check_device As Byte()
                active_cone = pidList(counter)
                cb_all_new(counter).Checked = True
                '------------------------------------------------------------------------------
                Try
                    Autosavecal_new(temp_ee_cbList(counter), firmware_pidList(counter), with_p_list(counter), new_print(counter), is_ang_dig(counter), counter + 1, True)


                Catch ex As Exception

                End Try
                '--------------------------------
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|adbox|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
            ElseIf cb_all_new(counter).Name.ToLower.Contains("gate") Then
                Dim cone_check_device As Byte()
                ' The gateway index is stored 1-based, matching the number used in the validate
                ' message.
                index_gateway = counter + 1
                active_gateway = pidList(counter)
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|gateway|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
            ElseIf cb_all_new(counter).Name.ToLower.Contains("mainputdevice") Then
                Dim cone_check_device As Byte()
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
            ElseIf cb_all_new(counter).Name.ToLower.Contains("load") Then
                Dim cone_check_device As Byte()
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
                ' Only the "load" branch records an id in lc_kn_id. The "psensor" branch sets
                ' lc_is_found without it.
                lc_kn_id = pidList(counter)
                lc_is_found = True
            ElseIf cb_all_new(counter).Name.ToLower.Contains("psensor") Then
                Dim cone_check_device As Byte()
                cone_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|Dcone|" + print_list(counter))
                sck_bririro.Send(cone_check_device, 0, cone_check_device.Length, SocketFlags.None)
                lc_is_found = True
            ElseIf cb_all_new(counter).Name.ToLower.Contains("bms2") Then
                Dim temp_check_device As Byte()

                active_BMS2 = pidList(counter)

                temp_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|BMS2|" + print_list(counter))
                sck_bririro.Send(temp_check_device, 0, temp_check_device.Length, SocketFlags.None)
                active_bms2_type = ld_list(counter).Text
            ElseIf cb_all_new(counter).Name.ToLower.Contains("bms") Then
                Dim temp_check_device As Byte()

                active_BMS = pidList(counter)
                temp_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|BMS|" + print_list(counter))
                sck_bririro.Send(temp_check_device, 0, temp_check_device.Length, SocketFlags.None)
                active_bms_type = ld_list(counter).Text
            ElseIf cb_all_new(counter).Name.ToLower.Contains("latch2") Then
                Dim temp_check_device As Byte()

                active_latch = pidList(counter)
                temp_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|latch2|" + print_list(counter))
                sck_bririro.Send(temp_check_device, 0, temp_check_device.Length, SocketFlags.None)
                active_latch_type = ld_list(counter).Text
            ElseIf cb_all_new(counter).Name.ToLower.Contains("latch") Then
                Dim temp_check_device As Byte()

                active_latch = pidList(counter)
                temp_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|latch|" + print_list(counter))
                sck_bririro.Send(temp_check_device, 0, temp_check_device.Length, SocketFlags.None)
                active_latch_type = ld_list(counter).Text
            ElseIf cb_all_new(counter).Name.ToLower.Contains("tool") Then

                Dim temp_check_device As Byte()
                ' Tool devices are checked against the database before the validate message is
                ' sent.
                CheckDeviceToDataBaseWithoutCal(counter)

                active_ec = pidList(counter)
                temp_check_device = Encoding.Default.GetBytes("validate_" + (counter + 1).ToString + "|orcatool|" + print_list(counter))
                sck_bririro.Send(temp_check_device, 0, temp_check_device.Length, SocketFlags.None)

                cb_all_new(counter).Checked = True
                active_JB_type = ld_list(counter).Text
            End If

            ' The 100 ms pause spaces out consecutive validate commands. It sits inside the Try,
            ' so it is skipped when a step above throws, for example when counter is beyond the
            ' end of one of the lists.
            Threading.Thread.Sleep(100)
        Catch ex As Exception
            ' Every failure in this method is only written to the console; the caller is not told
            ' that validation did not go out.
            Console.WriteLine("Validate_gsn: " + ex.Message)
        End Try


    End Sub

End Class
