' Runs the form's stop, scan and maintenance actions against the device reached through the socket
' sck_bririro. Scanbutton stops the update and send timers and clears the per-device id lists and
' print buffers. It then sends an error-off command and runs either Networkscan or
' Start_up_procedure. Most device actions send a pipe-separated ASCII command such as
' "get_cvc|id|01" over the same socket, usually after Stopbutton and after setting function_code.
' A virtual serial pair is installed on a background thread by running setupc.exe and polling the
' registry, after which Updatecomport marshals back to the UI thread to select and save the new
' port.
Imports Microsoft.Win32
Imports System.Timers
Imports System.Data
Imports System.IO.Ports
Imports System.Net.Sockets
Imports System.Security.AccessControl
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Data.OleDb
Imports SpreadsheetLight
Imports System.Text

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'Variables for printout (snelnapteken)

    'Variables for SS mode
    'byte commands for fast sending (send only once)

    'variables for new simulation mode

    'Virtual com

    ''' <summary>
    ''' Scan reels and connect modules, but not start simulation
    ''' </summary>
    Private Sub Scanbutton()
    
        'Disable button during processing
        ever_latched = False
        calibration_only = False
        BtnScan.Enabled = False
        'Stop sending and reset timers
        second_int = 0
        h_second_int = 0

        ' Tells the device to stop before the local timers are stopped; a send failure is only
        ' shown, so the reset carries on regardless.
        Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("stop_new")

        Try
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
        Catch ex As Exception
            MessageBox.Show(ex.Message & "line4333")
        End Try

        ' These sleeps run on the calling thread, so together with the later one they block it for
        ' about 1.2 s in total.
        System.Threading.Thread.Sleep(500)

        RefreshTimer_update_new.Stop()

        System.Threading.Thread.Sleep(100)

        RefreshTimer_send_new.Stop()

        System.Threading.Thread.Sleep(100)

        'Reset all variables
        For i = 0 To MaxNumberOfDevices - 1
            ' Every slot from 0 to MaxNumberOfDevices - 1 is cleared, so pidList_buffer must hold
            ' a non-null entry in each slot or Clear throws.
            pidList(i) = ""
            pidList_buffer(i).Clear()
        Next

        ' Empty strings mean no device of that kind is active; Sensor_list_cmd tests active_ec
        ' against empty before sending.
        active_cone = ""
        active_ec = ""
        active_sheave = ""
        active_latch = ""
        active_BMS = ""
        active_BMS2 = ""

        'printout variables reset
        print_list.Clear()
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

        '**********Switch TCP into timebased mode and reset all errors*********
        Stopbutton()

        ' Stopbutton runs first, so the error-off command goes out only after the mode switch and
        ' this pause.
        System.Threading.Thread.Sleep(500)

        error_status = False

        Try
            sck_bririro.Send(buffer_error_off, 0, buffer_error_off.Length, SocketFlags.None)
        Catch ex As Exception
            MessageBox.Show(ex.Message & "line4329")
        End Try

        '********************
        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Try to connect to BRIRIRO-700" & vbNewLine)

        '******check if masterID is known
        If TxtBxGMEID.Text <> "" Then
            Networkscan()
            Exit Sub
        End If

        Start_up_procedure()

    End Sub

    ''' <summary>
    ''' A start command is sent only while ss_started is False: an ID containing "v" in any case
    ''' gets "ss_new" and any other ID gets "ss", so "V2-17" gives "ss_new". Startup runs in both
    ''' cases.
    ''' </summary>
    Private Sub Btn_gsn_start_Click(sender As Object, e As EventArgs)

        If ss_started = False Then
            If TxtBxGMEID.Text.ToLower.Contains("v") Then
                Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("ss_new")
                sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            Else
                Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("ss")
                sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
            End If
            System.Threading.Thread.Sleep(500)
        End If

        Call Startup()
    End Sub

    ''' <summary>
    ''' Buffer_ns is sent, then Buffer_ss half a second later, and ss_started is cleared only if
    ''' both sends succeed; Stopbutton runs even when they fail.
    ''' </summary>
    Private Sub Btn_gsn_stop_Click(sender As Object, e As EventArgs)

        Try
            sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, SocketFlags.None)
            System.Threading.Thread.Sleep(500)
            sck_bririro.Send(Buffer_ss, 0, Buffer_ss.Length, SocketFlags.None)
            ss_started = False
        Catch ex As Exception
            MessageBox.Show(ex.Message & "line4386")
        End Try

        Call Stopbutton()

    End Sub

    'new simulation button
    Private Sub Cb_inv_CheckedChanged(sender As Object, e As EventArgs) Handles cb_inv.CheckedChanged

        ' inverted is a sign factor, -1 when checked and 1 otherwise, and is saved as the string
        ' "True" or "False" under the value name invertion.
        inverted = IIf(cb_inv.Checked = True, -1, 1)

        'save variable to registry
        Dim invertion_key As RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist, so it is created; the port and
        ' IP settings use the same open-or-create steps.
        invertion_key = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If invertion_key Is Nothing Then
            invertion_key = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        invertion_key.SetValue("invertion", IIf(cb_inv.Checked = True, "True", "False"))
        invertion_key.Close()

        ' Takes the shown depth as encoder_mem_new and sets relative_ec_new to the negated current
        ' encoder count, re-basing the encoder reference at the moment the sign changes.
        encoder_mem_new = Val(lb_depth.Text)
        relative_ec_new = -1 * current_encoder_new

    End Sub
    Delegate Sub UpdateTextBoxDelegate(ByVal [text] As String)
    ''' <summary>
    ''' Marshals a text change for BtnCreateNew onto the UI thread, because InstallVirtualCom calls
    ''' it from its background thread.
    ''' </summary>
    Private Sub UpdateTextBox(ByVal [text] As String)
        If BtnCreateNew.InvokeRequired Then
            BtnCreateNew.Invoke(
                (New UpdateTextBoxDelegate(AddressOf UpdateTextBox)),
                New Object() {[text]})
        Else
            BtnCreateNew.Text = [text]
        End If
    End Sub
    Delegate Sub update_comport()
    ''' <summary>
    ''' Called at the end of InstallVirtualCom on the worker thread, so it re-invokes itself on the
    ''' UI thread before touching controls. The stopwatch is reset on both paths. After 30 s it only
    ''' reports a time-out. Otherwise it makes BRIRIRO_700_vin the only listed port and saves it as
    ''' default_com.
    ''' </summary>
    Private Sub Updatecomport()
        If Me.InvokeRequired Then
            Me.Invoke(New update_comport(AddressOf Updatecomport))
        Else

            If virtualcom_watch.ElapsedMilliseconds > 30000 Then
                BtnCreateNew.Enabled = True
                Label8.Text = "Time out error"
                virtualcom_watch.Reset()
                virtualcom_watch.Stop()
                Exit Sub
            End If

            virtualcom_watch.Reset()
            virtualcom_watch.Stop()

            COMPortSelect.Items.Clear()
            COMPortSelect.Items.Add(BRIRIRO_700_vin)
            ' Bririro500 is closed before PortName is assigned, because SerialPort rejects a port
            ' name change while open.
            If Bririro500.IsOpen Then
                Bririro500.Close()
            End If
            Bririro500.PortName = BRIRIRO_700_vin
            COMPortSelect.SelectedIndex = 0
            COMPortBaudrate.SelectedIndex = 0

            Dim port_key As RegistryKey
            port_key = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If port_key Is Nothing Then
                port_key = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            port_key.SetValue("default_com", BRIRIRO_700_vin)
            port_key.Close()

            COMPortSelect.Enabled = False
            UpdateTextBox("Create new")
            If BRIRIRO_700_vout <> "" Then
                Label8.Text = "Set in CPTest software BRIRIRO500 port as " & BRIRIRO_700_vout
            End If
            BtnCreateNew.Text = "Create new"
            BtnCreateNew.Enabled = True
            COMPortSelect.Enabled = True
        End If
    End Sub
    Private Sub InstallVirtualCom()

        ' Chooses the x64 or i386 folder by OS bitness; ChDir makes it the working directory from
        ' which setupc.exe is then launched.
        ChDir(Application.StartupPath & IIf(Environment.Is64BitOperatingSystem = True, "\com0com\x64\", "\com0com\i386\"))

        If Bririro500.IsOpen Then
            Bririro500.Close()
        End If

        ' Existing pairs are removed first, and the code waits until no setupc process remains;
        ' any failure here is ignored.
        Try
            Process.Start("setupc.exe", "--silent uninstall")
            WaitWhileRunning("setupc")
        Catch ex As Exception
        End Try

        If KillThreads = True Then
            Exit Sub
        End If

        ' Installs one pair whose two port names are vin and vout. The loop then polls the
        ' SERIALCOMM map every 100 ms until the \Device\com0com20 entry has a value, KillThreads
        ' is set, or the 30 s stopwatch started in BtnCreateNew_Click runs out.
        Process.Start("setupc.exe", "install EmuOverrun=yes,EmuBR=yes,PortName=" & BRIRIRO_700_vin & " EmuOverrun=yes,EmuBR=yes,PortName=" & BRIRIRO_700_vout & " ")
        Dim a As Boolean
        Do
            Dim reg_Key As Microsoft.Win32.RegistryKey
            reg_Key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM", False)
            a = reg_Key IsNot Nothing AndAlso reg_Key.GetValue("\Device\com0com20", "") <> ""
            If reg_Key IsNot Nothing Then reg_Key.Close()
            UpdateTextBox(IIf(a = True, "Success", "Installing"))
            System.Threading.Thread.Sleep(100)
        Loop Until (a = True Or KillThreads = True Or virtualcom_watch.ElapsedMilliseconds > 30000)

        Updatecomport()

    End Sub
    ''' <summary>
    ''' Polls every 100 ms until no process with the given name remains or KillThreads is set.
    ''' </summary>
    Private Sub WaitWhileRunning(name As String)
        Dim returnValue As Boolean
        Do
            If KillThreads Then Exit Do
            returnValue = False

            Dim processes() As Process = Process.GetProcessesByName(name)
            For Each p As Process In processes
                returnValue = True
                Exit For
            Next
            Threading.Thread.Sleep(100)
        Loop While returnValue = True
    End Sub
    ''' <summary>
    ''' Keeps only the characters IsNumeric accepts, so "COM12" gives "12"; an input with no digits
    ''' gives an empty string.
    ''' </summary>
    Friend Function GetNumeric(ByVal value As String) As String
        Dim result As New StringBuilder()
        For i As Integer = 0 To value.Length() - 1
            If (IsNumeric(value(i))) Then
                result.Append(value(i))
            End If
        Next
        Return result.ToString()
    End Function
    ''' <summary>
    ''' Picks two port numbers just above the highest existing port numbered 30 or less, then starts
    ''' the installer thread.
    ''' </summary>
    Private Sub BtnCreateNew_Click(sender As Object, e As EventArgs) Handles BtnCreateNew.Click

        COMPortSelect.Items.Clear()
        Label8.Text = ""


        Try
            ChDir(Application.StartupPath & IIf(Environment.Is64BitOperatingSystem = True, "\com0com\x64\", "\com0com\i386\"))

            For Each port As String In SerialPort.GetPortNames
                COMPortSelect.Items.Add(port)
            Next

            COMPortSelect.Enabled = False

            If Bririro500.IsOpen Then
                Bririro500.Close()
            End If

            Dim mylist As List(Of Integer) = New List(Of Integer)

            For Each port In COMPortSelect.Items
                ' Val of an empty string is 0, so a port name without digits counts as port 0.
                If Val(GetNumeric(port)) <= 30 Then
                    mylist.Add(Val(GetNumeric(port)))
                End If
            Next

            ' Free numbers in 1 to 30. Existing COM1, COM3 and COM4 give mylist {1,3,4}, maxNumber
            ' 4 and the new pair COM5/COM6. With no ports, maxNumber stays 0 and the pair is
            ' COM1/COM2. The names come from maxNumber, so after COM30 they become COM31/COM32.
            Dim possible_ports As List(Of Integer) = Enumerable.Range(1, 30).ToList.Except(mylist).ToList()

            If possible_ports.Count > 0 Then
                'Attention a com port is found that needs to be free
                Dim maxNumber As Integer
                If mylist.Count > 0 Then
                    maxNumber = mylist.Max()
                End If

                If possible_ports.Count >= 2 Then
                    BRIRIRO_700_vin = "COM" & (maxNumber + 1).ToString
                    BRIRIRO_700_vout = "COM" & (maxNumber + 2).ToString
                End If
            End If

            ' If fewer than two numbers were free, both names keep their earlier values, and the
            ' thread starts only when neither is empty.
            If BRIRIRO_700_vin <> "" And BRIRIRO_700_vout <> "" Then
                BtnCreateNew.Enabled = False
                virtualcom_watch.Restart()
                ' KillThreads is cleared so the installer's loops are not cut short by a value
                ' left from an earlier run.
                KillThreads = False
                InstallVirtualComThread = New Thread(AddressOf InstallVirtualCom)
                InstallVirtualComThread.Start()
            End If

        Catch ex As Exception
            ' Any exception in this block is reported as the folder being missing, since ChDir is
            ' its first step.
            Label8.Text = "Error: " + IIf(Environment.Is64BitOperatingSystem = True, "folder \com0com\x64\ not found", "folder \com0com\i386\ not found")
        End Try

    End Sub
    ''' <summary>
    ''' While lc_is_found is False, copies the second-to-last log line, the last complete one when
    ''' each append ends in a newline, into all_rec_raw just before its last entry. Errors go only
    ''' to the console.
    ''' </summary>
    Private Sub TxtBoxStatusLog_TextChanged(sender As Object, e As EventArgs) Handles TxtBoxStatusLog.TextChanged
        If lc_is_found = False Then
            Try
                If all_rec_raw.Count >= 1 Then
                    all_rec_raw.Insert(all_rec_raw.Count - 1, TxtBoxStatusLog.Lines(TxtBoxStatusLog.Lines.Count - 2) + vbNewLine)
                Else
                    all_rec_raw.Insert(0, TxtBoxStatusLog.Lines(TxtBoxStatusLog.Lines.Count - 2) + vbNewLine)
                End If

                ' At 100 lines the oldest line is dropped. The handler is detached while Lines is
                ' reassigned so the assignment does not re-enter this method.
                If TxtBoxStatusLog.Lines.Count >= 100 Then
                    Dim lines As List(Of String) = TxtBoxStatusLog.Lines.ToList
                    lines.RemoveAt(0)
                    RemoveHandler TxtBoxStatusLog.TextChanged, AddressOf TxtBoxStatusLog_TextChanged
                    TxtBoxStatusLog.Lines = lines.ToArray
                    AddHandler TxtBoxStatusLog.TextChanged, AddressOf TxtBoxStatusLog_TextChanged
                End If

                ' Moving the caret to the end keeps the newest line in view.
                TxtBoxStatusLog.SelectionStart = TxtBoxStatusLog.Text.Length
                TxtBoxStatusLog.ScrollToCaret()
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Console.WriteLine("TxtBoxStatusLog_TextChanged")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Any toggle clears the recorded raw data and sets sim_ps to "off"; sim_pulses restarts from 0
    ''' only when simulation is switched on.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged_1(sender As Object, e As EventArgs)
        sim_ps = "off"
        all_rec_raw.Clear()
        sim_started = IIf(CheckBox2.Checked = True, True, False)
        If sim_started = True Then
            sim_pulses = 0
        End If
    End Sub

    ''' <summary>
    ''' A changed address is saved as GMEIP, and an open connection is disposed with listening
    ''' stopped and lost_connection set. IP and SubnetChecker are updated whether or not the address
    ''' changed.
    ''' </summary>
    Private Sub BtnChangeIP_Click(sender As Object, e As EventArgs) Handles BtnChangeIP.Click
        If TxtBxBRIRIRO700IP.Text <> IP Then
            '******Write new IP in registry********
            Dim IP_key As RegistryKey
            IP_key = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If IP_key Is Nothing Then
                IP_key = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            IP_key.SetValue("GMEIP", TxtBxBRIRIRO700IP.Text)
            IP_key.Close()

            '*******Close existing connection********
            Try
                If sck_bririro.Connected Then
                    keeplistening = False
                    sck_bririro.Dispose()
                    lost_connection = True
                End If
            Catch ex As Exception
                System.Console.WriteLine("Change ip error:")
                System.Console.WriteLine(ex.Message)
            End Try

        End If

        IP = TxtBxBRIRIRO700IP.Text
        SubnetChecker()

    End Sub

    ''' <summary>
    ''' Converts a raw reading as 175.72 × raw / 65536 − 46.85 with two decimals: raw 32768 gives
    ''' 87.86 − 46.85 = 41.01.
    ''' </summary>
    Private Function Ext_temp(input As String) As String
        Dim mytemp As Double
        Try
            If Val(input) = &HD5F0 Then
                mytemp = "-"
            Else
                mytemp = (175.72 * Val(input)) / 65536 - 46.85
            End If
        Catch
            System.Console.WriteLine("temperature error")
        End Try
        Return Format(mytemp, "0.00")
    End Function

    '****************************************************************Button for disabling BMS power****************************************************
    Private Sub Disable_BMS_load(sender As Object, e As EventArgs)
        ' After confirmation, the sender's Name is read with Val as an index into print_list, so a
        ' button named "2" targets print_list(2).
        If MessageBox.Show("Are sure to disable BMS load?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            Stopbutton()
            function_code = &H321
            Dim button_number As Double
            button_number = Val(sender.name)
            Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("disabled_load|" & print_list(button_number).ToString)
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
        End If
    End Sub

    ''' <summary>
    ''' Same as the disable handler, but sends "enabled_load" without asking for confirmation.
    ''' </summary>
    Private Sub Enable_BMS_load(sender As Object, e As EventArgs)
        Stopbutton()
        function_code = &H321
        Dim button_number As Double
        button_number = Val(sender.name)
        Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("enabled_load|" & print_list(button_number).ToString)
        sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Parses hex pairs into up to four bytes in string order and reads them with BitConverter in
    ''' machine byte order. On a little-endian PC "0000803F" gives 1.0. A bad digit or more than
    ''' eight characters returns NaN, and missing bytes stay zero.
    ''' </summary>
    Private Function ConvertHexToSingle(hexValue As String) As Single
        Try
            Dim i As Integer = 0
            Dim someByteArray As Byte() = New Byte(3) {}
            For j As Integer = 0 To hexValue.Length - 2 Step 2
                someByteArray(i) = Byte.Parse(hexValue.Substring(j, 2), Globalization.NumberStyles.HexNumber)
                i = i + 1
            Next
            Return BitConverter.ToSingle(someByteArray, 0)
        Catch
        End Try
        Return Single.NaN
    End Function
    ''' <summary>
    ''' Expands each hex digit to four bits, so "A3" gives "10100011"; on a bad digit the error is
    ''' shown and the bits built so far are returned.
    ''' </summary>
    Private Function Hex_2_binary(hexnr As String) As String
        Dim binary As String = ""
        Try
            For i = 0 To hexnr.Length - 1
                binary = binary + Convert.ToString((Convert.ToInt32(hexnr.Substring(i, 1), 16)), 2).PadLeft(4, "0"c)
            Next
        Catch ex As Exception
            System.Console.WriteLine("Hex2Binary error:")
            MessageBox.Show(ex.Message)
        End Try
        Return binary
    End Function

    ''' <summary>
    ''' Builds an add_sl frame from print_id, cmd, timeout as four hex digits, cycle as two, and
    ''' payload. frame_leng is the byte count at two hex characters per byte. For example, id "01",
    ''' cmd "A0", timeout 10 and cycle 5 give "01A0000A05" with length "0005".
    ''' </summary>
    Private Function Sensor_list_cmd(print_id As String, cmd As String, timeout As Int16, cycle As Int16, payload As String) As String
        Dim print_string As String = "add_sl|"
        Dim print_id_string As String = print_id
        Dim cmd_string As String = cmd
        Dim timeout_string As String = timeout.ToString("X4")
        Dim cycle_string As String = cycle.ToString("X2")
        Dim payload_string As String = payload

        'assign the correct zerolists to the offline_newprint variable
        offline_print_id = print_id
        ' Copies the zero list, digit flag and new-print entry for the matching print_list
        ' position into the offline fields. Positions 0, 1, 2, 4 and 5 use lists 1 to 5 and
        ' indexes 0 to 4, and any other position leaves these fields unchanged.
        For i = 0 To print_list.Count - 1
            If print_list(i) = print_id Then
                Select Case i
                    Case 0
                        offline_zero_list = zero_list_1
                        offline_isdigit = is_ang_dig(0)
                        offline_newprint = new_print(0)
                    Case 1
                        offline_zero_list = zero_list_2
                        offline_isdigit = is_ang_dig(1)
                        offline_newprint = new_print(1)
                    Case 2
                        offline_zero_list = zero_list_3
                        offline_isdigit = is_ang_dig(2)
                        offline_newprint = new_print(2)
                    Case 4
                        offline_zero_list = zero_list_4
                        offline_isdigit = is_ang_dig(3)
                        offline_newprint = new_print(3)
                    Case 5
                        offline_zero_list = zero_list_5
                        offline_isdigit = is_ang_dig(4)
                        offline_newprint = new_print(4)
                End Select
            End If
        Next

        Dim print_payload As String = print_id_string & cmd_string & timeout_string & cycle_string & payload_string
        Dim frame_leng As Integer = print_payload.Length \ 2

        ' The frame is sent only when a recorder id is active, but the built payload is returned
        ' either way.
        If active_ec <> "" Then
            Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes(print_string & active_ec & "|" & frame_leng.ToString("X4") & "|" & print_payload & "|" & print_id_string)
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
        Else
            MessageBox.Show("No digital recorder is found")
        End If

        Return print_payload
    End Function
    ''' <summary>
    ''' Makes id the active recorder, even when empty, and sends "set_sm|id|00" only for a non-empty
    ''' id.
    ''' </summary>
    Private Sub Restart_orca(id As String)
        function_code = 1008
        active_ec = id
        Dim print_string As String = "set_sm|"
        Dim print_state As String = "00"

        If id <> "" Then
            Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes(print_string & id & "|" & print_state)
            sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
        Else
            MessageBox.Show("No orcatool id is found")
        End If
    End Sub
    '********************************************BMS cell voltages***********************************************
    Private Sub Bms_cell_vc(sender As Object, e As EventArgs)
        ' Requests cell voltages of active_BMS for page 1; the "|0" prefix pads it to two digits,
        ' giving "get_cvc|<id>|01".
        Stopbutton()
        bms_cell_pl = 1
        function_code = 1101
        Dim msg As [Byte]() = System.Text.Encoding.Default.GetBytes("get_cvc|" & active_BMS & "|0" & bms_cell_pl.ToString)
        sck_bririro.Send(msg, 0, msg.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' After confirmation, asks BMS2 to set the supply opposite to its current UPSMode, so each
    ''' confirmed press flips the mode.
    ''' </summary>
    Private Sub Bms2UPSToggle(ByVal sender As Object, ByVal e As EventArgs)
        'Switches from Normal to UPS mode and UPS to Normal mode
        If MessageBox.Show("Do you want to toggle the current UPS mode? The current UPS mode is shown in the button.", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            Stopbutton()
            function_code = 901
            BMS2.EnableDisableBatterySupply(active_BMS2, Not BMS2.UPSMode)
        End If
    End Sub

    Private Sub Bms2_Standby(sender As Object, e As EventArgs)
        If MessageBox.Show("Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Hand) = Windows.Forms.DialogResult.Yes Then
            Stopbutton()
            function_code = 901
            BMS2.EnterStandbyMode(active_BMS2)
        End If
    End Sub

    ''' <summary>
    ''' This overload skips Stopbutton, enables supply on active_BMS2 and then waits 250 ms. The
    ''' string overload stops first and targets the address it is given.
    ''' </summary>
    Private Sub Bms2_enable()
        function_code = 901
        BMS2.EnableDisableBatterySupply(active_BMS2, True)
        System.Threading.Thread.Sleep(250)

    End Sub
    Private Sub Bms2_enable(BMS2Adress As String)
        Stopbutton()
        function_code = 901
        BMS2.EnableDisableBatterySupply(BMS2Adress, True)
    End Sub

End Class
