''' <summary>
''' Builds pipe-separated ANSI text requests for the BMS named by active_BMS and sends them over
''' Mainform.sck_bririro without waiting for an answer. ProcessPrintInput later decodes each hex
''' reply by its op code and writes the result into Mainform controls. Most senders fill in a text
''' field or checkbox only when the matching reply arrives. UPSMode is shared between
''' EnableDisableBatterySupply, which sets it before sending, and the op code 3A reply handler,
''' which may confirm it, overwrite it or flip it back; the UPSMode button text is then drawn from
''' it.
''' </summary>
Class BMS2
    ''' <summary>
    ''' Holds the battery-supply state the program currently believes in. It is written in two
    ''' places: before a request is sent and again when the device replies.
    ''' </summary>
    Friend Shared UPSMode As Boolean = False

    ''' <summary>
    ''' Each request is ANSI text "command|active_BMS[|argument]" sent over Mainform.sck_bririro.
    ''' Nothing waits for a reply here; ProcessPrintInput decodes replies as they arrive.
    ''' </summary>
    Friend Shared Sub GetRemainingCapacity(active_BMS As String)
        ' Encoding.Default is the system ANSI code page, so a BMS name made of plain ASCII maps
        ' one character to one byte.
        Dim read_remaining_capacity_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_rc|" + active_BMS)
        Mainform.sck_bririro.Send(read_remaining_capacity_buffer, 0, read_remaining_capacity_buffer.Length, System.Net.Sockets.SocketFlags.None)
        ' Sending a capacity poll also resets the standby button caption. A caption such as
        ' "Standby failed", set by an op code 42 reply, only lasts until the next call here.
        Mainform.BtnEnterStandby.Text = "Enter standby"
    End Sub

    Friend Shared Sub GetCellVoltageAndCurrent(active_BMS As String)
        ' Unlike the other read requests, this one carries a fixed "|01" argument after the BMS
        ' name.
        Dim read_cell_voltage_current_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_cvc|" + active_BMS + "|01")
        Mainform.sck_bririro.Send(read_cell_voltage_current_buffer, 0, read_cell_voltage_current_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetFullChargeCapacity(active_BMS As String)
        Dim read_full_charge_capacity_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_fcr|" + active_BMS)
        Mainform.sck_bririro.Send(read_full_charge_capacity_buffer, 0, read_full_charge_capacity_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetAbsoluteStateOfCharge(active_BMS As String)
        Dim read_absolute_state_of_charge_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_asoc|" + active_BMS)
        Mainform.sck_bririro.Send(read_absolute_state_of_charge_buffer, 0, read_absolute_state_of_charge_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetLoadCurrent(active_BMS As String)
        Dim read_load_current_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_lc|" + active_BMS)
        Mainform.sck_bririro.Send(read_load_current_buffer, 0, read_load_current_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetLoadVoltage(active_BMS As String)
        Dim read_load_voltage_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_lv|" + active_BMS)
        Mainform.sck_bririro.Send(read_load_voltage_buffer, 0, read_load_voltage_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetTimeToEmpty(active_BMS As String)
        Dim read_time_to_empty_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_tte|" + active_BMS)
        Mainform.sck_bririro.Send(read_time_to_empty_buffer, 0, read_time_to_empty_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetChargingStatus(active_BMS As String)
        ' The command word here is "current_status", not a get_ prefixed name. Its reply is
        ' decoded under op code 30.
        Dim read_charge_status_buffer As Byte() = System.Text.Encoding.Default.GetBytes("current_status|" + active_BMS)
        Mainform.sck_bririro.Send(read_charge_status_buffer, 0, read_charge_status_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetChargeInformation(active_BMS As String)
        Dim get_charge_information_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_ci|" + active_BMS)
        Mainform.sck_bririro.Send(get_charge_information_buffer, 0, get_charge_information_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetCycleCount(active_BMS As String)
        Dim get_charge_cycle_count_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_cycle_count|" + active_BMS)
        Mainform.sck_bririro.Send(get_charge_cycle_count_buffer, 0, get_charge_cycle_count_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetLifetimeData(active_BMS As String)
        Dim read_lifetime_data_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_lifetime_data|" + active_BMS)
        Mainform.sck_bririro.Send(read_lifetime_data_buffer, 0, read_lifetime_data_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetSetCellResistance(active_BMS As String, resistance As Integer)
        Dim set_cell_resistance_buffer = System.Text.Encoding.Default.GetBytes("")
        ' A zero value is sent as the single character "0", without padding.
        If resistance = 0 Then
            set_cell_resistance_buffer = System.Text.Encoding.Default.GetBytes("get_set_cell_resistance|" + active_BMS + "|0")
        Else
            ' Any other value is sent as uppercase hex padded to at least four digits. For
            ' example, 300 gives "12C" and then "012C". PadLeft never truncates, so a negative
            ' value such as -1 goes out as eight digits, "FFFFFFFF".
            set_cell_resistance_buffer = System.Text.Encoding.Default.GetBytes("get_set_cell_resistance|" + active_BMS + "|" + Hex(resistance).PadLeft(4, "0"))
        End If
        Mainform.sck_bririro.Send(set_cell_resistance_buffer, 0, set_cell_resistance_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetSetDesignCapacity(active_BMS As String, capacity As Integer)
        Dim set_design_capacity_buffer = System.Text.Encoding.Default.GetBytes("")
        If capacity = 0 Then
            set_design_capacity_buffer = System.Text.Encoding.Default.GetBytes("get_set_design_capacity|" + active_BMS + "|0")
        Else
            ' Uses the same encoding as the cell resistance request: 2000 becomes "7D0", which is
            ' padded to "07D0".
            set_design_capacity_buffer = System.Text.Encoding.Default.GetBytes("get_set_design_capacity|" + active_BMS + "|" + Hex(capacity).PadLeft(4, "0"))
        End If
        Mainform.sck_bririro.Send(set_design_capacity_buffer, 0, set_design_capacity_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub EnableDisableBatterySupply(active_BMS As String, enable_disable As Boolean)
        ' UPSMode is set before any reply comes back. If the device answers with "15" under op
        ' code 3A, ProcessPrintInput flips it back.
        UPSMode = enable_disable
        Dim power_supply_state As Short
        If enable_disable Then
            power_supply_state = 1
        ElseIf Not (enable_disable) Then
            power_supply_state = 0
        End If
        ' The "0" prefix combined with the digit gives a two-character argument: True sends "|01"
        ' and False sends "|00".
        Dim enable_disable_battery_supply_buffer As Byte() = System.Text.Encoding.Default.GetBytes("enable_disable_battery_supply|" + active_BMS + "|0" + power_supply_state.ToString)
        Mainform.sck_bririro.Send(enable_disable_battery_supply_buffer, 0, enable_disable_battery_supply_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetBatterySupplyStatus(active_BMS As String)
        Dim read_battery_supply_status_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_battery_supply_status|" + active_BMS)
        Mainform.sck_bririro.Send(read_battery_supply_status_buffer, 0, read_battery_supply_status_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub EnableDisableGeobusSupply(active_BMS As String, enable_disable As Integer)
        ' The same "0" prefix is used here, but the value is an Integer in decimal, so 1 sends
        ' "01" while 10 would send "010".
        Dim enable_disable_geobus_supply_buffer As Byte() = System.Text.Encoding.Default.GetBytes("enable_disable_geobus_supply|" + active_BMS + "|0" + enable_disable.ToString)
        Mainform.sck_bririro.Send(enable_disable_geobus_supply_buffer, 0, enable_disable_geobus_supply_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetGeobusSupplyStatus(active_BMS As String)
        Dim read_geobus_supply_status_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_geobus_supply_status|" + active_BMS)
        Mainform.sck_bririro.Send(read_geobus_supply_status_buffer, 0, read_geobus_supply_status_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetBoardTemperature(active_BMS As String)
        Dim read_board_temperature_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_board_temperature|" + active_BMS)
        Mainform.sck_bririro.Send(read_board_temperature_buffer, 0, read_board_temperature_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetBusVoltage(active_BMS As String)
        Dim read_bus_voltage_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_bus_voltage|" + active_BMS)
        Mainform.sck_bririro.Send(read_bus_voltage_buffer, 0, read_bus_voltage_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetSetChargingCurrent(active_BMS As String, payload As Short)
        ' The payload goes out as unpadded decimal text, for example 2 becomes "2". This differs
        ' from the hex encoding used for resistance and capacity. Op code 40 replies report "01"
        ' or "02".
        Dim set_charging_current_buffer As Byte() = System.Text.Encoding.Default.GetBytes("get_set_charging_current|" + active_BMS + "|" + payload.ToString)
        Mainform.sck_bririro.Send(set_charging_current_buffer, 0, set_charging_current_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub ClearEFuse(active_BMS As String)
        Dim clear_eFuse_buffer As Byte() = System.Text.Encoding.Default.GetBytes("clear_eFuse|" + active_BMS)
        Mainform.sck_bririro.Send(clear_eFuse_buffer, 0, clear_eFuse_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub EnterStandbyMode(active_BMS As String)
        Dim enter_standby_buffer As Byte() = System.Text.Encoding.Default.GetBytes("enter_standby|" + active_BMS)
        Mainform.sck_bririro.Send(enter_standby_buffer, 0, enter_standby_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    Friend Shared Sub GetHardwareId(active_BMS As String)
        Dim read_hardware_id_buffer As Byte() = System.Text.Encoding.Default.GetBytes("bms_hardware_id|" + active_BMS)
        Mainform.sck_bririro.Send(read_hardware_id_buffer, 0, read_hardware_id_buffer.Length, System.Net.Sockets.SocketFlags.None)
    End Sub

    ''' <summary>
    ''' reply_hex is a hex string with two characters per byte. The op code sits at offset 10,
    ''' a status word at 12-15, and data starts at 16.
    ''' </summary>
    Friend Shared Sub ProcessPrintInput(rec_message As String, reply_hex As String)
        'Debug line
        Console.WriteLine(rec_message)

        ' Counts characters, not bytes, and guarantees only that the op code at offsets 10-11 can
        ' be read. The data fields start at offset 16.
        If Linq.Enumerable.Count(reply_hex) >= 12 Then
            Dim op_code As String = reply_hex.Substring(10, 2)
            Select Case op_code
                Case "10"   'read_remaining_capacity
                    ' Four hex digits read as an Int32 always give a value from 0 to 65535. The
                    ' Integer is converted implicitly when it is assigned to Text.
                    Mainform.TxtRamainingCapacity.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16)
                Case "14"   'get_absolute_state_of_charge
                    Mainform.TxtGetAbsoluteSOC.Text = Convert.ToInt32(reply_hex.Substring(16, 2), 16).ToString + "%"
                Case "20"   'get_load_current
                    ' Convert.ToInt16 with base 16 reads the field as two's complement, so "FF38"
                    ' becomes -200 and is shown as 200mA. "8000" gives Int16.MinValue, and
                    ' Math.Abs throws OverflowException for that value.
                    Mainform.TxtLoadCurrent.Text = Math.Abs(Convert.ToInt16(reply_hex.Substring(16, 4), 16)).ToString + "mA"
                Case "22"   'get_load_voltage
                    Mainform.TxtLoadVoltage.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16).ToString + "mV"
                Case "23"   'read_cell_voltage_current
                    ' The current is kept signed, so "FF38" appears as -200mA. The voltage at
                    ' offsets 20-23 is read as unsigned.
                    Mainform.TxtCellCurrent.Text = Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString + "mA"
                    Mainform.TxtCellVoltage.Text = Convert.ToInt32(reply_hex.Substring(20, 4), 16).ToString + "mV"
                Case "26"   'time to empty
                    ' "FFFF" acts as a sentinel, and the comparison is case-sensitive. A lowercase
                    ' "ffff" would fall through and be shown as 65535 minutes.
                    If reply_hex.Substring(16, 4) = "FFFF" Then
                        Mainform.TxtTimeToEmpty.Text = "Not loaded"
                    Else
                        Mainform.TxtTimeToEmpty.Text = Convert.ToUInt32(reply_hex.Substring(16, 4), 16).ToString + " minutes"
                    End If
                Case "30"   'get charge status
                    ' Only "00" counts as discharging. Any other byte value is shown as charging.
                    If reply_hex.Substring(16, 2) = "00" Then
                        Mainform.TxtChargeState.Text = "Discharging"
                    Else
                        Mainform.TxtChargeState.Text = "Charging"
                    End If
                Case "32"   'get cycle count
                    Mainform.TxtCycleCount.Text = Convert.ToUInt32(reply_hex.Substring(16, 4), 16).ToString + " cycles"
                Case "37"   'get charge information
                    ' The reply is split into four 16-bit fields at offsets 16, 20, 24 and 28,
                    ' followed by two 8-bit temperature fields at 32 and 34. The reply must
                    ' therefore be at least 36 characters long.
                    Mainform.TxtBxCellMinimumVoltage.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16).ToString
                    Mainform.TxtBxCellMaximumVoltage.Text = Convert.ToInt32(reply_hex.Substring(20, 4), 16).ToString
                    Mainform.TxtBxChargerMinimumCurrent.Text = Convert.ToInt32(reply_hex.Substring(24, 4), 16).ToString
                    Mainform.TxtBxChargerMaximumCurrent.Text = Convert.ToInt32(reply_hex.Substring(28, 4), 16).ToString
                    Mainform.TxtBxMinimumTemperature.Text = Convert.ToInt32(reply_hex.Substring(32, 2), 16).ToString
                    Mainform.TxtBxMaximumTemperature.Text = Convert.ToInt32(reply_hex.Substring(34, 2), 16).ToString
                Case "3A"   'enable_disable_battery_supply
                    ' "15" reverses both UPSMode and the checkbox, undoing the value that
                    ' EnableDisableBatterySupply stored before sending. "00" and "01" set both to
                    ' the state the device reports.
                    If reply_hex.Substring(16, 2) = "15" Then
                        UPSMode = Not UPSMode
                        Mainform.ChckBxBatterySupply.Checked = Not Mainform.ChckBxBatterySupply.Checked
                    ElseIf reply_hex.Substring(16, 2) = "06" Then
                        Mainform.BMS2UPSModeBtn.Text = "UPS off"
                    ElseIf reply_hex.Substring(16, 2) = "00" Then
                        Mainform.ChckBxBatterySupply.Checked = False
                        UPSMode = False
                    ElseIf reply_hex.Substring(16, 2) = "01" Then
                        UPSMode = True
                        Mainform.ChckBxBatterySupply.Checked = True
                    End If
                    ' After any 3A reply, the button text is redrawn from UPSMode. For codes that
                    ' do not change UPSMode, the button keeps showing the value set when the
                    ' request was sent. Exceptions from the button are written to the console and
                    ' not passed on.
                    Try
                        If UPSMode Then
                            Mainform.BMS2UPSModeBtn.Text = "On"
                        Else
                            Mainform.BMS2UPSModeBtn.Text = "Off"
                        End If
                    Catch ex As Exception
                        Console.WriteLine(ex.Message + "BMS2 battery supply")
                    End Try
                Case "3B"   'get_geobus_supply_status
                    ' Uses the same reply codes as battery supply. No shared field is kept here,
                    ' so the checkbox alone carries the state: "15" inverts it, and "00" or "01"
                    ' set it directly.
                    If reply_hex.Substring(16, 2) = "15" Then
                        Mainform.ChckBxGeobusSupply.Checked = Not Mainform.ChckBxGeobusSupply.Checked
                    ElseIf reply_hex.Substring(16, 2) = "00" Then
                        Mainform.ChckBxGeobusSupply.Checked = False
                    ElseIf reply_hex.Substring(16, 2) = "01" Then
                        Mainform.ChckBxGeobusSupply.Checked = True
                    End If
                Case "3C"   'board temperature
                    ' The value is in tenths of a degree: "00FA" is 250, which is shown as 25°C.
                    ' Because the field goes through Int32, it is never negative.
                    Mainform.TxtBMSTemperature.Text = (Convert.ToInt32(reply_hex.Substring(16, 4), 16) * 0.1).ToString + "°C"
                Case "3D"   'bus voltage
                    Mainform.TxtBusVoltage.Text = Convert.ToUInt32(reply_hex.Substring(16, 4), 16).ToString + "mV"
                Case "38"   'get_set_cell_resistance
                    ' The status word at offsets 12-15 decides how the reply is handled. Only
                    ' status 2 puts the four-digit value into the text box.
                    Dim cmd_status As Short = Convert.ToInt32(reply_hex.Substring(12, 4), 16)
                    If cmd_status = 2 Then
                        Mainform.TxtCellResistance.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16)
                    ElseIf cmd_status = 1 Then
                        If Convert.ToInt32(reply_hex.Substring(16, 2), 16) = 15 Then
                        End If
                    End If
                Case "39"   'get_set_design_capacity
                    Dim cmd_status As Short = Convert.ToInt32(reply_hex.Substring(12, 4), 16)
                    If cmd_status = 2 Then
                        Mainform.TxtDesginCapacity.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16)
                    ElseIf cmd_status = 1 Then
                        If Convert.ToInt32(reply_hex.Substring(16, 2), 16) = 15 Then
                        End If
                    End If
                Case "40"   'get_set_charging_current
                    Dim cmd_status As Short = Convert.ToInt32(reply_hex.Substring(12, 4), 16)
                    ' Each recognised value checks one current box and clears the other, so the
                    ' two boxes stay mutually exclusive. Any other value leaves both unchanged.
                    If reply_hex.Substring(16, 2) = "01" Then
                        Mainform.ChckBx1A.Checked = True
                        Mainform.ChckBx2A.Checked = False
                    ElseIf reply_hex.Substring(16, 2) = "02" Then
                        Mainform.ChckBx1A.Checked = False
                        Mainform.ChckBx2A.Checked = True
                    End If
                Case "42"   'enter_standby
                    ' "15" reports failure and "06" reports success. Any other value leaves the
                    ' buttons as they are.
                    If reply_hex.Substring(16, 2) = "15" Then
                        Mainform.BtnEnterStandby.Text = "Standby failed"
                        Try
                            Mainform.BMS2StandbyBtn.Text = "Standby failed"
                        Catch ex As Exception
                            Console.WriteLine(ex.Message + "BMS2 battery supply")
                        End Try
                    ElseIf reply_hex.Substring(16, 2) = "06" Then
                        Mainform.BtnEnterStandby.Text = "Standby activated"
                        Try
                            Mainform.BMS2StandbyBtn.Text = "In standby"
                            ' Once the device confirms standby, both BMS2 buttons are disabled.
                            ' Nothing in this class enables them again.
                            Mainform.BMS2StandbyBtn.Enabled = False
                            Mainform.BMS2UPSModeBtn.Enabled = False
                            ' Labels whose text contains "bms2", in any letter case, are coloured
                            ' red to mark the unit as being in standby.
                            For Each lb As Label In Mainform.ld_list
                                If lb.Text.ToLower.Contains("bms2") Then
                                    lb.ForeColor = Color.Red
                                End If
                            Next
                        Catch ex As Exception
                            Console.WriteLine(ex.Message + "BMS2 battery supply")
                        End Try
                    End If
                Case "F6"   'hardware id
                    ' The four-digit hardware id is shown in decimal, so "0102" is displayed as
                    ' 258.
                    Mainform.TxtHardwareID.Text = Convert.ToInt32(reply_hex.Substring(16, 4), 16).ToString
            End Select
        End If
    End Sub

End Class
