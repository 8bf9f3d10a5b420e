' Drives the Advanced tab of the main form: it connects to the BRIRIRO-700 over TCP port 5001,
' sends it text commands, and sends get/set requests to the battery management system selected by
' active_BMS2. It also gates the calibration and write-cal-file modes behind a login, keeps a few
' options in the registry, and extracts embedded PDF guides. The handlers share form-level state.
' function_code is set around each request, active_stop must be true before the mode and bulk-read
' buttons act, and cal_pp_pw_control must be set before Passwordcontrol runs to choose which mode
' it turns on.
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System.Net
Imports GarvenoMemo
Imports SpreadsheetLight
Imports System.Management
Imports System.Threading
Imports System.Threading.Thread
Imports System.Text

Partial Class Mainform
    Inherits Form

    Private Sub BtnProcess_Click(sender As Object, e As EventArgs) Handles BtnProcess.Click
        ' Communication is stopped first, then the UI thread blocks for one second before the file
        ' dialog opens, giving the stop time to take effect.
        Stopbutton()
        Thread.Sleep(1000)
        OpenFileDialog1.Filter = "txt files (*.csv)|*.csv|All files (*.*)|*.*"

        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            ' Post_cal gets only the chosen path. Cancelling the dialog processes nothing.
            Post_cal(OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub BtnKillExcel_Click(sender As Object, e As EventArgs) Handles BtnKillExcel.Click
        ' Every running process with that name is ended at once, with no prompt and no chance to
        ' save open workbooks.
        For Each P As Process In System.Diagnostics.Process.GetProcessesByName("EXCEL")
            P.Kill()
        Next
    End Sub

    Private Sub Init_label()
        Empty_cb()
    End Sub

    ''' <summary>
    ''' Hides and empties every table in tbl_list, clears all the data and progress lists and both
    ''' BMS dictionaries, and puts active_bms_bar and active_pl back to 1 and both latches to False.
    ''' The display is then blank, as before a new scan.
    ''' </summary>
    Private Sub Empty_cb()
        Dim i As Int32
        For i = 0 To tbl_list.Count - 1
            tbl_list(i).Controls.Clear()
            tbl_list(i).ColumnStyles.Clear()
            tbl_list(i).RowStyles.Clear()
            tbl_list(i).Visible = False
        Next i
        For i = 0 To cb_all_new.Count - 1
            cb_all_new.Clear()
        Next i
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
        ' data_all_list is a list of lists of controls, so both levels are walked and only the
        ' child controls are cleared. The containers themselves stay in place.
        For i = 0 To data_all_list.Count - 1
            For j = 0 To data_all_list(i).Count - 1
                data_all_list(i)(j).Controls.Clear()
            Next j
        Next i
        active_pl = 1
        latch_1 = False
        latch_2 = False
        bms_dic.Clear()
        bms2_dic.Clear()
    End Sub

    Private Sub Passwordcontrol()
        ' The login prompt only appears when the stopwatch is not running or more than five
        ' minutes have elapsed. Otherwise the prompt is skipped and the chosen mode turned on.
        If (PasswordTimer.IsRunning And PasswordTimer.Elapsed.TotalMinutes <= 5) OrElse LoginForm.ShowDialog = DialogResult.OK Then


            ' Enable_cal_Click sets cal_pp_pw_control to True before calling, and
            ' BtnEnableEEPROM_Click leaves it False. That choice alone decides which of the two
            ' modes is switched on here.
            If cal_pp_pw_control Then
                cal_psensor = True
                Enable_cal.Enabled = False
                MessageBox.Show("Successfully enabled now click scan button")
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Calibration for 200 bar/kN pressure sensor is enabled" & vbNewLine)
            Else
                enable_write_cal = True
                BtnEnableEEPROM.Enabled = False
                MessageBox.Show("Successfully enabled, now click scan button")
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Write cal-file mode is enabled" & vbNewLine)
            End If
        Else
            ' A failed or cancelled login turns write-cal-file mode off. It leaves cal_psensor as
            ' it was.
            enable_write_cal = False
            cal_pp_pw_control = False
            Exit Sub
        End If
        ' The flag is cleared after every pass, so the next prompt defaults
        ' to write cal-file mode.
        cal_pp_pw_control = False
    End Sub


    ''' <summary>
    ''' Opens the TCP link to the BRIRIRO-700 at IP on port 5001 and starts the receive thread. It
    ''' then either asks the device for its id, when TxtBxGMEID is empty, or opens the serial port
    ''' and runs a network scan. The signal-quality timer is started at the end whether or not the
    ''' connection succeeded.
    ''' </summary>
    Private Sub Start_up_procedure()
        starttime = DateTime.Now
        Dim port As String = Convert.ToInt32("5001")
        Dim ServerAddr As IPAddress = IPAddress.Parse(IP)

        sck_bririro = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        Try

            ' The results of the first two pings are ignored. Only the third ping, with its longer
            ' 100 ms timeout, decides between connecting and reporting the device offline.
            My.Computer.Network.Ping(IP, 10)
            Sleep(10)

            My.Computer.Network.Ping(IP, 10) ' extra pings to disable firewall of BRIRIRO
            Sleep(10)
            If My.Computer.Network.Ping(IP, 100) Then
                sck_bririro.Connect(New IPEndPoint(ServerAddr, CInt(port)))
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 reachable" & vbNewLine)               'Write in debugging windows
                lost_connection = False
                Sleep(50)
                ' With no id known yet, the receiver is started before the "getid" request is
                ' sent, so the reply can be read from the socket.
                If TxtBxGMEID.Text = "" Then
                    keeplistening = True
                    sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                    sck_bririro_receive.Start()
                    Sleep(10)
                    Get_bririro700_id()                                            'Get BRIRIRO-id
                Else
                    sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                    sck_bririro_receive.Start()
                    keeplistening = True
                    ' A failure to open the serial port is only logged. Networkscan still runs.
                    If Not Bririro500.IsOpen Then
                        Try
                            Bririro500.Open()
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & COMPortSelect.Text & Space(1) & "Cannot be opened 1" & vbNewLine)
                        End Try
                    End If
                    Networkscan()

                End If
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 is offline" & vbNewLine)
                ' On either offline path the socket is disposed, listening is turned off and
                ' BtnScan is enabled again so the user can retry.
                sck_bririro.Dispose()
                keeplistening = False
                BtnScan.Enabled = True
            End If


        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 is offline (exception)" & vbNewLine)
            sck_bririro.Dispose()
            keeplistening = False
            BtnScan.Enabled = True
        End Try
        RefreshTimer_SignalQuality.Start()
    End Sub

    Private Sub BtnResetOrcaMode_Click(sender As Object, e As EventArgs)
        Dim key As RegistryKey
        ' The subkey is opened writable and created if it is missing. The three defaults are then
        ' written and read back into the text boxes, so the form shows what is now stored.
        key = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If key Is Nothing Then
            key = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        key.SetValue("orca_status", "disable")
        key.SetValue("orca_id", "")
        key.SetValue("lastrecord", "00000000")
        TxtBxOrcaMode.Text = key.GetValue("orca_status")
        TxtBxFlashRecordBefore.Text = key.GetValue("lastrecord")
        DigiRecorderID.Text = key.GetValue("orca_id")

        key.Close()
    End Sub
    Private Sub Get_bririro700_id()
        ' reply_hex is emptied and function_code set to 601 before the "getid" text goes out, so
        ' both already hold these values when a reply arrives.
        reply_hex = ""
        function_code = 601 'bijzondere gemeval
        Dim Str As String = "getid"
        Dim SendBuff() As Byte = Encoding.Default.GetBytes(Str)
        Try

            If sck_bririro.Connected = True Then
                sck_bririro.Send(SendBuff, 0, SendBuff.Length, SocketFlags.None)
            Else
                lost_connection = True
                If Not Error_form.error_form_active Then
                    Error_form.Show()
                Else
                    Error_form.Update_from()
                End If
            End If
        Catch ex As Exception
            lost_connection = True

        End Try
    End Sub

    Private Sub Check_printid(input As String)
        ready_to_process = False
        function_code = 8
        ' An empty selection or the placeholder text "nr." counts as no print selected.
        If input <> "" And input <> "nr." Then
            Dim Str As String = "eeprom_read|" & input
            Dim SendBuff() As Byte = Encoding.Default.GetBytes(Str)
            ' A timestamped "read from eeprom" line is passed to Bririro_receive_command before
            ' the actual "eeprom_read|<id>" request is sent on the socket.
            Bririro_receive_command(Encoding.Default.GetBytes("read from eeprom " & Date.UtcNow & vbNewLine))
            sck_bririro.Send(SendBuff, 0, SendBuff.Length, SocketFlags.None)
        Else
            MessageBox.Show("no print is selected")
        End If
    End Sub

    ''' <summary>
    ''' Standard CRC-16/MODBUS: the register starts at FFFF, and each byte from offset onward is
    ''' XORed in. Each of its 8 bits then shifts the register right, XORing with A001 whenever a 1
    ''' falls out. Example: the single byte 00 gives "40BF". The result is four uppercase hex
    ''' digits, high byte first.
    ''' </summary>
    Private Function CRC16(ByVal buffer As Byte(), Optional ByVal offset As UInt32 = 0) As String
        Dim len As UInt32 = buffer.Length
        Dim crc = 65535
        For pos As UInt32 = offset To len - 1
            crc = crc Xor (CInt(buffer(pos)))
            For i As UInt32 = 1 To 8
                Dim tmp = crc And 1
                crc = crc >> 1
                If tmp > 0 Then
                    crc = crc Xor Convert.ToInt32("A001", 16)
                End If
            Next i
        Next pos
        ' The mask keeps the result within 16 bits before it is formatted.
        crc = crc And 65535
        Return String.Format("{0:X4}", crc)
    End Function

    ''' <summary>
    ''' Same CRC as the byte overload, but it first parses the input as hex text, two characters per
    ''' byte. For example, "00" becomes one zero byte and also yields "40BF". Offset counts parsed
    ''' bytes, not characters.
    ''' </summary>
    Private Function CRC16(ByVal input As String, Optional ByVal offset As UInt32 = 0) As String
        Dim cmd_byte(input.Length / 2 - 1) As Byte
        For i = 0 To (input.Length / 2 - 1) Step 1
            cmd_byte(i) = Convert.ToByte(input.Substring(i * 2, 2), 16)
        Next i
        Dim len As UInt32 = cmd_byte.Length
        Dim crc = 65535
        For pos As UInt32 = offset To len - 1
            crc = crc Xor (CInt(cmd_byte(pos)))
            For i As UInt32 = 1 To 8
                Dim tmp = crc And 1
                crc = crc >> 1
                If tmp > 0 Then
                    crc = crc Xor Convert.ToInt32("A001", 16)
                End If
            Next i
        Next pos
        crc = crc And 65535
        Return String.Format("{0:X4}", crc)
    End Function

    Private Sub BtnEnableEEPROM_Click(sender As Object, e As EventArgs) Handles BtnEnableEEPROM.Click
        ' Mode changes are refused while communication is running, that is while active_stop is
        ' False.
        If Not active_stop Then
            MessageBox.Show("Stop communication first")
            Return
        End If
        Passwordcontrol()
    End Sub

    Private Sub BtnDisableEEPROM_Click(sender As Object, e As EventArgs) Handles BtnDisableEEPROM.Click
        ' Both mode buttons are enabled again here, even though only write-cal-file mode is turned
        ' off. Calibration mode stays as it is until Disable_Cal is clicked.
        enable_write_cal = False
        BtnEnableEEPROM.Enabled = True
        Enable_cal.Enabled = True
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Write cal-file mode is disabled" & vbNewLine)
    End Sub

    Private Sub Enable_cal_Click_1(sender As Object, e As EventArgs) Handles Enable_cal.Click
        If Not active_stop Then
            MessageBox.Show("Stop communication first")
            Return
        End If

        ' The flag must be set before Passwordcontrol runs, because that is how it chooses
        ' calibration mode over write-cal-file mode. Passwordcontrol clears the flag again
        ' afterwards.
        cal_pp_pw_control = True
        Passwordcontrol()
    End Sub

    Private Sub Disable_Cal_Click(sender As Object, e As EventArgs) Handles Disable_Cal.Click
        cal_psensor = False
        Enable_cal.Enabled = True
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Calibration for 200 bar/kN pressure sensor is disabled" & vbNewLine)
    End Sub

    Private Sub EngineeringCheck_CheckedChanged(sender As Object, e As EventArgs) Handles EngineeringCheck.CheckedChanged
        EngineeringRequired = EngineeringCheck.Checked
    End Sub

    Private Sub BtnGetCellResistance_Click(sender As Object, e As EventArgs) Handles BtnGetCellResistance.Click
        ' A value of 0 asks for a read, not a write. function_code is set to 901 only after the
        ' request has been sent.
        GetSetCellResistance(active_BMS2, 0)
        function_code = 901
    End Sub

    Private Sub BtnSetCellResistance_Click(sender As Object, e As EventArgs) Handles BtnSetCellResistance.Click
        ' The text box contents are passed unchecked. Any conversion or validation is left to
        ' GetSetCellResistance.
        GetSetCellResistance(active_BMS2, TxtCellResistance.Text)
    End Sub


    Private Sub BtnGetDesignCapacity_Click(sender As Object, e As EventArgs) Handles BtnGetDesignCapacity.Click
        GetSetDesignCapacity(active_BMS2, 0)
        function_code = 901
    End Sub

    Private Sub BtnSetDesignCapacity_Click(sender As Object, e As EventArgs) Handles BtnSetDesignCapacity.Click
        GetSetDesignCapacity(active_BMS2, TxtDesginCapacity.Text)
    End Sub

    Private Sub BtnGetAllBMSData_Click(sender As Object, e As EventArgs) Handles BtnGetAllBMSData.Click
        If Not active_stop Then
            MessageBox.Show("Stop communication first")
            Return
        End If
        ' Each read request is followed by setting function_code to 901 and a 75 ms pause. This
        ' spaces the sixteen requests apart on the UI thread, so the whole sequence blocks the
        ' form for about 1.2 seconds.
        GetRemainingCapacity(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetAbsoluteStateOfCharge(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetLoadCurrent(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetLoadVoltage(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetCellVoltageAndCurrent(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetTimeToEmpty(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetChargingStatus(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetCycleCount(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetBoardTemperature(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetBusVoltage(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetHardwareId(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        ' The set-style helpers are called with 0, or "0" for the charging current, which makes
        ' them read the current value.
        GetSetDesignCapacity(active_BMS2, 0)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetSetCellResistance(active_BMS2, 0)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetSetChargingCurrent(active_BMS2, "0")
        function_code = 901
        Threading.Thread.Sleep(75)

        GetBatterySupplyStatus(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        GetGeobusSupplyStatus(active_BMS2)
        function_code = 901
        Threading.Thread.Sleep(75)

        function_code = 901
    End Sub

    Private Sub ChckBx1A_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBx1A.CheckedChanged
        If ChckBx1A.Checked = True Then
            GetSetChargingCurrent(active_BMS2, 1)
            ' The two charging-current boxes act as one choice: checking one unchecks the other.
            ' The other box's handler then does nothing, because it only acts when its box becomes
            ' checked.
            ChckBx2A.Checked = False
        End If
    End Sub

    Private Sub ChckBx2A_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBx2A.CheckedChanged
        If ChckBx2A.Checked = True Then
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
    ''' This also runs when the box is changed from code, so setting Checked programmatically sends
    ''' the enable or disable request too.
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
        ' The geobus supply is switched with 1 or 0, whereas the battery supply above takes a
        ' Boolean.
        If ChckBxGeobusSupply.Checked = True Then
            EnableDisableGeobusSupply(active_BMS2, 1)
        Else
            EnableDisableGeobusSupply(active_BMS2, 0)
        End If
        function_code = 901
    End Sub

    Private Sub BtnQuickStart_Click(sender As Object, e As EventArgs) Handles BtnQuickStart.Click
        ' The embedded PDF is written to the current working directory, overwriting any file with
        ' that name. The Using block closes the stream before the file is opened with its default
        ' viewer.
        Dim QuickStart As Byte() = My.Resources.S86_203___GSN___Quick_start_guide
        Using RelayModule As New System.IO.FileStream("S86_203___GSN___Quick_start_guide.pdf", System.IO.FileMode.Create)
            RelayModule.Write(QuickStart, 0, QuickStart.Length)
        End Using
        System.Diagnostics.Process.Start("S86_203___GSN___Quick_start_guide.pdf")
    End Sub

    Private Sub WilliamCheck_CheckedChanged(sender As Object, e As EventArgs) Handles WilliamCheck.CheckedChanged
        WilliamOption = WilliamCheck.Checked
    End Sub

    Private Sub BtnComPort_Click(sender As Object, e As EventArgs) Handles BtnComPort.Click
        ' Same pattern as the quick-start guide: the resource is written to a file in the working
        ' directory, closed, and then opened by the shell.
        Dim BRIRIRO700ETH As Byte() = My.Resources.S86_200___GSN___Ethernet___virtual_COM_configuration___rev1_0
        Using RelayModule As New System.IO.FileStream("S86_200___GSN___Ethernet___virtual_COM_configuration___rev1_0.pdf", System.IO.FileMode.Create)
            RelayModule.Write(BRIRIRO700ETH, 0, BRIRIRO700ETH.Length)
        End Using
        System.Diagnostics.Process.Start("S86_200___GSN___Ethernet___virtual_COM_configuration___rev1_0.pdf")
    End Sub

    Private Sub ChcBoxCPTestAlarm_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxCPTestAlarm.CheckedChanged
        Dim key As RegistryKey
        ' The option is stored as the text "True" or "False" under RegSubKey, creating the subkey
        ' if needed. It is then mirrored into OptionCPTALARM for use at run time.
        key = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If key Is Nothing Then
            key = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        key.SetValue("CPTestAlarm", IIf(ChcBoxCPTestAlarm.Checked, "True", "False"))
        key.Close()
        OptionCPTALARM = ChcBoxCPTestAlarm.Checked
    End Sub

    Private Sub ChcBoxWatchdog_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxWatchdog.CheckedChanged
    End Sub
End Class
