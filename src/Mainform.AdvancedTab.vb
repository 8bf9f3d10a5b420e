Imports Microsoft.Win32
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.IO.Ports
Imports System.Management
Imports System.Security.Cryptography
Imports GeomilMemo
Imports System.Windows.Forms.DataVisualization.Charting
Imports bms2


Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER. The reset and alarm handlers open it writable and
    ''' create it when it is missing.
    ''' </summary>
    Friend Const RegSubKey As String = "SOFTWARE\\Geomil Equipment\\BRIRIRO-Connect"
    Friend latch_1 As Boolean
    Friend latch_2 As Boolean

    ''' <summary>
    ''' Stops communication, then waits a second on the UI thread before showing the file dialog.
    ''' The chosen CSV path goes to Post_cal; cancelling the dialog means Post_cal is not called.
    ''' </summary>
    Private Sub BtnProcess_Click(sender As Object, e As EventArgs) Handles BtnProcess.Click
        Stopbutton()
        Thread.Sleep(1000)
        OpenFileDialog1.Filter = "txt files (*.csv)|*.csv|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Post_cal(OpenFileDialog1.FileName)
        End If

    End Sub

    ''' <summary>
    ''' Kills every running process named EXCEL, including ones the user opened separately, so
    ''' unsaved workbooks in them are lost.
    ''' </summary>
    Private Sub BtnKillExcel_Click(sender As Object, e As EventArgs) Handles BtnKillExcel.Click
        Dim pstart As Process() = Process.GetProcessesByName("EXCEL")
        Dim p As Process
        For Each p In pstart
            p.Kill()
        Next
    End Sub
    ''' <summary>
    ''' Only calls Empty_cb, so initialising the labels and clearing the previous scan are the same
    ''' operation.
    ''' </summary>
    Private Sub Init_label()

        Empty_cb()
    End Sub
    ''' <summary>
    ''' Returns the display to its pre-scan state. It hides and empties every table layout and drops
    ''' all generated label, check box and progress bar references. It also resets the bar and panel
    ''' counters to 1, clears both latches and empties the two BMS dictionaries, so callers can
    ''' rebuild the layout from scratch.
    ''' </summary>
    Private Sub Empty_cb()
        For i As Integer = 0 To tbl_list.Count - 1
            tbl_list(i).Controls.Clear()
            tbl_list(i).ColumnStyles.Clear()
            tbl_list(i).RowStyles.Clear()
            tbl_list(i).Visible = False
        Next
        For i As Integer = 0 To cb_all_new.Count - 1
            cb_all_new.Clear()
        Next
        prog_list.Clear()
        active_bms_bar = 1
        batter_perc_l.Clear()
        data_1_list.Clear()
        data_2_list.Clear()
        data_3_list.Clear()
        data_4_list.Clear()
        data_5_list.Clear()
        data_6_list.Clear()
        data_7_list.Clear()
        data_8_list.Clear()
        data_9_list.Clear()
        data_10_list.Clear()
        data_11_list.Clear()
        data_12_list.Clear()
        data_13_list.Clear()
        data_14_list.Clear()
        data_15_list.Clear()
        data_16_list.Clear()

        ld_list.Clear()

        ' Removes the child controls hosted inside each label of data_all_list; the outer list and
        ' its label lists are kept.
        For i As Integer = 0 To data_all_list.Count - 1
            For n As Integer = 0 To data_all_list(i).Count - 1
                data_all_list(i)(n).Controls.Clear()
            Next
        Next
        active_pl = 1
        latch_1 = False
        latch_2 = False

        bms_dic.Clear()
        bms2_dic.Clear()
    End Sub

    ''' <summary>
    ''' Asks for a login unless the stopwatch shows a recent one. A rejected login clears
    ''' enable_write_cal and cal_pp_pw_control and returns. An accepted login turns on
    ''' one mode and disables only that mode's Enable button, so the other mode can still be
    ''' enabled. When the dialog is skipped, the chosen mode is turned on as after a login.
    ''' </summary>
    Private Sub Passwordcontrol()
        If Not PasswordTimer.IsRunning Or PasswordTimer.Elapsed.TotalMinutes > 5 Then

            If LoginForm.ShowDialog <> DialogResult.OK Then
                enable_write_cal = False
                cal_pp_pw_control = False
                Exit Sub
            End If
        End If
        If cal_pp_pw_control Then
            cal_psensor = True
            Enable_cal.Enabled = False
            MessageBox.Show("Successfully enabled now click scan button")
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Calibration for 200 bar/kN pressure sensor is enabled" & vbCrLf)
        Else
            enable_write_cal = True
            BtnEnableEEPROM.Enabled = False
            MessageBox.Show("Successfully enabled, now click scan button")
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Write cal-file mode is enabled" & vbCrLf)

        End If
        ' Cleared here so that a later BtnEnableEEPROM click, which does not set the flag, is
        ' treated as a cal-file request.
        cal_pp_pw_control = False
    End Sub

    Private starttime As DateTime
    ''' <summary>
    ''' Connects over TCP and then either asks the device for its ID or, when TxtBxGMEID already
    ''' holds one, opens the serial port and runs Networkscan. Every path, failure included, ends by
    ''' starting the signal quality timer.
    ''' </summary>
    Private Sub Start_up_procedure()
        starttime = DateTime.Now

        Dim port_str_bririro = "5001"
        Dim port_int_bririro As Integer = Convert.ToInt32(port_str_bririro)
        Dim bririro_ip As IPAddress = IPAddress.Parse(IP)

        sck_bririro = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' The first two pings use 10 ms timeouts and their results are ignored. Only the third,
        ' with a 100 ms timeout, decides whether the connect is attempted.
        Try
            My.Computer.Network.Ping(IP, 10)
            Thread.Sleep(10)
            My.Computer.Network.Ping(IP, 10)
            Thread.Sleep(10)
            If My.Computer.Network.Ping(IP, 100) Then
                ' Connect blocks the UI thread until it succeeds or fails. A refused or timed-out
                ' connect lands in the Catch and is reported as offline.
                sck_bririro.Connect(New IPEndPoint(bririro_ip, port_int_bririro))
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 reachable" & vbCrLf)
                lost_connection = False

                Thread.Sleep(50)
                ' With no ID shown, the receiver is started before getid is sent, so the reply has
                ' a listener; the 10 ms pause gives the thread time to start.
                If TxtBxGMEID.Text = "" Then
                    keeplistening = True
                    sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                    sck_bririro_receive.Start()
                    Thread.Sleep(10)
                    Get_bririro700_id()
                Else
                    sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                    sck_bririro_receive.Start()
                    keeplistening = True
                    ' A serial port that fails to open is only logged, and Networkscan still runs.
                    If Not Bririro500.IsOpen Then
                        Try
                            Bririro500.Open()
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & COMPortSelect.Text & Space(1) & "Cannot be opened 1" & vbCrLf)
                        End Try
                    End If
                    Networkscan()
                End If
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 is offline" & vbCrLf)
                ' The socket is disposed on both failure paths. A retry through BtnScan,
                ' re-enabled here, works because Start_up_procedure creates a new socket on every
                ' call.
                sck_bririro.Dispose()
                keeplistening = False
                BtnScan.Enabled = True
            End If

        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 is offline (exception)" & vbCrLf)
            sck_bririro.Dispose()
            keeplistening = False
            BtnScan.Enabled = True
        End Try
        RefreshTimer_SignalQuality.Start()
    End Sub

    ''' <summary>
    ''' Writes the default orca_status, orca_id and lastrecord values, then reads them back into the
    ''' three text boxes so that the form shows what the registry now holds.
    ''' </summary>
    Private Sub BtnResetOrcaMode_Click(sender As Object, e As EventArgs) Handles BtnResetOrcaMode.Click
        Dim wm_reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If wm_reg Is Nothing Then
            wm_reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        wm_reg.SetValue("orca_status", "disable")
        wm_reg.SetValue("orca_id", "")
        wm_reg.SetValue("lastrecord", "00000000")
        TxtBxOrcaMode.Text = wm_reg.GetValue("orca_status")
        ' PadLeft keeps the record number eight digits wide; for example, a stored "42" shows as
        ' "00000042".
        TxtBxFlashRecordBefore.Text = wm_reg.GetValue("lastrecord").PadLeft(8, "0")
        DigiRecorderID.Text = wm_reg.GetValue("orca_id")
        wm_reg.Close()
    End Sub

    ''' <summary>
    ''' Sends the request getid over the socket, encoded with Encoding.Default. Before the send,
    ''' function_code is set to 601 and reply_hex is cleared. A disconnected socket marks
    ''' lost_connection and reports the loss without sending.
    ''' </summary>
    Private Sub Get_bririro700_id()
        reply_hex = ""
        function_code = 601
        Dim Messagestatus As Byte() = Encoding.Default.GetBytes("getid")

        Try
            If sck_bririro.Connected = True Then

                sck_bririro.Send(Messagestatus, 0, Messagestatus.Length, SocketFlags.None)

            Else
                ' The integer 1 converts to True.
                lost_connection = 1
                ' The first time, the loss is shown either as the warning label or as the error
                ' form, depending on the WarningAsStaus setting. While the error form is already
                ' active, it is updated instead of being opened again.
                If Not Error_form.error_form_active Then
                    If My.Settings.WarningAsStaus Then
                        WarningLabel()
                    Else
                        Error_form.Show()
                    End If
                Else
                    If My.Settings.WarningAsStaus Then
                        WarningLabelUpdate()
                    Else
                        Error_form.Update_from()
                    End If
                End If

            End If
        Catch ex As Exception
            ' A Send exception only marks lost_connection; nothing is shown here.
            lost_connection = True

        End Try
    End Sub

    ''' <summary>
    ''' Requests an EEPROM read for the given print identifier. It logs a timestamped line through
    ''' Bririro_receive_command, then sends "eeprom_read|" followed by the identifier. An empty
    ''' input or "nr." sends nothing and shows a message instead. function_code becomes 8 and
    ''' ready_to_process becomes False even when nothing is sent.
    ''' </summary>
    Private Sub Check_printid(input As String)
        ready_to_process = False
        function_code = 8
        If input <> "" And input <> "nr." Then
            Dim eeprom_ids_code As Byte() = Encoding.Default.GetBytes("eeprom_read|" + input)
            Bririro_receive_command(Encoding.Default.GetBytes("read from eeprom " + CStr(Date.UtcNow) + vbCrLf))
            sck_bririro.Send(eeprom_ids_code, 0, eeprom_ids_code.Length, SocketFlags.None)
        Else

            MessageBox.Show("no print is selected")
        End If
    End Sub


    ''' <summary>
    ''' CRC-16 over buffer from offset to the end, processed least significant bit first with
    ''' initial value FFFF and polynomial A001, the Modbus RTU variant. It returns four upper-case
    ''' hex digits. For a single zero byte the register goes FFFF, DFFE, 6FFF, 97FE, 4BFF, 85FE,
    ''' 42FF, 817E, 40BF, giving "40BF".
    ''' </summary>
    Private Function CRC16(buffer() As Byte, Optional offset As UInt32 = 0) As String
        Dim num As UInt32 = CType(buffer.Length, UInt32)

        Dim crc As UInt16 = &HFFFF
        Dim i As UInt32

        For i = offset To num - 1
            crc = CType(crc Xor buffer(i), UInt16)

            Dim n As UInt32
            For n = 1 To 8
                Dim lsb As UInt16 = CType(crc And &H1, UInt16)
                crc = CType(crc >> 1, UInt16)

                If lsb > 0 Then
                    crc = CType(crc Xor &HA001, UInt16)
                End If
            Next
        Next
        crc = CType(crc And &HFFFF, UInt16)
        Return String.Format("{0:X4}", crc)
    End Function

    ''' <summary>
    ''' Same CRC as the byte overload, but it first parses input as pairs of hex digits; for
    ''' example, "0100" becomes bytes 01 00, and input "00" returns "40BF". The offset counts bytes,
    ''' not characters.
    ''' </summary>
    Private Function CRC16(input As String, Optional offset As UInt32 = 0) As String
        Dim buffer(input.Length / 2 - 1) As Byte
        For j As Double = 0 To input.Length / 2 - 1
            buffer(j) = Convert.ToByte(input.Substring(j * 2, 2), 16)
        Next
        Dim num As UInt32 = CType(buffer.Length, UInt32)

        Dim crc As UInt16 = &HFFFF
        Dim i As UInt32

        For i = offset To num - 1
            crc = CType(crc Xor buffer(i), UInt16)

            Dim n As UInt32
            For n = 1 To 8
                Dim lsb As UInt16 = CType(crc And &H1, UInt16)
                crc = CType(crc >> 1, UInt16)

                If lsb > 0 Then
                    crc = CType(crc Xor &HA001, UInt16)
                End If
            Next
        Next
        crc = CType(crc And &HFFFF, UInt16)
        Return String.Format("{0:X4}", crc)
    End Function

    ''' <summary>
    ''' Requires communication to be stopped. The login itself happens in Passwordcontrol, which
    ''' enables cal-file writing because cal_pp_pw_control is False here.
    ''' </summary>
    Private Sub BtnEnableEEPROM_Click(sender As Object, e As EventArgs) Handles BtnEnableEEPROM.Click

        If active_stop = False Then
            MessageBox.Show("Stop communication first")
            Exit Sub
        End If

        Passwordcontrol()
    End Sub

    ''' <summary>
    ''' Re-enables both Enable buttons, because an accepted login in either mode disables its own
    ''' button.
    ''' </summary>
    Private Sub BtnDisableEEPROM_Click(sender As Object, e As EventArgs) Handles BtnDisableEEPROM.Click
        enable_write_cal = False
        BtnEnableEEPROM.Enabled = True
        Enable_cal.Enabled = True
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Write cal-file mode is disabled" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Setting cal_pp_pw_control before Passwordcontrol makes an accepted login enable pressure
    ''' sensor calibration instead of cal-file writing.
    ''' </summary>
    Private Sub Enable_cal_Click_1(sender As Object, e As EventArgs) Handles Enable_cal.Click

        If active_stop = False Then
            MessageBox.Show("Stop communication first")
            Exit Sub
        End If

        cal_pp_pw_control = True
        Passwordcontrol()
    End Sub

    ''' <summary>
    ''' Only Enable_cal is re-enabled here; the cal-file mode and its button are left unchanged.
    ''' </summary>
    Private Sub Disable_Cal_Click(sender As Object, e As EventArgs) Handles Disable_Cal.Click
        cal_psensor = False
        Enable_cal.Enabled = True
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Calibration for 200 bar/kN pressure sensor is disabled" & vbCrLf)
    End Sub

    Private Sub EngineeringCheck_CheckedChanged(sender As Object, e As EventArgs) Handles EngineeringCheck.CheckedChanged
        EngineeringRequired = EngineeringCheck.Checked
    End Sub

    ''' <summary>
    ''' The Get handlers pass 0 where the Set handlers pass the text box value. function_code is set
    ''' to 901 after the Get call returns.
    ''' </summary>
    Private Sub BtnGetCellResistance_Click(sender As Object, e As EventArgs) Handles BtnGetCellResistance.Click
        GetSetCellResistance(active_BMS2, 0)
        function_code = 901
    End Sub
    Private Sub BtnSetCellResistance_Click(sender As Object, e As EventArgs) Handles BtnSetCellResistance.Click
        GetSetCellResistance(active_BMS2, TxtCellResistance.Text)
    End Sub

    Private Sub BtnGetDesignCapacity_Click(sender As Object, e As EventArgs) Handles BtnGetDesignCapacity.Click
        GetSetDesignCapacity(active_BMS2, 0)
        function_code = 901
    End Sub
    Private Sub BtnSetDesignCapacity_Click(sender As Object, e As EventArgs) Handles BtnSetDesignCapacity.Click
        GetSetDesignCapacity(active_BMS2, TxtDesginCapacity.Text)
    End Sub

    ''' <summary>
    ''' Sends sixteen read requests to the active BMS. After each it sets function_code to 901 and
    ''' sleeps 75 ms, so the form is blocked for about 16 × 75 = 1200 ms. The Get/Set calls pass 0,
    ''' and "0" for charging current, as the single-value Get buttons do.
    ''' </summary>
    Private Sub BtnGetAllBMSData_Click(sender As Object, e As EventArgs) Handles BtnGetAllBMSData.Click
        If active_stop = False Then
            MessageBox.Show("Stop communication first")
            Exit Sub
        End If
        GetRemainingCapacity(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetAbsoluteStateOfCharge(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetLoadCurrent(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetLoadVoltage(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetCellVoltageAndCurrent(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetTimeToEmpty(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetChargingStatus(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetCycleCount(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetBoardTemperature(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetBusVoltage(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetHardwareId(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetSetDesignCapacity(active_BMS2, 0)
        function_code = 901
        Thread.Sleep(75)
        GetSetCellResistance(active_BMS2, 0)
        function_code = 901
        Thread.Sleep(75)
        GetSetChargingCurrent(active_BMS2, "0")
        function_code = 901
        Thread.Sleep(75)
        GetBatterySupplyStatus(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        GetGeobusSupplyStatus(active_BMS2)
        function_code = 901
        Thread.Sleep(75)
        function_code = 901
    End Sub
    ''' <summary>
    ''' The two current options exclude each other: checking one sends its value and unchecks the
    ''' other. That uncheck raises the other handler, which sends nothing because its box is now
    ''' clear. Clearing a box by hand also sends nothing.
    ''' </summary>
    Private Sub ChckBx1A_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBx1A.CheckedChanged
        If ChckBx1A.Checked Then
            GetSetChargingCurrent(active_BMS2, 1)
            ChckBx2A.Checked = False
        End If
    End Sub

    Private Sub ChckBx2A_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBx2A.CheckedChanged
        If ChckBx2A.Checked Then
            GetSetChargingCurrent(active_BMS2, 2)
            ChckBx1A.Checked = False
        End If

    End Sub

    Private Sub BtnEnterStandby_Click(sender As Object, e As EventArgs) Handles BtnEnterStandby.Click
        EnterStandbyMode(active_BMS2)
    End Sub

    Private Sub BtnClearEFuse_Click(sender As Object, e As EventArgs) Handles BtnClearEFuse.Click
        ClearEFuse(active_BMS2)
    End Sub

    ''' <summary>
    ''' Both checking and clearing send a request, including changes made to Checked from code.
    ''' </summary>
    Private Sub ChckBxBatterySupply_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBxBatterySupply.CheckedChanged
        If ChckBxBatterySupply.Checked = True Then
            EnableDisableBatterySupply(active_BMS2, True)
        Else
            EnableDisableBatterySupply(active_BMS2, False)
        End If
        function_code = 901
    End Sub

    Private Sub ChckBxGeobusSupply_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBxGeobusSupply.CheckedChanged
        If ChckBxGeobusSupply.Checked = True Then
            EnableDisableGeobusSupply(active_BMS2, 1)
        Else
            EnableDisableGeobusSupply(active_BMS2, 0)
        End If

        function_code = 901
    End Sub

    ''' <summary>
    ''' Writes the embedded quick start PDF into a Manuals folder relative to the current working
    ''' directory, then opens it with the default handler for PDF files. A write error is shown, but
    ''' the file is still opened.
    ''' </summary>
    Private Sub BtnQuickStart_Click(sender As Object, e As EventArgs) Handles BtnQuickStart.Click
        Dim pdfRes As Byte() = My.Resources.S86_203___GSN___Quick_start_guide

        If Not My.Computer.FileSystem.DirectoryExists("Manuals") Then
            My.Computer.FileSystem.CreateDirectory("Manuals")
        End If
        ' FileMode.Create truncates an existing file, so the copy always matches the embedded
        ' resource.
        Using stream As New FileStream("Manuals/S86-203 - GSN - Quick start guide.pdf", FileMode.Create)
            Try
                stream.Write(pdfRes, 0, pdfRes.Length)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
        System.Diagnostics.Process.Start("Manuals\S86-203 - GSN - Quick start guide.pdf")
    End Sub

    Private Sub WilliamCheck_CheckedChanged(sender As Object, e As EventArgs) Handles WilliamCheck.CheckedChanged
        WilliamOption = WilliamCheck.Checked
    End Sub

    ''' <summary>
    ''' Same extract-and-open steps as BtnQuickStart_Click, for the Ethernet and virtual COM
    ''' configuration guide.
    ''' </summary>
    Private Sub BtnComPort_Click(sender As Object, e As EventArgs) Handles BtnComPort.Click
        Dim pdfRes As Byte() = My.Resources.S86_200___GSN___Ethernet___virtual_COM_configuration___rev1_0
        If Not My.Computer.FileSystem.DirectoryExists("Manuals") Then
            My.Computer.FileSystem.CreateDirectory("Manuals")
        End If
        Using stream As New FileStream("Manuals/S86-200 - GSN - Ethernet + virtual COM configuration - rev1.0.pdf", FileMode.Create)
            Try
                stream.Write(pdfRes, 0, pdfRes.Length)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Using
        System.Diagnostics.Process.Start("Manuals\S86-200 - GSN - Ethernet + virtual COM configuration - rev1.0.pdf")

    End Sub

    ''' <summary>
    ''' Stores the check state as the string "True" or "False" under RegSubKey, creating the key
    ''' when it is absent, and copies it into OptionCPTALARM.
    ''' </summary>
    Private Sub ChcBoxCPTestAlarm_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxCPTestAlarm.CheckedChanged
        Dim orca_reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegSubKey, True)

        If orca_reg Is Nothing Then
            orca_reg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If

        orca_reg.SetValue("CPTestAlarm", IIf(ChcBoxCPTestAlarm.Checked, "True", "False"))
        orca_reg.Close()
        OptionCPTALARM = ChcBoxCPTestAlarm.Checked
    End Sub

    Private Sub ChcBoxWatchdog_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxWatchdog.CheckedChanged
    End Sub

End Class
