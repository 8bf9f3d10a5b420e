Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports GeomilMemo
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Diagnostics.Process
Imports System.Runtime.InteropServices

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the serial port to the selected name and saves the choice as default_com. If the port
    ''' is open, it is closed, renamed and reopened, and it keeps its current baud rate. If the port
    ''' is closed, it is only reconfigured and is not opened here.
    ''' </summary>
    Private Sub COMPortSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMPortSelect.SelectedIndexChanged
        If Bririro500.IsOpen Then
            Bririro500.Close()
            ' Waits 100 ms after Close before the port is renamed and reopened.
            System.Threading.Thread.Sleep(100)
            Bririro500.PortName = COMPortSelect.Text
            Dim registry2 As RegistryKey
            ' Each registry write in this class follows the same steps: open RegSubKey under the
            ' current user with write access, create it if it does not exist yet, set one value,
            ' then close the key.
            registry2 = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If registry2 Is Nothing Then
                registry2 = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            registry2.SetValue("default_com", COMPortSelect.Text)
            registry2.Close()
            Try
                ' If the reopen fails, the new name is still saved in the registry, and the
                ' failure is shown in a message box and in the status log.
                Bririro500.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message & "line3773")
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & COMPortSelect.Text & Space(1) & "Cannot be opened 2" & vbNewLine)
            End Try
        Else
            Bririro500.Close()
            Bririro500.PortName = COMPortSelect.Text
            ' On the closed-port branch the baud rate comes from COMPortBaudrate.Text, so that
            ' text must parse as an integer.
            Bririro500.BaudRate = Convert.ToInt32(COMPortBaudrate.Text)
            Bririro500.WriteTimeout = 500
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_com", COMPortSelect.Text)
            regKey.Close()
        End If
        Label8.Text = ""
    End Sub
    Private Sub BtnChangeRawDataFileStorage_Click(sender As Object, e As EventArgs) Handles BtnChangeRawDataFileStorage.Click
        ' Only an OK result changes the folder. The chosen path is shown in the text box and saved
        ' as default_raw.
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            TxtBxRawDataLocation.Text = FolderBrowserDialog1.SelectedPath
            Dim registry2 As RegistryKey
            registry2 = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If registry2 Is Nothing Then
                registry2 = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            registry2.SetValue("default_raw", TxtBxRawDataLocation.Text)
            registry2.Close()
        End If
    End Sub
    Private Sub BtnChangeCalibrationFileStorage_Click(sender As Object, e As EventArgs) Handles BtnChangeCalibrationFileStorage.Click
        ' Works the same way as the raw-data folder button, but saves the path under default_cal.
        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            TxtBxRawCalibrationLocation.Text = FolderBrowserDialog1.SelectedPath
            Dim registry2 As RegistryKey
            registry2 = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If registry2 Is Nothing Then
                registry2 = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            registry2.SetValue("default_cal", TxtBxRawCalibrationLocation.Text)
            registry2.Close()
        End If
    End Sub
    Private Sub FindAndAbortThread(name As String)
        ' Find returns the first thread in threads whose Name matches, so a thread with that name
        ' must be in the list when this is called.
        threads.Find(Function(m) m.Name = name).Abort()
    End Sub

    Protected Sub BtnStop_Click(sender As Object, e As EventArgs) Handles BtnStop.Click
        Stopbutton()
    End Sub
    Friend Sub Stopbutton()
        ' Stopbutton is also reached from other threads, so the call is sent to the UI thread
        ' first, because every step below touches controls.
        If Me.InvokeRequired Then
            Me.Invoke(New StopButtonDelegate(AddressOf Stopbutton))
        Else
            FormBorderStyle = FormBorderStyle.Sizable
            active_stop = True
            ' Only the first stop after a scan does the full shutdown. Once stop_button_count is 1
            ' or more (after an earlier stop or after PauseGSN), a further call only logs
            ' "Multiple clicks invalid" and re-enables Scan and Start.
            If stop_button_count < 1 Then   'First click on stop button after scan
                stop_button_count += 1
                BtnStop.Enabled = False
                RefreshTimer_send_new.Stop()
                RefreshTimer_update_new.Stop()
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Communication stopped" & Space(1) & vbNewLine)
                BtnCreateNew.Enabled = True
                COMPortSelect.Enabled = True
                COMPortBaudrate.Enabled = True
                BtnChangeRawDataFileStorage.Enabled = True
                BtnChangeCalibrationFileStorage.Enabled = True
                BtnStop.Enabled = False
                BtnStart.Enabled = True
                BtnScan.Enabled = True
                ' stop_active keeps the stop sequence from running twice at once. It stays True
                ' while the stop command is sent over the socket and the state is reset, and it
                ' goes back to False further down.
                If Not stop_active Then
                    stop_active = True
                    Try
                        Thread.Sleep(300)
                        ' The stop command is sent with a 300 ms pause before and after it. If the
                        ' socket send fails, the user is told to scan again, but the rest of the
                        ' local shutdown still runs.
                        sck_bririro.Send(Buffer_ss, 0, Buffer_ss.Length, SocketFlags.None)
                        Thread.Sleep(300)
                    Catch ex As Exception
                        MessageBox.Show("Previous ethernet connection is lost, please scan the system again")
                    End Try
                    stop_active = True
                    cb_inv.Enabled = True
                    System.Threading.Thread.Sleep(100)
                    function_code = 1000
                    keeplistening = False
                    RefreshTimer_send_new.Stop()

                    keeplistening = True

                    COMPortSelect.Enabled = True
                    COMPortBaudrate.Enabled = True

                    start_data = False
                    keepdumping = False

                    ' Stops and resets every stopwatch in NoMessageStopwatchList and clears the
                    ' matching syningList flag. The two lists are walked by the same index, so
                    ' syningList must be at least as long.
                    For x = 0 To NoMessageStopwatchList.Count - 1
                        NoMessageStopwatchList(x).Stop()
                        NoMessageStopwatchList(x).Reset()
                        syningList.Item(x) = False
                    Next
                    System.Threading.Thread.Sleep(100)
                    lost_connection = False
                    If Not scanning Then
                        BtnStart.Enabled = True
                        BtnScan.Enabled = True
                    End If
                    stop_active = False
                    BtnStop.Enabled = True
                    BtnCreateNew.Enabled = True
                    BtnChangeRawDataFileStorage.Enabled = True
                    BtnChangeCalibrationFileStorage.Enabled = True
                    Try
                        ' Empties both serial buffers, drops DTR and RTS, then closes and disposes
                        ' the port. Any error here is only written to the console.
                        If Bririro500.IsOpen Then
                            cpt_rec_ctr = False
                            Bririro500.DiscardInBuffer()
                            Bririro500.DiscardOutBuffer()
                            Bririro500.DtrEnable = False
                            Bririro500.RtsEnable = False
                            Bririro500.Close()
                            Bririro500.Dispose()
                        End If
                    Catch ex As Exception
                        Console.WriteLine(ex.Message & "line3488")
                    End Try
                    ' Lines collected in all_rec_raw are written through WriteLog one by one, only
                    ' when lc_is_found is set. A failed row is skipped. The list is then cleared
                    ' in every case, so lines not written are dropped.
                    If lc_is_found Then
                        If all_rec_raw.Count > 0 Then
                            For row = 0 To all_rec_raw.Count - 1
                                Try
                                    WriteLog(all_rec_raw.Item(row))
                                Catch ex As Exception
                                End Try
                            Next
                        End If
                    End If
                    all_rec_raw.Clear()
                End If
            Else
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Multiple clicks invalid" & Space(1) & vbNewLine)
                BtnScan.Enabled = True
                BtnStart.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pauses acquisition. It stops both timers, sends the Buffer_ns command and resets the
    ''' per-device stopwatches and sync flags. It does not change buttons or close the serial port.
    ''' It raises stop_button_count, so a later Stopbutton call only logs the second-click message.
    ''' </summary>
    Private Sub PauseGSN()
        active_stop = True
        stop_button_count += 1
        RefreshTimer_send_new.Stop()
        RefreshTimer_update_new.Stop()
        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Communication paused" & Space(1) & vbNewLine)
        If Not stop_active Then
            stop_active = True
            Try
                Thread.Sleep(300)
                sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, SocketFlags.None)
                Thread.Sleep(300)
            Catch ex As Exception
                MessageBox.Show("Previous ethernet connection is lost, please scan the system again")
            End Try
            stop_active = True
            RefreshTimer_send_new.Stop()
            keeplistening = True
            For x = 0 To NoMessageStopwatchList.Count - 1
                NoMessageStopwatchList.Item(x).Stop()
                NoMessageStopwatchList.Item(x).Reset()
                syningList(x) = False
            Next
            System.Threading.Thread.Sleep(100)
            lost_connection = False
        End If
    End Sub
    ''' <summary>
    ''' Writes the send/receive totals log before zeroing the counters, so the totals from the
    ''' finished run are kept. MessageReceivedDevice must have at least 16 entries, index 0 to 15.
    ''' </summary>
    Private Sub ResetMessageReceivedDevice()
        WriteTotalSendReceivedLog()
        For i = 0 To 15
            MessageReceivedDevice(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Resumes acquisition after a pause. It resets the message counters, sends "ss_new" only when
    ''' ss_started is False, waits 500 ms and then calls Startup. It warns in the log when no cone
    ''' or pulse source is selected.
    ''' </summary>
    Private Sub ResumeGSN()
        Console.WriteLine("ResumeGSN")
        Dim Buffer_ss_new() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
        stop_active = False
        MessageReceivedCount = 0
        MessageSendCount = 0
        ResetMessageReceivedDevice()
        If sck_bririro.Connected Then
            If ss_started = False Then
                sck_bririro.Send(Buffer_ss_new, 0, Buffer_ss_new.Length, SocketFlags.None)
                Thread.Sleep(500)
            End If
            Startup()
            If active_cone = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "No cone is selected !!" & vbNewLine)
            End If
            If active_ec = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "No pulses source is selected !!" & vbNewLine)
            End If
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Resuming GSN" & vbNewLine)
        Else
            ' If the socket is no longer connected, Startup is not called and only Scan is left
            ' enabled.
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Previous Connection terminated, please scan again" & vbNewLine)
            BtnScan.Enabled = True
            BtnStart.Enabled = False
            BtnStop.Enabled = False
        End If
        ' ss_started ends True on both branches, so the next call skips the ss_new command.
        ss_started = True
    End Sub
    Private Sub FreqOutSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FreqOutSelect.SelectedIndexChanged
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        ' The registry key is opened on every change, but the rate is applied and saved only when
        ' ready_update_sample is set. Both timers get the same interval, so sending and display
        ' refresh run together. For example, "5 Hz" gives 200 ms and stores "5" as refreshrate.
        If ready_update_sample Then
            Select Case FreqOutSelect.Text
                Case "2 Hz"
                    RefreshTimer_send_new.Interval = 500
                    RefreshTimer_update_new.Interval = 500
                    regKey.SetValue("refreshrate", "2")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Updated samplerate to 2 Hz" & Space(1) & vbNewLine)
                Case "5 Hz"
                    RefreshTimer_send_new.Interval = 200
                    RefreshTimer_update_new.Interval = 200
                    regKey.SetValue("refreshrate", "5")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Updated samplerate to 5 Hz" & Space(1) & vbNewLine)
                Case "10 Hz"
                    RefreshTimer_send_new.Interval = 94
                    RefreshTimer_update_new.Interval = 94
                    regKey.SetValue("refreshrate", "10")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Updated samplerate to 10 Hz" & Space(1) & vbNewLine)
            End Select
        End If
        regKey.Close()
    End Sub
    Private Sub auto_check_CheckedChanged_1(sender As Object, e As EventArgs) Handles auto_check.CheckedChanged
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        ' Saves the check state as the text "True" or "False" under autoscan.
        regKey.SetValue("autoscan", IIf(auto_check.Checked, "True", "False"))
        regKey.Close()
    End Sub
    ''' <summary>
    ''' Resets everything before a new connection attempt. It sends "stop_new", stops both timers,
    ''' blanks the pidList entries while keeping their count, clears the active device names and
    ''' print_list, runs Stopbutton, and sends buffer_error_off. The sleeps add up to about 1.3 s on
    ''' the calling thread.
    ''' </summary>
    Private Sub Scanbutton()
        ever_latched = False
        calibration_only = False
        BtnScan.Enabled = False
        second_int = 0
        h_second_int = 0
        Dim Buffer_ns_new() As Byte = System.Text.Encoding.Default.GetBytes("stop_new")
        Try
            sck_bririro.Send(Buffer_ns_new, 0, Buffer_ns_new.Length, SocketFlags.None)
        Catch ex As Exception
            MessageBox.Show(ex.Message & "Scanbutton()")
        End Try
        System.Threading.Thread.Sleep(500)
        RefreshTimer_update_new.Stop()
        Thread.Sleep(100)
        RefreshTimer_send_new.Stop()
        Thread.Sleep(100)
        ' Each entry is set to an empty string rather than removed, so the indexes of pidList stay
        ' valid.
        For x = 0 To pidList.Count - 1
            pidList(x) = ""
        Next
        active_cone = ""
        active_ec = ""
        active_sheave = ""
        active_latch = ""
        active_BMS = ""
        active_BMS2 = ""
        print_list.Clear()
        Stopbutton()
        System.Threading.Thread.Sleep(500)
        error_status = False
        Try
            sck_bririro.Send(buffer_error_off, 0, buffer_error_off.Length, SocketFlags.None)
        Catch ex As Exception
            Console.WriteLine(ex.Message & "Scanbutton() 2")
        End Try
        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Try to connect to BRIRIRO-700" & vbNewLine)
        ' A non-empty TxtBxGMEID means a network scan. An empty one runs Start_up_procedure
        ' instead.
        If TxtBxGMEID.Text <> "" Then
            Networkscan()
        Else
            Start_up_procedure()
        End If
    End Sub
    Private Sub Btn_gsn_start_Click(sender As Object, e As EventArgs)
        ' The start command depends on whether TxtBxGMEID contains the letter v, in either case:
        ' "ss_new" if it does, "ss" if not. After a 500 ms wait stop_active is cleared. Startup
        ' runs in every case.
        If Not ss_started Then
            If TxtBxGMEID.Text.ToLower.Contains("v") Then
                Dim Buffer_ss_new() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
                sck_bririro.Send(Buffer_ss_new, 0, Buffer_ss_new.Length, SocketFlags.None)
            Else
                Dim Buffer_ss() As Byte = System.Text.Encoding.Default.GetBytes("ss")
                sck_bririro.Send(Buffer_ss, 0, Buffer_ss.Length, SocketFlags.None)
            End If
            Thread.Sleep(500)
            stop_active = False
        End If
        Startup()
    End Sub
    Private Sub Btn_gsn_stop_Click(sender As Object, e As EventArgs)
        Try
            ' Sends Buffer_ns, waits 500 ms, then sends Buffer_ss and clears ss_started.
            ' Stopbutton runs even if a send fails.
            sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, SocketFlags.None)
            Thread.Sleep(500)
            sck_bririro.Send(Buffer_ss, 0, Buffer_ss.Length, SocketFlags.None)
            ss_started = False
        Catch ex As Exception
            MessageBox.Show(ex.Message & "line4386")
        End Try
        Stopbutton()
    End Sub
    Private Sub Cb_inv_CheckedChanged(sender As Object, e As EventArgs) Handles cb_inv.CheckedChanged
        ' inverted is -1 when the box is checked and 1 when it is not, and the choice is saved as
        ' "True" or "False" under invertion.
        inverted = IIf(cb_inv.Checked, -1, 1)
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If regKey Is Nothing Then
            regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        regKey.SetValue("invertion", IIf(cb_inv.Checked, "True", "False"))
        regKey.Close()
        ' The current depth label becomes the new encoder reference. Val reads the leading number,
        ' so "12.5 m" gives 12.5. relative_ec_new is set to the negated current_encoder_new.
        encoder_mem_new = Val(lb_depth.Text)
        relative_ec_new = -1 * current_encoder_new
    End Sub
    Private Sub UpdateTextBox(text As String)
        ' Can be called from the background install thread, so the new text is passed to the
        ' thread that owns BtnCreateNew.
        If Me.BtnCreateNew.InvokeRequired Then 'get from another thread
            Me.BtnCreateNew.Invoke(New UpdateTextBoxDelegate(AddressOf UpdateTextBox), New Object() {text})
        Else
            Me.BtnCreateNew.Text = text
        End If
    End Sub
    ''' <summary>
    ''' Runs when the virtual port install ends, and moves to the UI thread first. It uses
    ''' virtualcom_watch, which BtnCreateNew_Click restarted. If more than 60 s have passed, only a
    ''' timeout is reported.
    ''' </summary>
    Private Sub Updatecomport()
        If Me.InvokeRequired Then
            Me.Invoke(New update_comport(AddressOf Updatecomport))
        Else
            If virtualcom_watch.ElapsedMilliseconds > 60000 Then
                BtnCreateNew.Enabled = True
                Label8.Text = "Time out error"
                virtualcom_watch.Reset()
                virtualcom_watch.Stop()
            Else
                virtualcom_watch.Reset()
                virtualcom_watch.Stop()
                COMPortSelect.Items.Clear()
                COMPortSelect.Items.Add(BRIRIRO_700_vin)
                If Bririro500.IsOpen Then Bririro500.Close()
                Bririro500.PortName = BRIRIRO_700_vin
                ' Setting SelectedIndex raises COMPortSelect_SelectedIndexChanged, which with the
                ' port closed sets the port name and writes default_com as well.
                COMPortSelect.SelectedIndex = 0
                COMPortBaudrate.SelectedIndex = 0

                Dim regKey As RegistryKey
                regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                If regKey Is Nothing Then
                    regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
                End If
                regKey.SetValue("default_com", BRIRIRO_700_vin)
                regKey.Close()


                COMPortSelect.Enabled = False
                UpdateTextBox("Create new")
                ' Tells the user which of the two new ports, BRIRIRO_700_vout, to set in the other
                ' program. BRIRIRO_700_vin is the one this form uses.
                If BRIRIRO_700_vout <> "" Then
                    Label8.Text = "Set in CPTest software BRIRIRO500 port as " + BRIRIRO_700_vout
                End If
                BtnCreateNew.Text = "Create new"
                BtnCreateNew.Enabled = True
                COMPortSelect.Enabled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs on InstallVirtualComThread. It switches to the driver folder that matches the OS,
    ''' 64-bit or 32-bit. It first runs a silent uninstall and waits for setupc to exit, then
    ''' installs the port pair named by BRIRIRO_700_vin and BRIRIRO_700_vout.
    ''' </summary>
    Private Sub InstallVirtualCom()
        ChDir(Application.StartupPath & IIf(System.Environment.Is64BitOperatingSystem, "\com0com\x64\", "\com0com\i386\"))

        If Bririro500.IsOpen Then Bririro500.Close()

        Try
            Start("setupc.exe", "--silent uninstall")
            WaitWhileRunning("setupc")
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try


        ' KillThreads is checked between steps so the install can be cancelled before the new pair
        ' is installed.
        If Not KillThreads Then
            Start("setupc.exe", "install EmuOverrun=yes,EmuBR=yes,PortName=" & BRIRIRO_700_vin & " EmuOverrun=yes,EmuBR=yes,PortName=" & BRIRIRO_700_vout & " ")
            Dim comport_exist As Boolean

            ' The install process is not waited on. Instead, the SERIALCOMM device map is checked
            ' every 100 ms for a fixed device value. The loop ends when that value appears, when
            ' KillThreads is set, or when 60 s have passed on virtualcom_watch. Progress is shown
            ' on the button.
            Do
                Using serialcomm As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM", False)
                    comport_exist = serialcomm IsNot Nothing AndAlso CStr(serialcomm.GetValue("\Device\com0com20", "")) <> ""
                End Using
                UpdateTextBox(IIf(comport_exist, "Success", "Installing"))
                System.Threading.Thread.Sleep(100)
            Loop Until comport_exist Or KillThreads Or virtualcom_watch.ElapsedMilliseconds > 60000

            Updatecomport()
        End If
    End Sub
    ''' <summary>
    ''' Checks the process list every 100 ms and returns once no process with this name is running,
    ''' or at once when KillThreads is set. There is no time limit of its own.
    ''' </summary>
    Private Sub WaitWhileRunning(name As String)
        Dim exists As Boolean
        Do While True
            If KillThreads Then Exit Do
            exists = False

            ' Check for process.
            Dim processes As Process() = GetProcessesByName(name)

            For i As Integer = 0 To processes.Length - 1
                exists = True
                Exit For
            Next

            ' Pause until process has completed.
            Threading.Thread.Sleep(100)
            If Not exists Then
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Keeps only the characters that IsNumeric accepts, in their order. For example, "COM12" gives
    ''' "12", and text with no digits gives "".
    ''' </summary>
    Friend Function GetNumeric(value As String) As String
        Dim result As New StringBuilder()

        For i As Integer = 0 To value.Length - 1
            If IsNumeric(value(i)) Then
                result.Append(value(i))
            End If
        Next
        Return result.ToString()
    End Function
    ''' <summary>
    ''' Picks the names for a new virtual port pair and starts the install on a background thread.
    ''' The folder change comes first, so a missing driver folder ends in the catch and shows the
    ''' error in Label8.
    ''' </summary>
    Private Sub BtnCreateNew_Click(sender As Object, e As EventArgs) Handles BtnCreateNew.Click
        COMPortSelect.Items.Clear()
        Label8.Text = ""
        Try
            ChDir(Application.StartupPath & IIf(System.Environment.Is64BitOperatingSystem, "\com0com\x64\", "\com0com\i386\"))
            Dim ports() As String = SerialPort.GetPortNames()
            Dim port As String

            For Each port In ports
                COMPortSelect.Items.Add(port)
            Next
            COMPortSelect.Enabled = False
            If Bririro500.IsOpen Then Bririro500.Close()
            Dim conflict_com As New List(Of Integer)

            ' Only ports numbered 30 or lower are collected as taken numbers.
            For Each com_ In COMPortSelect.Items 'TO make sure there is new piece of COM port, which we can use
                Dim local_ As Double = Val(GetNumeric(com_))
                If local_ <= 30 Then
                    conflict_com.Add(Val(GetNumeric(com_)))
                End If
            Next

            ' The free numbers are 1 to 30 minus the taken ones. The new names follow the highest
            ' taken number. With COM1 and COM3 present, max_com is 3, so the pair is COM4 and
            ' COM5. With fewer than two free numbers the names are left as they were.
            Dim new_com_in_num As List(Of Integer) = Enumerable.Range(1, 30).ToList.Except(conflict_com).ToList

            If new_com_in_num.Count > 0 Then 'Here the com port is created
                Dim max_com As Integer = If(conflict_com.Count > 0, conflict_com.Max, 0)
                If new_com_in_num.Count >= 2 Then
                    BRIRIRO_700_vin = ("COM") & (max_com + 1).ToString
                    BRIRIRO_700_vout = ("COM") & (max_com + 2).ToString
                End If
            End If

            ' The install starts only when both names are set. virtualcom_watch is restarted here
            ' and is then read by the install loop and by Updatecomport.
            If BRIRIRO_700_vin <> "" And BRIRIRO_700_vout <> "" Then
                BtnCreateNew.Enabled = False
                virtualcom_watch.Restart()
                KillThreads = False
                InstallVirtualComThread = New Threading.Thread(AddressOf InstallVirtualCom)
                InstallVirtualComThread.Start()
            End If
        Catch ex As Exception
            Label8.Text = "Error: " + IIf(System.Environment.Is64BitOperatingSystem, "folder \com0com\x64\ not found, see COM configuration guide in the help tab", "folder \com0com\i386\ not found, see COM configuration guide in the help tab")
        End Try
    End Sub
    Private Sub TxtBoxStatusLog_TextChanged(sender As Object, e As EventArgs) Handles TxtBoxStatusLog.TextChanged
        ' Records each new status line in all_rec_raw while lc_is_found is not set. Stopbutton
        ' later writes these out through WriteLog.
        If Not lc_is_found Then
            Try
                If all_rec_raw.Count >= 1 Then
                    ' AppendText ends every line with a newline, so the last line is empty and the
                    ' second-to-last line is the new one. Inserting at Count - 1 puts it just
                    ' before the current last entry. For example, [A, B] with new C becomes [A, C,
                    ' B].
                    all_rec_raw.Insert(all_rec_raw.Count - 1, TxtBoxStatusLog.Lines(TxtBoxStatusLog.Lines.Count - 2) & vbNewLine)
                Else
                    all_rec_raw.Insert(0, TxtBoxStatusLog.Lines(TxtBoxStatusLog.Lines.Count - 2) & vbNewLine)
                End If
                ' Once the box holds 100 lines, the oldest line is removed. Assigning Lines
                ' replaces Text, so this handler is detached while it is assigned.
                If TxtBoxStatusLog.Lines.Count >= 100 Then
                    Dim temp As List(Of String) = TxtBoxStatusLog.Lines.ToList
                    temp.RemoveAt(0)
                    RemoveHandler TxtBoxStatusLog.TextChanged, AddressOf TxtBoxStatusLog_TextChanged
                    TxtBoxStatusLog.Lines = temp.ToArray()
                    AddHandler TxtBoxStatusLog.TextChanged, AddressOf TxtBoxStatusLog_TextChanged
                End If
                TxtBoxStatusLog.SelectionStart = TxtBoxStatusLog.Text.Length
                TxtBoxStatusLog.ScrollToCaret()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Console.WriteLine("TxtBoxStatusLog_TextChanged")
            End Try
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged_1(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Turning the simulation on or off clears all_rec_raw and sets sim_ps to "off". Starting
        ' it also resets sim_pulses to 0.
        sim_ps = "off"
        all_rec_raw.Clear()
        sim_started = IIf(CheckBox2.Checked, True, False)
        If sim_started Then
            sim_pulses = 0
        End If
    End Sub
    Private Sub BtnChangeIP_Click(sender As Object, e As EventArgs) Handles BtnChangeIP.Click
        ' The new address is saved as GMEIP only when it differs from IP. A connected socket is
        ' then disposed and lost_connection is set, so a rescan is needed. IP is updated and
        ' SubnetChecker runs in every case.
        If TxtBxBRIRIRO700IP.Text <> IP Then
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("GMEIP", TxtBxBRIRIRO700IP.Text)
            regKey.Close()
            Try
                If sck_bririro.Connected Then
                    keeplistening = False
                    sck_bririro.Dispose()
                    lost_connection = True
                End If
            Catch ex As Exception
                Console.WriteLine("Change ip error:")
                Console.WriteLine(ex.Message)
            End Try

        End If
        IP = TxtBxBRIRIRO700IP.Text
        SubnetChecker()
    End Sub
    Private Function Ext_temp(ByVal input As String) As String
        Dim temp As Double
        Try
            If Val(input) = 54768 Then
                temp = "-"
            Else
                ' Converts the raw reading with a linear formula. For example, input "32768" gives
                ' 175.72 × 0.5 − 46.85 = 41.01, returned as "41.01".
                temp = 175.72 * Val(input) / 65536 - 46.85
            End If
        Catch
            Console.WriteLine("temperature error")
        End Try
        Return Format(temp, "0.00")
    End Function
End Class
