' On each tick of RefreshTimer_update_new, the per-device packet buffers and the GPS list are
' trimmed, and the newest hex packet of each discovered device is decoded into raw (data_all_list)
' and engineering (display_all_list) text boxes. The checkbox name of each device selects its
' decoder. A second pass over the checked devices turns those boxes into the channel1 to channel8
' strings and into the encoder, proximity mode and status that drive depth tracking. Depth state
' and the last_* fields persist between ticks, so each tick compares its values with those of the
' previous tick. When Bririro500 is open, one pipe-separated line is written per tick. In wired
' mode, devices silent for more than 2000 ms are then flagged lost, and their return stops both
' refresh timers and runs Synchronization.
Imports System.IO
Imports System.IO.Ports
Partial Friend Class Mainform
    Inherits Form

#Region "Initialize timers and counters"

    ''' <summary>
    ''' Everything runs inside one Try. An exception that no inner Try catches ends the tick at the
    ''' outer Catch and is only logged. Every step after the failing one, including the Bririro500
    ''' write and the lost-device checks, is then skipped until the next tick.
    ''' </summary>
    Private Sub RefreshTimer_update_new_Tick(sender As Object, e As EventArgs) Handles RefreshTimer_update_new.Tick
        Try
            active_stop = False
            ' Each of the sixteen buffers is cut by exactly 20 entries, and only when it holds
            ' more than 20. A buffer of 20 stays as it is. A buffer of 27 drops to 7, and one of
            ' 45 drops to 25, so a backlog shrinks by 20 per tick rather than to a fixed size.
            If (pid1_buffer.Count > 20) Then
                pid1_buffer.RemoveRange(0, 20)
            End If
            If (pid2_buffer.Count > 20) Then
                pid2_buffer.RemoveRange(0, 20)
            End If
            If (pid3_buffer.Count > 20) Then
                pid3_buffer.RemoveRange(0, 20)
            End If
            If (pid4_buffer.Count > 20) Then
                pid4_buffer.RemoveRange(0, 20)
            End If
            If (pid5_buffer.Count > 20) Then
                pid5_buffer.RemoveRange(0, 20)
            End If
            If (pid6_buffer.Count > 20) Then
                pid6_buffer.RemoveRange(0, 20)
            End If
            If (pid7_buffer.Count > 20) Then
                pid7_buffer.RemoveRange(0, 20)
            End If
            If (pid8_buffer.Count > 20) Then
                pid8_buffer.RemoveRange(0, 20)
            End If
            If (pid9_buffer.Count > 20) Then
                pid9_buffer.RemoveRange(0, 20)
            End If
            If (pid10_buffer.Count > 20) Then
                pid10_buffer.RemoveRange(0, 20)
            End If
            If (pid11_buffer.Count > 20) Then
                pid11_buffer.RemoveRange(0, 20)
            End If
            If (pid12_buffer.Count > 20) Then
                pid12_buffer.RemoveRange(0, 20)
            End If
            If (pid13_buffer.Count > 20) Then
                pid13_buffer.RemoveRange(0, 20)
            End If
            If (pid14_buffer.Count > 20) Then
                pid14_buffer.RemoveRange(0, 20)
            End If
            If (pid15_buffer.Count > 20) Then
                pid15_buffer.RemoveRange(0, 20)
            End If
            If (pid16_buffer.Count > 20) Then
                pid16_buffer.RemoveRange(0, 20)
            End If
            ' jb_temp is local, so it starts at 0 on every tick. Only a checked junction box in
            ' the channel pass changes it, and it reaches channel8 only there.
            Dim jb_temp As Integer = 0
            ' gps_rec is trimmed by 10 when it holds more than 10. Only its last entry is parsed
            ' below, so older records just need to stay bounded.
            If gps_rec.Count > 10 Then
                gps_rec.RemoveRange(0, 10)
            End If
            If gps_rec.Count > 0 Then
                Dim str As String
                Dim str2 As String
                str = ""
                str2 = ""
                ' Latitude and longitude are the first two comma fields before any "|". A record
                ' without a comma leaves the longitude empty.
                Dim gps_fields As String() = gps_rec.Last.Split("|")(0).Split(",")
                str = gps_fields(0)
                ' The latitude label is written only when the first field is non-empty, so an
                ' empty field leaves the previous reading on screen until the check below replaces
                ' it.
                If Not str = "" Then
                    lb_lat.Text = Gpgga_to_lat(str)
                End If
                If gps_fields.Length > 1 Then
                    str2 = gps_fields(1)
                End If
                If Not str2 = "" Then
                    lb_lng.Text = Gpgga_to_long(str2)
                End If
                ' Only the Else branch does any work. If either field is empty, both labels become
                ' "not valid", which also overwrites a latitude that was just set from a record
                ' with no longitude.
                If Not str = "" And Not str2 = "" Then
                Else
                    lb_lat.Text = "not valid"
                    lb_lng.Text = "not valid"
                End If
            End If
            ' Not binds tighter than Or, so this reads as (Not lc_is_found) Or cal_psensor. The
            ' GPS block is logged when no load cell is found, or during pressure-sensor
            ' calibration. The same condition gates the raw packet logging in the device loop.
            If Not lc_is_found Or cal_psensor Then
                ' Each entry is "Block|", then Label11's text with the latitude label, Label12's
                ' text with the longitude label, the text " pc time [second]: |GPS", and a CRLF.
                all_rec_raw.Add("Block|" + Label11.Text + ": " + lb_lat.Text + ", " + Label12.Text + ": " + lb_lng.Text + ", pc time [second]: |" + "GPS" + vbCrLf)
            End If
            ' sim_pulses forms a sawtooth. Starting from 0, sim_ps becomes "off" and the value
            ' rises by 20 per tick, reaching 1000 after 50 ticks. It then turns "on" and falls by
            ' 2 per tick, taking 500 ticks to return to 0. Between the bounds, sim_sign and
            ' sim_incr keep the values set at the last bound.
            If sim_started Then 'Simulation pulse to fire beeper randomly
                If sim_pulses >= 1000 Then
                    sim_sign = -1
                    sim_ps = "on"
                    sim_incr = 2
                ElseIf sim_pulses <= 0 Then
                    sim_sign = 1
                    sim_ps = "off"
                    sim_incr = 20
                End If
                sim_pulses += sim_sign * sim_incr ' Increment on off of pulsing to simulate detecting valve being on or off
            End If
            ' Only the first NumberOfDevicesFound entries are decoded. A device with an empty pid
            ' or an empty buffer is skipped, so its pidList_String keeps the packet from an
            ' earlier tick and its boxes are not refreshed.
            For ii = 0 To NumberOfDevicesFound - 1
                If Not pidList(ii) = "" And pidList_buffer(ii).Count > 0 Then
                    pidList_String(ii) = pidList_buffer(ii).Last
                    If Not lc_is_found Or cal_psensor Then
                        all_rec_raw.Add(pidList_String(ii))
                    End If

                    If Not pidList_String(ii) = "" Then
                        ' The first name test that matches wins, so the order matters. "cone" is
                        ' tested before anything else. "latch2" must come before "latch", because
                        ' "latch" is also contained in "latch2". The bms2 and bms branches use
                        ' exact equality rather than Contains.
                        If cb_all_new(ii).Name.ToLower.Contains("cone") Then
                            Try
                                ' The two characters at offset 10 choose which packets a branch
                                ' decodes: "75" for cones and adboxes, "80" for latches, sensors,
                                ' sheaves and junction boxes, "05" or "06" for the gateway, and
                                ' "31" for the battery units. Any other code leaves that device's
                                ' boxes untouched.
                                If pidList_String(ii).Substring(10, 2) = "75" Then
                                    If Not PlateLoadCone Then
                                        Dim OperatingWindowsFlags As Integer
                                        ' String.Count counts characters. If the packet is shorter
                                        ' than 15 characters, OperatingWindowsFlags stays 0, and
                                        ' the extra-value block further down is skipped because 0
                                        ' is not above 32.
                                        If pidList_String(ii).Count >= 15 Then
                                            OperatingWindowsFlags = Convert.ToInt32(pidList_String(ii).Substring(12, 4), 16)
                                        End If
                                        ' Convert.ToInt32 with base 16 reads eight hex digits as a
                                        ' signed 32-bit value. For example, "000005DC" gives 1500
                                        ' and "FFFFFFFF" gives -1. The box text is what the
                                        ' engineering step and the channel pass read back with
                                        ' Val.
                                        data_all_list(ii)(0).Text = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16).ToString

                                        Try
                                            data_all_list(ii)(1).Text = Convert.ToInt32(pidList_String(ii).Substring(24, 8), 16).ToString
                                        Catch ex As Exception
                                            data_all_list(ii)(1).Text = "-"
                                        End Try


                                        Try
                                            ' The pore reading is multiplied by zeroft_List(ii),
                                            ' so a device whose entry is 0 shows 0 whatever the
                                            ' packet holds. The channel pass tests the same list
                                            ' for 0 or 1.
                                            data_all_list(ii)(2).Text = (Convert.ToInt32(pidList_String(ii).Substring(32, 8), 16) * zeroft_List(ii)).ToString
                                        Catch ex As Exception
                                            data_all_list(ii)(2).Text = "-"
                                        End Try


                                        ' Four hex digits are read as a signed 16-bit value, so
                                        ' "FFFF" gives -1 and "8000" gives -32768. X comes from
                                        ' offset 48 and Y from offset 44.
                                        data_all_list(ii)(3).Text = Convert.ToInt16(pidList_String(ii).Substring(48, 4), 16).ToString 'incliniation X
                                        data_all_list(ii)(4).Text = Convert.ToInt16(pidList_String(ii).Substring(44, 4), 16).ToString 'incliniation Y
                                        If EngineeringRequired = True Then
                                            ' gain_ch(0) is applied once here, times area_ch(0).
                                            ' For example, raw 1500, zero 500, gain 1.234 and area
                                            ' 1 give 1000 × 1.234 × 1 = 1234.00. Val of an empty
                                            ' zero box is 0.
                                            display_all_list(ii)(0).Text = (((Val(data_all_list(ii)(0).Text) - Val(qc_zero.Text)) * gain_ch(0)) * area_ch(0)).ToString("f2")
                                            Try
                                                ' The pore value is zero-corrected, then scaled by
                                                ' ten times gain_ch(2) and by Bar2MPa, and shown
                                                ' with three decimals. If this fails, only this box
                                                ' shows "-".
                                                display_all_list(ii)(2).Text = (((Val(data_all_list(ii)(2).Text) - Val(u_zero.Text)) * (gain_ch(2) * 10)) * Bar2MPa).ToString("f3")
                                            Catch ex As Exception
                                                display_all_list(ii)(2).Text = "-"
                                            End Try
                                            ' Each tilt is (raw minus zero_ixiy) times k_ixiy,
                                            ' with one decimal. For example, a raw value of 200
                                            ' with zero 0 and k 0.05 gives "10.0".
                                            display_all_list(ii)(3).Text = ((((Val(data_all_list(ii)(3).Text) - zero_ixiy(0)) * k_ixiy(0)))).ToString("f1")
                                            display_all_list(ii)(4).Text = ((((Val(data_all_list(ii)(4).Text) - zero_ixiy(1)) * k_ixiy(1)))).ToString("f1")
                                            If ConeType = 0 Then 'RST
                                                ' The corrected fs reading is the difference in the friction reading, shifted by the tip reading.
                                                ' This is because the friction is measured over a cone with larger diameter than the tip.
                                                Dim Tip, Fric, Corr As Double
                                                ' As an example with area_ch(0) = 100 and area_ch(1)
                                                ' = 150: Tip = 100 and a zero-corrected, gain-scaled
                                                ' friction of 50 give Fric = 50 × 1.5 = 75. Then
                                                ' Corr = -25, and the box shows -25 × 150 =
                                                ' "-3750.000".
                                                Tip = ((Val(data_all_list(ii)(0).Text) - Val(qc_zero.Text)) * gain_ch(0))
                                                Fric = ((Val(data_all_list(ii)(1).Text) - Val(fs_zero.Text)) * gain_ch(1)) * (area_ch(1) / area_ch(0))
                                                Corr = (Fric - Tip)
                                                display_all_list(ii)(1).Text = (Corr * area_ch(1)).ToString("f3")
                                            ElseIf ConeType = 1 Then 'Gunnar
                                                ' For this cone type, friction is the zero-corrected
                                                ' raw value times gain_ch(1) and area_ch(1), with no
                                                ' tip correction.
                                                display_all_list(ii)(1).Text = (((Val(data_all_list(ii)(1).Text) - Val(fs_zero.Text)) * gain_ch(1)) * area_ch(1)).ToString("f3")
                                            Else
                                                ' For any other ConeType, friction display box 1 is
                                                ' not written this tick, so it keeps its last text.
                                                Console.WriteLine("WARNING UNIDENTIFIED CONE TYPE DETECTED ACCORDING TO CAL-FILE")

                                            End If

                                        End If
                                        ' Both bounds are strict. A flags value of 32 or 1024
                                        ' skips the block, while 33 or 64 enters it. The eight hex
                                        ' characters at offset 80 go through ConvertHexToSingle
                                        ' and are shown with two decimals in both the raw and the
                                        ' display box.
                                        If OperatingWindowsFlags > 32 And OperatingWindowsFlags < 1024 Then
                                            data_all_list(ii)(5).Text = Format(ConvertHexToSingle(pidList_String(ii).Substring(80, 8)), "0.00")
                                            If EngineeringRequired = True Then
                                                display_all_list(ii)(5).Text = Format(ConvertHexToSingle(pidList_String(ii).Substring(80, 8)), "0.00")
                                            End If
                                            If with_t_List(ii) Then
                                                'external temp
                                                If Convert.ToUInt16(pidList_String(ii).Substring(88, 4), 16).ToString = "54768" Then
                                                    data_all_list(ii)(6).Text = "-"
                                                    If EngineeringRequired = True Then
                                                        display_all_list(ii)(6).Text = "-"
                                                    End If
                                                    T_Ext_value0 = "-"
                                                Else
                                                    data_all_list(ii)(6).Text = Convert.ToUInt16(pidList_String(ii).Substring(88, 4), 16).ToString
                                                    If EngineeringRequired = True Then
                                                        display_all_list(ii)(6).Text = ((Ext_temp(Convert.ToUInt16(pidList_String(ii).Substring(88, 4), 16)) - zero_temperature) * k_temperature).ToString("f2")
                                                    End If
                                                    T_Ext_value0 = Convert.ToUInt16(pidList_String(ii).Substring(88, 4), 16).ToString
                                                End If
                                            End If

                                        End If
                                    Else 'Its a plate cone!

                                        ' A plate cone sets the flag that switches the seconds and
                                        ' hundredths fields at the end of the tick from tsp_orca
                                        ' to wall-clock time since starttime.
                                        WilliamOption = True
                                        data_all_list(ii)(0).Text = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16).ToString

                                        Dim Roll, Pitch, Yaw As Double
                                        Dim x_angle, y_angle As Double
                                        Try
                                            ' Each angle component swaps its two bytes before
                                            ' parsing, so it is read little-endian. For example,
                                            ' "3412" at offset 24 becomes "1234", which is 4660 as
                                            ' a signed 16-bit value.
                                            Roll = Convert.ToInt16(pidList_String(ii).Substring(26, 2) + pidList_String(ii).Substring(24, 2), 16)
                                            Pitch = Convert.ToInt16(pidList_String(ii).Substring(30, 2) + pidList_String(ii).Substring(28, 2), 16)
                                            Yaw = Convert.ToInt16(pidList_String(ii).Substring(34, 2) + pidList_String(ii).Substring(32, 2), 16)
                                            ' Dividing both Atan2 arguments by 100 does not change
                                            ' the angle. The raw boxes store (angle + 180) × 100
                                            ' as a whole number, so -90° is stored as "9000" and
                                            ' the range runs from 0 to 36000. If parsing fails,
                                            ' Roll, Pitch and Yaw stay 0 and the boxes keep their
                                            ' last text.
                                            x_angle = Math.Atan2(Roll / 100, Yaw / 100) * (180.0 / Math.PI)
                                            y_angle = Math.Atan2(Pitch / 100, Yaw / 100) * (180.0 / Math.PI)
                                            data_all_list(ii)(1).Text = ((x_angle + 180.0) * 100.0).ToString("f0")
                                            data_all_list(ii)(2).Text = ((y_angle + 180.0) * 100.0).ToString("f0")

                                        Catch ex As Exception
                                            Console.WriteLine(ex)
                                        End Try

                                        If EngineeringRequired = True Then
                                            display_all_list(ii)(0).Text = (((Val(data_all_list(ii)(0).Text) - Val(qc_zero.Text)) * gain_ch(0) * area_ch(0))).ToString("f2")
                                            ' The display angles use Yaw as the first Atan2
                                            ' argument, which is the reverse of the raw boxes.
                                            ' With Roll 0 and Yaw 100, the raw box stores 18000
                                            ' (0° + 180) while the display shows "90.00". With all
                                            ' three at 0, Atan2 returns 0.
                                            x_angle = Math.Atan2(Yaw / 100, Roll / 100) * (180.0 / Math.PI)
                                            y_angle = Math.Atan2(Yaw / 100, Pitch / 100) * (180.0 / Math.PI)
                                            Try
                                                display_all_list(ii)(1).Text = (x_angle).ToString("f2")
                                            Catch ex As Exception
                                                display_all_list(ii)(1).Text = "-"
                                            End Try

                                            Try
                                                display_all_list(ii)(2).Text = (y_angle).ToString("f2")
                                            Catch ex As Exception
                                                display_all_list(ii)(2).Text = "-"
                                            End Try
                                        End If


                                        ' In the plate layout, box 3 reads offset 44 and box 4
                                        ' reads offset 40. Box 5 is the single-precision value at
                                        ' offset 60, not 80 as in the other cone layout.
                                        data_all_list(ii)(3).Text = Convert.ToInt16(pidList_String(ii).Substring(44, 4), 16).ToString 'YAW
                                        data_all_list(ii)(4).Text = Convert.ToInt16(pidList_String(ii).Substring(40, 4), 16).ToString 'PITCH

                                        data_all_list(ii)(5).Text = Format(ConvertHexToSingle(pidList_String(ii).Substring(60, 8)), "0.00")

                                    End If 'Endif for plate or not

                                End If
                            Catch ex As Exception
                                ' Any failure in the cone branch lands here, such as a short
                                ' packet or bad hex. Boxes written earlier in the same tick keep
                                ' their new values, and the rest keep their old ones. The loop
                                ' then moves on to the next device.
                                Console.WriteLine(ex.Message + " cone 1 temperature prob")
                            End Try

                        ElseIf cb_all_new(ii).Name.ToLower.Contains("latch2") Then
                            ' Unlike the cone branch, this branch has no inner Try. A packet too
                            ' short for these offsets ends the whole tick at the outer Catch.
                            ' latch_1 and latch_2 come from offsets 16 and 18, while the ON/Off
                            ' boxes come from offsets 24 and 26.
                            If pidList_String(ii).Substring(10, 2) = "80" Then
                                data_all_list(ii)(3).Text = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16).ToString
                                latch_1 = IIf(pidList_String(ii).Substring(16, 2) = "01", True, False)
                                'experiment for l2 showing on/off
                                data_all_list(ii)(1).Text = IIf(pidList_String(ii).Substring(24, 2) = "01", "ON", "Off")
                                'experiment for l1 fail
                                latch_2 = IIf(pidList_String(ii).Substring(18, 2) = "01", True, False)
                                data_all_list(ii)(2).Text = IIf(pidList_String(ii).Substring(26, 2) = "01", "ON", "Off")
                                'Longest latch routine is L1 before L2, this is to cover for the legacy software
                                If latch_1 And latch_2 = False Then
                                    data_all_list(ii)(0).Text = "Latching"
                                    ever_latched = True
                                ElseIf latch_2 And latch_1 = False Then
                                    data_all_list(ii)(0).Text = "Landed"
                                Else
                                    data_all_list(ii)(0).Text = "unknown"
                                End If
                            End If
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("latch") Then
                            If pidList_String(ii).Substring(10, 2) = "80" Then
                                ' In this layout, each ON/Off box reflects the same byte as its
                                ' latch flag, at offsets 16 and 18. Box 3 is not written.
                                latch_1 = IIf(pidList_String(ii).Substring(16, 2) = "01", True, False)
                                data_all_list(ii)(1).Text = IIf(pidList_String(ii).Substring(16, 2) = "01", "ON", "Off")
                                latch_2 = IIf(pidList_String(ii).Substring(18, 2) = "01", True, False)
                                data_all_list(ii)(2).Text = IIf(pidList_String(ii).Substring(18, 2) = "01", "ON", "Off")

                                'Longest latch routine is L1 before L2, this is to cover for the legacy software
                                If latch_1 And latch_2 = False Then
                                    data_all_list(ii)(0).Text = "Latching"
                                    ever_latched = True
                                ElseIf latch_2 And latch_1 = False Then
                                    data_all_list(ii)(0).Text = "Landed"
                                Else
                                    data_all_list(ii)(0).Text = "unknown"
                                End If
                            End If
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("psensor") Then
                            If pidList_String(ii).Substring(10, 2) = "80" Then
                                ' zero_lc works as a one-shot request. The first "80" packet after
                                ' it is set captures extra_zero = raw − lc_zero_list(ii) and
                                ' clears it. For example, with a zero of 1000 and a raw value of
                                ' 1200, extra_zero is 200, and a later raw value of 1300 gives
                                ' (1300 − 1000 − 200) × gain. extra_zero is one field shared by
                                ' the psensor and load branches.
                                If zero_lc Then ' this will only change when the user wants.
                                    extra_zero = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16) - lc_zero_list(ii)
                                    zero_lc = False
                                End If
                                data_all_list(ii)(1).Text = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16).ToString
                                data_all_list(ii)(0).Text = Format(((Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16) - lc_zero_list(ii) - extra_zero) * lc_gain(ii)), "0.00") 'validate_lc_kn data displayed on cone_output
                                P_sensor_bar = Convert.ToDouble(data_all_list(ii)(0).Text)

                                validate_lc_kn = P_sensor_bar
                                ' lc_kn_raw keeps the raw count minus extra_zero as text. After
                                ' the channel pass it becomes the first field of the load-cell log
                                ' line.
                                lc_kn_raw = (Val(data_all_list(ii)(1).Text) - extra_zero).ToString ' will be stored in all_recieve_raw for BRIRIRO100 load to output in validate SST and SCPT
                            End If
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("load") Then
                            If pidList_String(ii).Substring(10, 2) = "80" Then
                                If zero_lc Then ' this will only change when the user wants.
                                    extra_zero = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16) - lc_zero_list(ii)
                                    zero_lc = False
                                End If
                                ' This matches the psensor branch, except that validate_lc_kn
                                ' takes the formatted text directly and no P_sensor_bar is set.
                                data_all_list(ii)(0).Text = Format(((Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16) - lc_zero_list(ii) - extra_zero) * lc_gain(ii)), "0.00") 'validate_lc_kn data displayed on cone_output
                                data_all_list(ii)(1).Text = Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16).ToString
                                validate_lc_kn = data_all_list(ii)(0).Text
                                lc_kn_raw = (Val(data_all_list(ii)(1).Text) - extra_zero).ToString ' will be stored in all_recieve_raw for BRIRIRO100 load to output in validate SST and SCPT
                            End If
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("gateway") Then
                            Try
                                ' An "05" packet carries a node count in the byte at offset 16.
                                ' GetLatestWirelessDevice is called only when that count rises
                                ' above total_found_node, so a repeated or lower count does
                                ' nothing. The empty Catch drops any error here without logging
                                ' it.
                                If pidList_String(ii).Substring(10, 2) = "05" Then
                                    data_all_list(ii)(0).Text = Convert.ToInt16(pidList_String(ii).Substring(16, 2), 16).ToString
                                    If total_found_node < Val(data_all_list(ii)(0).Text) Then
                                        total_found_node = Val(data_all_list(ii)(0).Text)
                                        GetLatestWirelessDevice()
                                    End If
                                ElseIf pidList_String(ii).Substring(10, 2) = "06" Then
                                    Console.WriteLine("Get node details fired in between")
                                End If
                                ' Box 1 reflects tweeter_is_found and is written for every gateway
                                ' packet, whatever its code.
                                data_all_list(ii)(1).Text = IIf(tweeter_is_found = True, "Found", "Not found")
                            Catch ex As Exception

                            End Try

                        ElseIf cb_all_new(ii).Name.ToLower.Contains("orcatool") Then
                            Try
                                ' The count at offset 16 is multiplied by inverted before display.
                                ' When it equals -113412851, the packet is logged to the console
                                ' and, in AdvancedMode, shown in a message box.
                                data_all_list(ii)(0).Text = (inverted * Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16)).ToString
                                If Val(data_all_list(ii)(0).Text) = "-113412851" Then
                                    'Put a pop up to inform them
                                    If AdvancedMode Then
                                        MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(ii).ToString)
                                    End If
                                    Console.WriteLine("Strange input from orcatool")
                                    Console.WriteLine(pidList_String(ii).ToString)
                                    Console.WriteLine(Convert.ToInt32(pidList_String(ii).Substring(16, 8).ToString, 16))
                                End If
                                ' Distance is count ÷ PulsesPerCm with one decimal. For example,
                                ' 2500 ÷ 100 gives "25.0". The speed lists take their distance
                                ' from this text.
                                data_all_list(ii)(1).Text = Format((Val(data_all_list(ii)(0).Text) * 1) / Val(PulsesPerCm), "0.0")

                                'Calculating speed
                                OrcaStrokeDistance = data_all_list(ii)(1).Text

                                ' Sixteen hex digits at offset 26 are read as an unsigned 64-bit
                                ' value, multiplied by 10 and divided by 1,000,000. For example,
                                ' 150000 gives 1.5. The junction branch also writes tsp_orca, and
                                ' the time fields at the end of the tick read it.
                                tsp_orca = (Convert.ToUInt64(pidList_String(ii).Substring(26, 16), 16) * 10) / 1000000.0


                                ' The list grows until it holds OrcaRunningAvarage + 1 entries. A
                                ' tick that finds it at that size trims it back to
                                ' OrcaRunningAvarage and then adds the new sample. The timestamp
                                ' list is trimmed in step so that indexes stay paired.
                                If Orca_distance_list.Count < OrcaRunningAvarage + 1 Then
                                    Orca_distance_list.Add(Convert.ToDouble(data_all_list(ii)(1).Text))
                                    tsp_list_orca.Add(tsp_orca)
                                Else
                                    Try
                                        While Orca_distance_list.Count > OrcaRunningAvarage
                                            Orca_distance_list.RemoveAt(0)
                                            tsp_list_orca.RemoveAt(0)
                                        End While
                                    Catch ex As Exception
                                        Orca_distance_list.RemoveAt(0)
                                        tsp_list_orca.RemoveAt(0)
                                    End Try
                                    Orca_distance_list.Add(Convert.ToDouble(data_all_list(ii)(1).Text))
                                    tsp_list_orca.Add(tsp_orca)
                                End If


                                ' Speed needs two samples: the change in the last two distances
                                ' divided by the change in their timestamps. For example, 25.0 at
                                ' 1.5 and 26.0 at 2.0 give 2.0. Double division does not throw, so
                                ' 0/0 gives NaN, which is stored as 0, while a non-zero change
                                ' over equal timestamps gives an infinity, which is stored as it
                                ' is.
                                If Orca_distance_list.Count < 2 Then
                                Else
                                    Try
                                        Dim OrcaSpeedTemp As Double
                                        OrcaSpeedTemp = (Orca_distance_list(Orca_distance_list.Count - 1) - Orca_distance_list(Orca_distance_list.Count - 2)) / (tsp_list_orca(tsp_list_orca.Count - 1) - tsp_list_orca(tsp_list_orca.Count - 2))

                                        If Double.IsNaN(OrcaSpeedTemp) Then
                                            Orca_velocity_list.Add(0.0)
                                        Else
                                            Orca_velocity_list.Add(OrcaSpeedTemp)
                                        End If
                                    Catch ex As Exception
                                        Console.WriteLine(ex.Message + " OrcaSpeedTemp calculation")

                                    End Try

                                    ' Once the velocity list reaches OrcaRunningAvarage entries,
                                    ' the oldest ones are removed down to that count, so the
                                    ' average spans the last OrcaRunningAvarage speeds. If the
                                    ' list is empty, Average throws and the outer orcatool Catch
                                    ' logs it.
                                    If Orca_velocity_list.Count < OrcaRunningAvarage Then

                                    Else
                                        While Orca_velocity_list.Count > OrcaRunningAvarage
                                            Orca_velocity_list.RemoveAt(0)
                                        End While
                                    End If
                                    data_all_list(ii)(2).Text = Format(Orca_velocity_list.Average, "0.0")

                                    OrcaStrokeSpeed = Orca_velocity_list.Average

                                End If

                            Catch ex As Exception
                                Console.WriteLine(ex.Message + "orcatool")
                            End Try


                        ElseIf cb_all_new(ii).Name.ToLower = "bms2" Then
                            Try
                                If pidList_String(ii).Substring(10, 2) = "31" Then
                                    'Dynamic tags are now active
                                    Dim tag As Integer = bms2_dic(ii) ' tag refers to index in progressBar and Label list related to current device    

                                    ' The byte at offset 16 becomes an eight-character binary
                                    ' string. Its top bit selects Charging (1) or Discharge (0),
                                    ' and the low seven bits are the percentage. For example, "E4"
                                    ' gives 11100100, which is charging at 100%, and "64" gives
                                    ' discharging at 100%.
                                    Dim binary_str As String = Convert.ToString(Convert.ToInt32((pidList_String(ii).Substring(16, 2)), 16), 2).PadLeft(8, "0")
                                    If binary_str.Substring(0, 1) = "0" Then
                                        data_all_list(ii)(0).Text = "Discharge" 'whether it is charge or dischargin
                                    ElseIf binary_str.Substring(0, 1) = "1" Then
                                        data_all_list(ii)(0).Text = "Charging" 'whether it is charge or dischargin
                                    Else
                                        data_all_list(ii)(0).Text = "unknown" 'whether it is charge or dischargin
                                    End If
                                    prog_list(tag).Value = Convert.ToInt32(binary_str.Substring(1, 7), 2)
                                    BMS2BatteryPercentage = Convert.ToInt32(binary_str.Substring(1, 7), 2)

                                    batter_perc_l(tag).Text = Convert.ToInt32(binary_str.Substring(1, 7), 2).ToString + "%"
                                    ' The colour bands are: up to 30 is red, 31 to 59 is orange,
                                    ' and 60 or more is green.
                                    If prog_list(tag).Value <= 30 Then
                                        ChangeProgBarColor(prog_list(tag), ProgressBarColor.Red)
                                    ElseIf prog_list(tag).Value > 30 And prog_list(tag).Value < 60 Then
                                        ChangeProgBarColor(prog_list(tag), ProgressBarColor.Orange)
                                    ElseIf prog_list(tag).Value >= 60 Then
                                        ChangeProgBarColor(prog_list(tag), ProgressBarColor.Green)
                                    End If

                                End If
                            Catch ex As Exception
                                Console.WriteLine(ex.Message + " bms2 exception")
                            End Try
                        ElseIf cb_all_new(ii).Name.ToLower = "bms" Then
                            ' Decoding runs only when Hex_2_binary turns the six characters at
                            ' offset 16 into exactly 24 characters. This test sits outside the
                            ' Try, so a packet too short for it ends the tick at the outer Catch.
                            ' This branch does not set BMS2BatteryPercentage.
                            If Not Hex_2_binary(pidList_String(ii).Substring(16, 6)).Length <> 24 Then
                                Try
                                    If pidList_String(ii).Substring(10, 2) = "31" Then
                                        Dim tag As Integer = bms_dic(ii) ' tag refers to index in progressBar and Label list related to current device    

                                        Dim binary_str As String = Convert.ToString(Convert.ToInt32((pidList_String(ii).Substring(16, 2)), 16), 2).PadLeft(8, "0")
                                        If binary_str.Substring(0, 1) = "0" Then
                                            data_all_list(ii)(0).Text = "Discharge" 'whether it is charge or dischargin
                                        ElseIf binary_str.Substring(0, 1) = "1" Then
                                            data_all_list(ii)(0).Text = "Charging" 'whether it is charge or dischargin
                                        Else
                                            data_all_list(ii)(0).Text = "unknown" 'whether it is charge or dischargin
                                        End If
                                        prog_list(tag).Value = Convert.ToInt32(binary_str.Substring(1, 7), 2)
                                        batter_perc_l(tag).Text = Convert.ToInt32(binary_str.Substring(1, 7), 2).ToString + "%"
                                        If prog_list(tag).Value <= 30 Then
                                            ChangeProgBarColor(prog_list(tag), ProgressBarColor.Red)
                                        ElseIf prog_list(tag).Value > 30 And prog_list(tag).Value < 60 Then
                                            ChangeProgBarColor(prog_list(tag), ProgressBarColor.Orange)
                                        ElseIf prog_list(tag).Value >= 60 Then
                                            ChangeProgBarColor(prog_list(tag), ProgressBarColor.Green)
                                        End If
                                    End If
                                Catch ex As Exception
                                    Console.WriteLine(ex.Message + "bms")
                                End Try
                            End If

                        ElseIf cb_all_new(ii).Name.ToLower.Contains("sheave") Then
                            ' TEMPERATURE and SHEAVE_RESISTANCE are fixed inputs passed to
                            ' MASensorCalculation for every sheave packet.
                            Dim TEMPERATURE As Double = 93.15
                            Dim SHEAVE_RESISTANCE As Integer = 100000
                            Try

                                If pidList_String(ii).Substring(10, 2) = "80" Then
                                    Dim Sheave_distance_temp_str As String

                                    ' Multiplication comes before subtraction, so the zero offset
                                    ' is removed after inverted is applied. Box 3 rounds
                                    ' MASensorCalculation × SheaveLoadConversionFactor with
                                    ' Convert.ToInt32, which rounds halves to the nearest even
                                    ' number. Box 1 scales the box 0 text by
                                    ' SheaveConversionFactorDistance with no decimals.
                                    data_all_list(ii)(0).Text = (inverted * Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16) - SheaveDistanceZeroValue).ToString

                                    Sheave_distance_temp_str = data_all_list(ii)(0).Text
                                    data_all_list(ii)(3).Text = Convert.ToInt32(MASensorCalculation(Convert.ToInt32(pidList_String(ii).Substring(24, 8), 16), TEMPERATURE, SHEAVE_RESISTANCE) * SheaveLoadConversionFactor).ToString
                                    data_all_list(ii)(1).Text = Format(((Sheave_distance_temp_str) * SheaveConversionFactorDistance), "0")
                                    SheaveLoad = data_all_list(ii)(3).Text
                                    SheaveDistance = data_all_list(ii)(1).Text

                                    ' The sheave timestamp uses the same ×10 ÷ 1,000,000 scaling
                                    ' as tsp_orca, but reads from offset 34.
                                    tsp_sheave = (Convert.ToUInt64(pidList_String(ii).Substring(34, 16), 16) * 10) / 1000000.0
                                    ' The list holds at most 10 samples. A tick that finds it full
                                    ' drops the oldest sample before adding the new one.
                                    If Sheave_distance_list.Count < 10 Then
                                        Sheave_distance_list.Add(Convert.ToDouble(data_all_list(ii)(1).Text))
                                        tsp_list_sheave.Add(tsp_sheave)

                                    Else

                                        Try
                                            Sheave_distance_list.RemoveAt(0)
                                            tsp_list_sheave.RemoveAt(0)
                                        Catch ex As Exception
                                            Sheave_distance_list.RemoveAt(0)
                                            tsp_list_sheave.RemoveAt(0)
                                        End Try
                                        Sheave_distance_list.Add(Convert.ToDouble(data_all_list(ii)(1).Text))
                                        tsp_list_sheave.Add(tsp_sheave)


                                    End If

                                    ' Sheave speed starts only once three samples are held, one
                                    ' more than the orcatool branch needs. It uses the last two
                                    ' distance and timestamp pairs in the same way.
                                    If Sheave_distance_list.Count > 2 Then
                                        Try
                                            Dim temp_sheave_speed As Double
                                            temp_sheave_speed = (Sheave_distance_list((Sheave_distance_list.Count) - 1) - Sheave_distance_list(Sheave_distance_list.Count - 2)) / (tsp_list_sheave((tsp_list_sheave.Count) - 1) - tsp_list_sheave(tsp_list_sheave.Count - 2))
                                            If Double.IsNaN(temp_sheave_speed) Then
                                                Sheave_velocity_list.Add(0.0)
                                            Else
                                                Sheave_velocity_list.Add(temp_sheave_speed)
                                            End If

                                            ' One entry is removed whenever the list reaches 9
                                            ' after an add, so the average covers at most 8
                                            ' speeds.
                                            If Sheave_velocity_list.Count >= 9 Then
                                                Sheave_velocity_list.RemoveAt(0)
                                            End If

                                            data_all_list(ii)(2).Text = Format(Sheave_velocity_list.Average, "0.0")

                                            SheaveSpeed = Sheave_velocity_list.Average
                                        Catch ex As Exception
                                            Console.WriteLine(ex.Message)
                                        End Try
                                    End If

                                End If
                            Catch ex As Exception
                                Console.WriteLine("Sheave error")
                            End Try
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("junction") Then


                            Try


                                If pidList_String(ii).Substring(10, 2) = "80" AndAlso pidList_String(ii).Count >= 34 Then 'Extra check for firmware 4.71 where 34 characters in pid80, and not 28

                                    ' Box 1 is the signed encoder count times inverted. Box 0
                                    ' shows "on" when the byte at offset 32 is 0 and "off" for any
                                    ' other value. Box 3 keeps the raw value at offset 24, which
                                    ' the channel pass scales into jb_temp.
                                    data_all_list(ii)(1).Text = (inverted * Convert.ToInt32(pidList_String(ii).Substring(16, 8), 16)).ToString
                                    data_all_list(ii)(0).Text = IIf(Convert.ToInt16(pidList_String(ii).Substring(32, 2), 16) = 0, "on", "off")
                                    data_all_list(ii)(3).Text = Convert.ToInt32(pidList_String(ii).Substring(24, 8), 16).ToString

                                    ' This overwrites the same tsp_orca as the orcatool branch,
                                    ' from offset 34. If both devices are present, the later one
                                    ' in the loop sets the time fields.
                                    tsp_orca = (Convert.ToUInt64(pidList_String(ii).Substring(34, 16), 16) * 10) / 1000000.0


                                    ' The byte at offset 54 sets the mode text: "00" is off, "01"
                                    ' is auto and "02" is on. Any other value leaves box 2
                                    ' unchanged. A packet of 34 to 55 characters fails here after
                                    ' boxes 0, 1 and 3 and tsp_orca are already updated.
                                    Select Case pidList_String(ii).Substring(54, 2)
                                        Case "00"
                                            data_all_list(ii)(2).Text = "off"
                                        Case "01"
                                            data_all_list(ii)(2).Text = "auto"
                                        Case "02"
                                            data_all_list(ii)(2).Text = "on"
                                    End Select

                                End If

                            Catch ex As Exception
                                Console.WriteLine(pidList_String(ii))
                            End Try
                        ElseIf cb_all_new(ii).Name.ToLower.Contains("adbox") Then

                            Try
                                If pidList_String(ii).Substring(10, 2) = "75" Then
                                    ' Code to check for Turck. If the adbox channelcount is 1, then a Turck is present.
                                    If ADBoxChannelCount = 1 Then
                                        cb_all_new(ii).Tag = "turck"
                                        TurckPresent = True
                                    End If

                                    ' Parsing for ADBOX: 16 bit baseline, + 8 bit per measurement
                                    For z = 0 To ADBoxChannelCount - 1
                                        ' Channel z reads eight hex digits at offset 16 + 8z, so
                                        ' channel 0 reads offset 16 and channel 1 reads offset 24.
                                        ' Each value is divided by 1677.7215 and shown with one
                                        ' decimal. For example, 00FFFFFF (16777215) gives
                                        ' "10000.0".
                                        data_all_list(ii)(z).Text = (Convert.ToInt32(pidList_String(ii).Substring(16 + z * 8, 8), 16) / 1677.7215).ToString("F1")
                                    Next
                                End If
                            Catch ex As Exception
                                Console.WriteLine(pidList_String(ii))
                            End Try

                            ' made a mainputdevice refer to mainputdevice.vb class which can be inserted into any custom GSN device for ease of use.
                        ElseIf (cb_all_new(ii).Name.ToLower.Contains("mainputdevice")) Then
                            Try

                                ' Output takes the whole packet. The loop runs from 0 to
                                ' NumberOfSensors inclusive, so it fills NumberOfSensors + 1 boxes
                                ' with each sensor's r value and logs its DigitValue.
                                Me.mAInputDevice.Output(pidList_String(ii))
                                For z As Int16 = 0 To Me.mAInputDevice.NumberOfSensors
                                    data_all_list(ii)(z).Text = (Me.mAInputDevice.SensorValues(z).r).ToString("F1")


                                    Console.WriteLine((Me.mAInputDevice.SensorValues(z).DigitValue).ToString("F1"))


                                Next
                            Catch ex As Exception
                                Console.WriteLine(pidList_String(ii))
                            End Try
                        End If
                    End If
                End If
            Next

            ' This second pass covers every checkbox, not just the discovered count, and acts only
            ' on checked ones. The channel strings are fields, so a channel a branch does not set
            ' keeps its last value. If several matching devices are checked, the last one in order
            ' wins.
            For i = 0 To cb_all_new.Count - 1
                If cb_all_new(i).Checked = True Then
                    If cb_all_new(i).Name.ToLower.Contains("cone") Then
                        If Not PlateLoadCone Then
                            If is_ang_dig(i) Then 'Angular digital cone
                                ' In the high-sensitivity branch, channel = (raw − zero) ÷ 300 ×
                                ' 3, rounded by Convert.ToInt32. For example, 1500 − 0 gives 15.
                                ' Channel3 is set only when zeroft_List is 1. Tilts become (raw ×
                                ' 0.0517 + 2775) × 3, so a tilt of 0 gives 8325.
                                If new_print(i) Then 'True if high sensitvitiy version
                                    Try
                                        channel1 = Convert.ToInt32(((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) / 300) * 3).ToString
                                        channel2 = Convert.ToInt32(((Val(data_all_list(i)(1).Text) - Val(fs_zero.Text)) / 300) * 3).ToString
                                        If zeroft_List(i) = 1 Then
                                            channel3 = Convert.ToInt32(((Val(data_all_list(i)(2).Text) - Val(u_zero.Text)) / 300) * 3).ToString
                                        End If
                                        channel4 = Convert.ToInt32((Val(data_all_list(i)(3).Text) * 0.0517 + 2775) * 3).ToString
                                        channel5 = Convert.ToInt32((Val(data_all_list(i)(4).Text) * 0.0517 + 2775) * 3).ToString
                                        If with_t_List(i) Then
                                            ' Channel6 is Ext_temp of T_Ext_value0 times 10 times
                                            ' 3, converted to a 16-bit value. Without a
                                            ' temperature sensor, channel6 and channel7 are both
                                            ' "500".
                                            channel6 = (Convert.ToInt16(Ext_temp(T_Ext_value0) * 10 * 3)).ToString
                                            channel7 = "500"
                                        Else
                                            channel6 = "500"
                                            channel7 = "500"
                                        End If
                                    Catch ex As Exception
                                        Console.WriteLine(ex.Message + "cone 1 cpt")

                                    End Try
                                Else 'Original SR100 sensitivity
                                    Try
                                        ' The standard branch divides by 900 instead of 300, so
                                        ' 1800 − 0 gives 6. A zeroft_List value of 0 sends "500"
                                        ' on channel3.
                                        channel1 = Convert.ToInt32(((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) / 900) * 3).ToString
                                        channel2 = Convert.ToInt32(((Val(data_all_list(i)(1).Text) - Val(fs_zero.Text)) / 900) * 3).ToString
                                        If zeroft_List(i) = 0 Then
                                            channel3 = "500"
                                        ElseIf zeroft_List(i) = 1 Then
                                            channel3 = Convert.ToInt32(((Val(data_all_list(i)(2).Text) - Val(u_zero.Text)) / 900) * 3).ToString
                                        End If

                                        channel4 = (Convert.ToInt32(((Val(data_all_list(i)(3).Text) * 0.0517) + 2775) * 3)).ToString
                                        channel5 = (Convert.ToInt32(((Val(data_all_list(i)(4).Text) * 0.0517) + 2775) * 3)).ToString
                                        If with_t_List(i) Then
                                            channel6 = (Convert.ToInt16(Ext_temp(T_Ext_value0) * 10 * 3)).ToString 'value is 0.1 deg resolution
                                            channel7 = "500"
                                        Else
                                            channel6 = "500"
                                            channel7 = "500"
                                        End If
                                    Catch ex As Exception
                                        Console.WriteLine(ex.Message + "cone 1 cpt")  ' catches the old cpt address problem, should not be used but is here on the off chance.
                                    End Try
                                End If
                                ' The first three engineering values get zero and gain only when a
                                ' load cell is found and pressure-sensor calibration is off.
                                ' Otherwise they are the raw box values. The tilts always get
                                ' zero_ixiy and k_ixiy.
                                If lc_is_found Or cal_psensor Then
                                    If lc_is_found And cal_psensor = False Then
                                        cone_eng_val(0) = (((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text))) * gain_ch(0))
                                        cone_eng_val(1) = (((Val(data_all_list(i)(1).Text) - Val(fs_zero.Text))) * gain_ch(1))
                                        cone_eng_val(2) = (((Val(data_all_list(i)(2).Text) - Val(u_zero.Text))) * gain_ch(2))
                                    Else
                                        cone_eng_val(0) = Val(data_all_list(i)(0).Text)
                                        cone_eng_val(1) = Val(data_all_list(i)(1).Text)
                                        cone_eng_val(2) = Val(data_all_list(i)(2).Text)
                                    End If

                                    cone_eng_val(3) = ((Val(data_all_list(i)(3).Text) - zero_ixiy(0)) * k_ixiy(0))
                                    cone_eng_val(4) = ((Val(data_all_list(i)(4).Text) - zero_ixiy(1)) * k_ixiy(1))
                                    ' validate_cone_str is rebuilt only when all three raw
                                    ' readings are positive. Otherwise it keeps the string from an
                                    ' earlier tick, and the load-cell log line reuses that string.
                                    If Val(data_all_list(i)(0).Text) > 0 And Val(data_all_list(i)(1).Text) > 0 And Val(data_all_list(i)(2).Text) > 0 Then ' added so no lc reading is displayed on g05-report
                                        validate_cone_str = data_all_list(i)(0).Text + "|" + data_all_list(i)(1).Text + "|" + data_all_list(i)(2).Text + "|" + Format(cone_eng_val(3), "0.00") + "|" + Format(cone_eng_val(4), "0.00")
                                    End If

                                End If

                            Else 'Analog cone
                                Try
                                    'for bririro 500 to gcpt v1
                                    channel1 = (Convert.ToInt32(((Val(data_all_list(i)(0).Text) * 10000 / (2 ^ 23)) - 10000) * 3)).ToString
                                    channel2 = (Convert.ToInt32(((Val(data_all_list(i)(1).Text) * 10000 / (2 ^ 23)) - 10000) * 3)).ToString
                                    If zeroft_List(i) = 0 Then
                                        channel3 = "500"
                                    ElseIf zeroft_List(i) = 1 Then
                                        channel3 = (Convert.ToInt32(((Val(data_all_list(i)(2).Text) * 10000 / (2 ^ 23)) - 10000) * 3)).ToString
                                    End If
                                    channel4 = (Convert.ToInt32(((Val(data_all_list(i)(3).Text) * 0.0517) + 2775) * 3)).ToString
                                    channel5 = (Convert.ToInt32(((Val(data_all_list(i)(4).Text) * 0.0517) + 2775) * 3)).ToString

                                    If with_t_List(i) Then
                                        channel6 = (Convert.ToInt16(Ext_temp(T_Ext_value0) * 10 * 3)).ToString 'value is 0.1 deg resolution
                                        channel7 = "500"
                                    Else
                                        channel6 = "500"
                                        channel7 = "500"
                                    End If
                                Catch ex As Exception
                                    Console.WriteLine(ex.Message + "cone 1 cpt")
                                End Try
                            End If
                        Else 'Plate Load Cone!
                            Try
                                ' For a plate cone, channel1 uses the 300 divisor with the qc
                                ' zero. Channels 2 and 3 send the angle boxes, which hold (angle +
                                ' 180) × 100, unchanged. Channels 6 and 7 are fixed at "500".
                                channel1 = (Convert.ToInt32((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) / (300) * 3)).ToString 'Qc Channel
                                channel2 = data_all_list(i)(1).Text
                                channel3 = data_all_list(i)(2).Text ' Sent as raw data, ADBOX must send Bar2MPa which means converstion from Bar to MPa
                                channel4 = (Convert.ToInt32(((Val(data_all_list(i)(3).Text) * 0.0517) + 2775) * 3)).ToString
                                channel5 = (Convert.ToInt32(((Val(data_all_list(i)(4).Text) * 0.0517) + 2775) * 3)).ToString

                                channel6 = "500"
                                channel7 = "500"
                            Catch ex As Exception
                                Console.WriteLine(ex.Message + "Plateloadcone " + (i - 1).ToString + " cpt")
                            End Try

                        End If
                    ElseIf cb_all_new(i).Name.ToLower.Contains("orcatool") Then
                        ' An orcatool forces auto mode with status "on", so depth tracking follows
                        ' its count on every tick where it moves by at least 1.
                        jb_prox_mode_new = "auto"
                        current_pro_status_new = "on"
                        current_encoder_new = Val(data_all_list(i)(0).Text)
                        ' Both -113412098 and -113412851 are compared as the text of the encoder
                        ' value, and the orcatool message box shows for either.
                        If current_encoder_new.ToString = "-113412098" Or current_encoder_new.ToString = "-113412851" Then
                            'Put a pop up to inform them
                            If AdvancedMode Then
                                MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(i).ToString)
                            End If
                            Console.WriteLine(Val(data_all_list(i)(0).Text))
                        End If
                    ElseIf cb_all_new(i).Name.ToLower.Contains("junction") Then
                        Try
                            ' The junction box's raw box 3 gets the analog scaling into a 16-bit
                            ' value. For example, 8388608 gives 0. A result outside the 16-bit
                            ' range throws and is logged, and jb_temp keeps its value.
                            jb_temp = Convert.ToInt16(((Val(data_all_list(i)(3).Text) * 10000 / (2 ^ 23)) - 10000) * 3).ToString
                        Catch ex As Exception
                            Console.WriteLine(data_all_list(i)(3).Text)
                        End Try
                        ' Mode, status and encoder come from this junction box's boxes. If an
                        ' orcatool with a higher index is also checked, its fixed "auto"/"on"
                        ' values replace these.
                        jb_prox_mode_new = data_all_list(i)(2).Text
                        current_pro_status_new = data_all_list(i)(0).Text
                        current_encoder_new = Val(data_all_list(i)(1).Text)
                        If current_encoder_new.ToString = "-113412098" Or current_encoder_new.ToString = "-113412851" Then
                            If AdvancedMode Then
                                MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(i).ToString)
                            End If
                            Console.WriteLine(Val(data_all_list(i)(1).Text))
                        End If
                        ' When a single-channel adbox has been flagged, this branch does not write
                        ' channel8 and leaves it to the adbox path.
                        If Not TurckPresent Then

                            channel8 = jb_temp.ToString 'Jb temp via the "textbox_jbtemp.text" in real_time_timer_tick event
                        End If
                    ElseIf cb_all_new(i).Name.ToLower.Contains("adbox") Then

                        ' Untagged adboxes convert every channel at once. A tagged box converts
                        ' only its first value, into channel index 7, and skips it when the box
                        ' shows "-". If TryParse fails, temp is left at 0.
                        If cb_all_new(i).Tag <> "turck" Then
                            Try
                                ADBOXCalibrationConversionAll(i)
                            Catch ex As Exception
                                Console.WriteLine(ex)
                            End Try
                        Else

                            Try
                                Dim temp As Double
                                Double.TryParse(data_all_list(i)(0).Text, temp)
                                If Not data_all_list(i)(0).Text = "-" Then
                                    ADBOXCalibrationConversionChannel(temp, 7)
                                    TurckPresent = True
                                End If
                            Catch ex As Exception
                                Console.WriteLine(ex)
                                ' If the single-channel conversion fails, channel8 falls back to
                                ' "500".
                                channel8 = "500"
                            End Try

                        End If

                    End If
                End If
            Next
            ' lc_kn_raw is a field, so a value left by an earlier tick also meets this test. The
            ' line is lc_kn_raw, then "|", then validate_cone_str.
            If lc_is_found And lc_kn_raw <> "" And cal_psensor = False Then
                all_rec_raw.Add(lc_kn_raw + "|" + validate_cone_str + vbCrLf)
            End If
            ' Going from manual "on" mode to "auto" stores the current depth as encoder_mem_new,
            ' and ready ends True. The auto block below then rebases relative_ec_new, so depth
            ' resumes from this stored value.
            If last_proxi_mode_new = "on" And jb_prox_mode_new = "auto" Then
                ready = False
                encoder_mem_new = current_depth_new
                ready = True
            End If
            If jb_prox_mode_new.ToLower = "auto" Then
                If Not last_proxi_mode_new.ToLower = "auto" Then
                    ' Entering auto from any other mode sets the reference to the current count,
                    ' so depth does not jump by encoder travel made outside auto.
                    relative_ec_new = current_encoder_new
                End If
                ' Depth = encoder_mem_new + (current count − relative_ec_new). It advances only
                ' while the status is "on", ready is set, and the count moved by at least 1 since
                ' the last tick. For example, a memory of 500, a reference of 1000 and a count of
                ' 1030 give 530.
                If current_pro_status_new.ToLower = "on" And Math.Abs(current_encoder_new - last_encoder_new) >= 1 And ready = True Then
                    current_depth_new = (encoder_mem_new + current_encoder_new - relative_ec_new).ToString
                    makingdepth = True
                Else
                    makingdepth = False
                End If
                '=======================================================================
                If last_pro_status_new.ToLower = "on" And current_pro_status_new.ToLower = "off" Then
                    encoder_mem_new = current_depth_new
                    ready = False
                    makingdepth = False
                ElseIf last_pro_status_new.ToLower = "off" And current_pro_status_new.ToLower = "on" Then
                    relative_ec_new = current_encoder_new
                    ready = True
                ElseIf last_pro_status_new.ToLower = "off" And current_pro_status_new.ToLower = "off" Then
                    relative_ec_new = current_encoder_new
                    ready = False
                ElseIf last_pro_status_new.ToLower = "on" And current_pro_status_new.ToLower = "on" Then
                    ready = True
                End If
                '=======================================================================
            ElseIf jb_prox_mode_new.ToLower = "on" Then
                ' Entering manual "on" stores the current depth in temp_encoder_new and the count
                ' in relative_ec_new. From then on, depth follows the count on every tick whatever
                ' the status. encoder_mem_new mirrors the depth so that a later switch to auto
                ' continues from it.
                If Not last_proxi_mode_new.ToLower = "on" Then
                    ready = False
                    temp_encoder_new = current_depth_new
                    relative_ec_new = current_encoder_new
                    ready = True
                End If
                If ready Then
                    If Math.Abs(current_encoder_new - last_encoder_new) >= 1 Then
                        makingdepth = True
                    Else
                        makingdepth = False
                    End If
                    current_depth_new = current_encoder_new + temp_encoder_new - relative_ec_new
                    encoder_mem_new = current_depth_new
                End If
            Else
                ' Any other mode, such as "off" or empty, freezes depth.
                makingdepth = False
            End If
            ' The last_* fields must be saved after every comparison above, because the next tick
            ' detects mode and status edges and encoder motion against them.
            proxi_on_off = IIf(current_pro_status_new.ToLower = "on", True, False)
            last_makingdepth = makingdepth
            last_proxi_mode_new = jb_prox_mode_new
            last_pro_status_new = current_pro_status_new
            last_encoder_new = current_encoder_new


            'Some time counter 
            CycleCounter += 1
            Try
                If WilliamOption Then
                    ' In wall-clock mode, 12345 ms gives seconds "12" and hundredths
                    ' Convert.ToInt32(34.5), which is "34" because halves round to the nearest
                    ' even number.
                    Dim totaltime As Integer = (DateTime.Now - starttime).TotalMilliseconds
                    SecondsCounter = (totaltime \ 1000).ToString
                    HundredsSeconds = Convert.ToInt32(((totaltime / 1000) - (totaltime \ 1000)) * 100).ToString
                Else
                    ' Otherwise the time comes from tsp_orca. Both parts are truncated, so 12.3456
                    ' gives "12" and "34".
                    SecondsCounter = Math.Truncate(tsp_orca).ToString
                    HundredsSeconds = Math.Truncate((tsp_orca - SecondsCounter) * 100).ToString
                End If


                ' Each line has 12 pipe-terminated fields: channel1 to channel8, depth minus
                ' offset_ec, cycle count, seconds and hundredths.
                If Bririro500.IsOpen Then
                    ' lb_depth is updated only while the port is open. If it shows either of the
                    ' two listed counts, the four depth-state values are logged, and shown in a
                    ' message box in AdvancedMode.
                    lb_depth.Text = (current_depth_new - offset_ec).ToString
                    If lb_depth.Text = "-113412098" Or lb_depth.Text = "-113412851" Then
                        'Put a pop up to inform them
                        If AdvancedMode Then
                            MessageBox.Show("Pulses at -113412851 error, from the following: " & current_depth_new & "' " & encoder_mem_new & "' " & current_encoder_new & "' " & relative_ec_new)
                        End If
                        Console.WriteLine(current_depth_new)
                        Console.WriteLine(encoder_mem_new)
                        Console.WriteLine(current_encoder_new)
                        Console.WriteLine(relative_ec_new)
                    End If
                    'BRIRIRO502 -> GSC202
                    'tsp_orca is updated from the last orcatool in the original for-loop measuring orca speed
                    Bririro500.Write(channel1 + "|" + channel2 + "|" + channel3 + "|" + channel4 + "|" + channel5 + "|" + channel6 + "|" + channel7 + "|" + channel8 + "|" & (current_depth_new - offset_ec).ToString + "|" + CycleCounter.ToString + "|" + SecondsCounter + "|" + HundredsSeconds + "|" + vbCrLf)

                End If
            Catch ex As Exception
                Console.WriteLine("Depth error")
                Console.WriteLine(ex.Message)
                Console.WriteLine(tsp_orca)

            End Try
            ' The lost-device check runs only in wired mode. Each device is checked in its own
            ' Try, so one failing device does not stop the others.
            If WirelessMode = False Then
                For device As Int16 = 0 To cb_all_new.Count - 1
                    Try
                        ' A device is lost after more than 2000 ms with no message, unless its
                        ' checkbox text contains "battery". GSN_LostList makes the log line and
                        ' red label appear once per loss, while the error flag is set again on
                        ' every tick.
                        If NoMessageStopwatchList(device).ElapsedMilliseconds > 2000 And Not cb_all_new(device).Text.ToLower.Contains("battery") Then
                            Error_PIDList(device) = True
                            If GSN_LostList(device) = False Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + ld_list(device).Text + " is lost" + Space(1) + vbCrLf)
                                ld_list(device).ForeColor = Color.Red
                                Console.WriteLine("GSN device " + (device + 1).ToString + " is lost")
                                GSN_LostList(device) = True
                            End If
                            ' If the lost device fills an active role, that role's error flag is
                            ' set. Error_form is shown, or refreshed if it is already active,
                            ' unless that role's no_show flag is set. The ElseIf chain handles
                            ' only the first role whose pid matches.
                            If pidList(device) = active_cone Then
                                error_code_lost_cone = True
                                Console.WriteLine("active cone lost")
                                If Not Error_form.error_form_active Then
                                    If Not active_cone_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_cone_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If

                            ElseIf pidList(device) = active_ec Then
                                error_code_lost_ec = True
                                Console.WriteLine("active junctionbox lost")
                                ' With last_encoder_new at 0, the next movement test compares the
                                ' returning count against 0.
                                last_encoder_new = 0 'set last encdoer 0 so when it comes back it will not chage alot
                                If Not Error_form.error_form_active Then
                                    If Not active_jb_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_jb_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If

                            ElseIf pidList(device) = active_sheave Then
                                error_code_lost_sheave = True
                                Console.WriteLine("active sheave lost")

                                If Not Error_form.error_form_active Then
                                    If Not active_sheave_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_sheave_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If

                            ElseIf pidList(device) = active_latch Then
                                error_code_lost_latch = True
                                Console.WriteLine("active latch lost")
                                If Not Error_form.error_form_active Then
                                    If Not active_latch_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_latch_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If
                            ElseIf pidList(device) = active_BMS Then
                                error_code_lost_bms = True
                                Console.WriteLine("active bms lost")
                                If Not Error_form.error_form_active Then
                                    If Not active_bms_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_bms_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If
                            ElseIf pidList(device) = active_BMS2 Then
                                error_code_lost_bms2 = True
                                Console.WriteLine("active bms lost")
                                If Not Error_form.error_form_active Then
                                    If Not active_bms2_no_show Then
                                        Error_form.Show()
                                    End If
                                Else
                                    If Not active_bms2_no_show Then
                                        Error_form.Update_from()
                                    End If
                                End If

                            End If

                        Else
                            ' For a device that is still heard, the label goes back to black,
                            ' except for devices marked in no_aconeList or labels containing
                            ' "bms2".
                            If Not no_aconeList(device) Then 'only change color if it is not no auto cone, dealing with acone assignement
                                If Not ld_list(device).Text.ToLower.Contains("bms2") Then
                                    ld_list(device).ForeColor = Color.Black
                                End If

                            End If

                            ' A device marked lost gets a "re-discovered" log line only while
                            ' GSN_RdList is False. Both flags are then cleared, so the message is
                            ' written once per loss.
                            If Not GSN_RdList(device) And GSN_LostList(device) Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + ld_list(device).Text + " is re-discovered" + Space(1) + vbCrLf)
                                GSN_RdList(device) = False
                                GSN_LostList(device) = False
                            End If
                            ' When a lost active device reports again, its error flag and no_show
                            ' flag are cleared and the form is refreshed. If the device is not
                            ' already syncing, both refresh timers are stopped before
                            ' Synchronization runs. This handler does not restart them.
                            If error_code_lost_cone And pidList(device) = active_cone Then 'ACTIVE CONE IS DETECETD
                                Console.WriteLine("Want to sync?")
                                error_send = False
                                active_cone_no_show = False
                                error_code_lost_cone = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing1")

                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If


                            ElseIf error_code_lost_ec And pidList(device) = active_ec Then
                                error_send = False
                                active_jb_no_show = False
                                error_code_lost_ec = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing2")
                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If

                            ElseIf error_code_lost_sheave And pidList(device) = active_sheave Then
                                error_send = False
                                active_sheave_no_show = False
                                error_code_lost_sheave = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing2")

                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If

                            ElseIf error_code_lost_latch And pidList(device) = active_latch Then
                                error_send = False
                                active_latch_no_show = False
                                error_code_lost_latch = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing2")

                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If
                            ElseIf error_code_lost_bms And pidList(device) = active_BMS Then
                                error_send = False
                                active_bms_no_show = False
                                error_code_lost_bms = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing2")

                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If
                            ElseIf error_code_lost_bms2 And pidList(device) = active_BMS2 Then
                                error_send = False
                                active_bms2_no_show = False
                                error_code_lost_bms2 = False
                                Error_form.Update_from()
                                If syningList(device) = False Then
                                    RefreshTimer_update_new.Stop()
                                    RefreshTimer_send_new.Stop()

                                    Console.WriteLine("Syncing2")

                                    Synchronization()
                                    Error_PIDList(device) = False
                                    GSN_LostList(device) = False
                                    syningList(device) = False
                                End If
                            Else  ' no detects, and ready to move on from error
                                'Check if one is a cone
                                'checks for even only zero readings
                                If cb_all_new(device).Name.ToLower.Contains("cone") And Not pidList(device) = active_cone Then
                                    'If data not updating for twice the GSN2 timeout than this will set all to error = true
                                    If data_all_list(device)(0).Text = "0" And data_all_list(device)(1).Text = "0" And data_all_list(device)(2).Text = "0" And data_all_list(device)(3).Text = "0" And data_all_list(device)(4).Text = "0" Then
                                        Error_PIDList(device) = True 'this PID_error list block only channels risen from GSN2.0 error block/error device
                                        If syningList(device) = False Then
                                            RefreshTimer_update_new.Stop()
                                            RefreshTimer_send_new.Stop()

                                            Console.WriteLine("Syncing3")

                                            Synchronization()
                                            syningList(device) = False
                                        End If

                                    Else
                                        Error_PIDList(device) = False 'secure channel not to be blocked

                                    End If
                                End If
                                Error_form.Update_from()
                            End If
                        End If
                    Catch ex As Exception
                        Console.WriteLine("Device " + (device + 1).ToString + "1:")
                        Console.WriteLine(ex.Message)
                    End Try
                Next
            End If

        Catch ex As Exception
            Console.WriteLine("7294:")
            Console.WriteLine(ex.Message)
        End Try
    End Sub
#End Region

End Class
