Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.Management
Imports System.IO

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every tick of RefreshTimer_update_new and does one whole acquisition cycle in a
    ''' fixed order. It shows the newest GPS fix and steps the simulated pulse counter. It
    ''' decodes each device's latest hex packet into the raw labels (data_all_list) and
    ''' engineering labels (display_all_list), and turns the checked devices into the
    ''' channel1–channel8 strings. It then advances the depth logic, chooses a timestamp, writes
    ''' one record to Bririro500, and checks every device for loss or recovery. The last_*
    ''' fields, the running-average lists and the channel strings carry over between ticks.
    ''' </summary>
    Private Sub RefreshTimer_update_new_Tick(sender As Object, e As EventArgs) Handles RefreshTimer_update_new.Tick
        Try
            active_stop = False
            ' Reset to 0 every tick, and only the junction-box branch of the channel loop
            ' overwrites it. If that conversion throws, the value stays 0 and channel8 is sent
            ' as "0".
            Dim current_highest_depth As Integer = 0
            ' Caps the GPS backlog by dropping the ten oldest entries whenever more than ten
            ' are queued: with 15 entries 5 remain, with 11 only 1 remains. Only the last
            ' entry is read below, so older fixes matter only for bounding the list.
            If gps_rec.Count > 10 Then
                gps_rec.RemoveRange(0, 10)
            End If
            If gps_rec.Count > 0 Then
                Dim gps_lat As String = ""
                Dim gps_lng As String = ""

                ' The newest entry is read up to its first "|" and then split on commas, with
                ' field 0 as the latitude text and field 1 as the longitude text. An entry
                ' with no comma leaves the longitude empty.
                Dim gps_fields As String() = gps_rec.Last.Split("|")(0).Split(",")
                gps_lat = gps_fields(0)

                If gps_lat <> "" Then
                    lb_lat.Text = Gpgga_to_lat(gps_lat)
                End If

                If gps_fields.Length > 1 Then gps_lng = gps_fields(1)

                If gps_lng <> "" Then
                    lb_lng.Text = Gpgga_to_long(gps_lng)
                End If

                ' If either coordinate is empty, both labels are overwritten with "not valid",
                ' even one that was just converted, so the display never shows half a
                ' position.
                If Not (gps_lat <> "" And gps_lng <> "") Then
                    lb_lat.Text = "not valid"
                    lb_lng.Text = "not valid"
                End If
            End If

            ' The GPS line goes to the raw log only while no load cell is found or the
            ' pressure-sensor calibration is running. The per-device packet logging below uses
            ' the same guard. The line is built from the label captions and values, so it
            ' records what is on screen rather than the unconverted fields.
            If Not lc_is_found Or cal_psensor Then
                all_rec_raw.Add(DateTime.Now.ToString("H:mm:ss") + "|" + "Block|" + Label11.Text + ": " + lb_lat.Text + ", " + Label12.Text + ": " + lb_lng.Text + ", pc time [second]: |" + "GPS" + vbNewLine)
            End If

            ' Declared once per tick, starting at 0, and set only by the cone branch. If a
            ' cone packet is too short to supply it, the extended-field check uses the value
            ' from an earlier cone in this same tick, or 0.
            Dim temphex As Integer

            ' In simulation mode sim_pulses rises and falls between 0 and 1000. It climbs 20
            ' per tick with sim_ps "off", and on reaching 1000 it turns and falls 2 per tick
            ' with sim_ps "on". From 0 it takes 50 ticks to reach 1000 and 500 ticks to
            ' return. Both limits are hit exactly because 1000 is a multiple of 20 and of 2.
            If sim_started = True Then
                If sim_pulses >= 1000 Then
                    sim_sign = -1
                    sim_ps = "on"
                    sim_incr = 2
                ElseIf sim_pulses <= 0 Then
                    sim_sign = 1
                    sim_ps = "off"
                    sim_incr = 20
                End If
                sim_pulses += sim_sign * sim_incr
            End If

            ' Every per-device collection (pidList, pidList_buffer, pidList_String,
            ' cb_all_new, data_all_list, display_all_list, zeroft_List, with_t_List and the
            ' others) is indexed by the same i. They must therefore stay aligned and each hold
            ' at least NumberOfDevicesFound entries.
            For i = 0 To NumberOfDevicesFound - 1
                ' A device is decoded only once it has a pid and a non-empty buffer. The
                ' buffer is copied into pidList_String so the rest of the tick works on one
                ' snapshot. Characters 10–11 carry the message type ("75", "80", "05", "06" or
                ' "31"), and payload fields start at character 16. Every field is cut out by
                ' character offset: 2 characters are one byte, 4 a 16-bit value, 8 a 32-bit
                ' value and 16 a 64-bit value.
                If pidList(i) <> "" And pidList_buffer(i).Count > 0 Then 'if all pid filled.
                    pidList_String(i) = pidList_buffer(i)
                    If Not lc_is_found Or cal_psensor Then
                        ' Each packet is logged with the clock time before it is decoded,
                        ' under the same load-cell guard as the GPS line.
                        all_rec_raw.Add(DateTime.Now.ToString("H:mm:ss") + "|" + pidList_String(i))
                    End If
                    If pidList_String(i) <> "" Then
                        ' Devices are recognised by their lower-cased checkbox name, and the
                        ' first matching test wins, so the order of this chain matters.
                        ' "latch2" must be tested before "latch", which would also match it.
                        ' "bms2" and "bms" are compared for equality rather than containment.
                        If cb_all_new(i).Name.ToLower.Contains("cone") Then
                            Try
                                ' A cone is decoded only from packets of type "75"; any other
                                ' type leaves its labels holding their previous values.
                                If pidList_String(i).Substring(10, 2) = "75" Then
                                    If Not PlateLoadCone Then
                                        If pidList_String(i).Count >= 15 Then
                                            ' temphex comes from characters 12–15 and later
                                            ' decides whether the packet carries the extended
                                            ' float and temperature fields.
                                            temphex = Convert.ToInt32((pidList_String(i).Substring(12, 4)), 16)
                                        End If
                                        ' Convert.ToInt32 with base 16 reads eight hex digits
                                        ' as a two's-complement 32-bit number, so "00000100"
                                        ' gives 256 and "FFFFFFFF" gives -1. Channel 0 is kept
                                        ' raw here.
                                        data_all_list(i)(0).Text = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16).ToString
                                        ' Channels 1 and 2 each sit in their own Try. A packet
                                        ' too short for them shows "-" in that slot, and the
                                        ' remaining fields are still decoded.
                                        Try
                                            data_all_list(i)(1).Text = Convert.ToInt32((pidList_String(i).Substring(24, 8)), 16).ToString
                                        Catch ex As Exception
                                            data_all_list(i)(1).Text = "-"
                                        End Try
                                        Try
                                            ' The raw channel 2 value is multiplied by
                                            ' zeroft_List(i), which the channel loop below
                                            ' treats as 0 or 1. With 0 the slot shows 0 instead
                                            ' of the sensor reading.
                                            data_all_list(i)(2).Text = (Convert.ToInt32((pidList_String(i).Substring(32, 8)), 16) * zeroft_List(i)).ToString
                                        Catch ex As Exception
                                            data_all_list(i)(2).Text = "-"
                                        End Try
                                        ' The 16-bit fields are signed, so "FFFF" gives -1 and
                                        ' "8000" gives -32768. Slot 3 comes from characters
                                        ' 48–51 and slot 4 from 44–47, the reverse of their
                                        ' order in the packet.
                                        data_all_list(i)(3).Text = Convert.ToInt16((pidList_String(i).Substring(48, 4)), 16).ToString
                                        data_all_list(i)(4).Text = Convert.ToInt16((pidList_String(i).Substring(44, 4)), 16).ToString
                                        ' The 64-bit unsigned counter at characters 64–79 is
                                        ' multiplied by 10 and divided by 1,000,000, giving
                                        ' the value later used as seconds; a counter of 150000
                                        ' gives 1.5. Every device timestamp in this method
                                        ' uses the same scaling.
                                        tsp_cone = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(64, 16)), 16) * 10) / 1000000
                                        ' With EngineeringRequired set, the zero-corrected,
                                        ' scaled values go into display_all_list.
                                        ' data_all_list keeps the raw counts, which the
                                        ' channel loop below reads.
                                        If EngineeringRequired Then
                                            display_all_list(i)(0).Text = (((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) * gain_ch(0)) * area_ch(0)).ToString("f2")
                                            Try
                                                ' Pore channel: (raw − u_zero) × gain_ch(2) × 10 ×
                                                ' Bar2MPa, with three decimals. With raw 1100,
                                                ' u_zero 1000 and gain 0.01, the bracket is 100 ×
                                                ' 0.1 = 10, which is then multiplied by Bar2MPa. A
                                                ' "-" in the raw slot becomes 0 through Val rather
                                                ' than failing.
                                                display_all_list(i)(2).Text = (((Val(data_all_list(i)(2).Text) - Val(u_zero.Text)) * (gain_ch(2) * 10)) * Bar2MPa).ToString("f3")
                                            Catch ex As Exception
                                                display_all_list(i)(2).Text = "-"
                                            End Try
                                            ' Both tilt slots use (raw − zero_ixiy) × k_ixiy
                                            ' with one decimal, with index 0 for slot 3 and
                                            ' index 1 for slot 4.
                                            display_all_list(i)(3).Text = ((Val(data_all_list(i)(3).Text) - zero_ixiy(0)) * k_ixiy(0)).ToString("f1")
                                            display_all_list(i)(4).Text = ((Val(data_all_list(i)(4).Text) - zero_ixiy(1)) * k_ixiy(1)).ToString("f1")
                                            ' ConeType chooses the sleeve formula. For type 0,
                                            ' channel 1 is scaled by area_ch(1)/area_ch(0), the
                                            ' channel 0 total is subtracted, and the difference
                                            ' is multiplied by area_ch(1). Example: net channel
                                            ' 0 of 50, net channel 1 of 60, area_ch(1) 2 and
                                            ' area_ch(0) 1 give below_cone 120 and a slot value
                                            ' of (120 − 50) × 2 = 140.000. Type 1 scales channel
                                            ' 1 alone. Any other type only logs a warning and
                                            ' leaves slot 1 unchanged.
                                            If ConeType = 0 Then
                                                Dim tot_pore As Double

                                                tot_pore = ((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) * gain_ch(0))
                                                Dim below_cone As Double = ((Val(data_all_list(i)(1).Text) - Val(fs_zero.Text)) * gain_ch(1)) * (area_ch(1) / area_ch(0))
                                                display_all_list(i)(1).Text = ((below_cone - tot_pore) * area_ch(1)).ToString("f3")
                                            ElseIf ConeType = 1 Then
                                                display_all_list(i)(1).Text = (((Val(data_all_list(i)(1).Text) - Val(fs_zero.Text)) * gain_ch(1)) * area_ch(1)).ToString("f3")
                                            Else
                                                Console.WriteLine("WARNING UNIDENTIFIED CONE TYPE DETECTED ACCORDING TO CAL-FILE")
                                            End If
                                        End If
                                        ' The extended fields from character 80 on are read
                                        ' only when temphex is between 33 and 1023. Outside
                                        ' that range, slots 5 and 6 keep their previous
                                        ' contents.
                                        If (temphex > 32 And temphex < 1024) Then
                                            ' ConvertHexToSingle decodes the eight characters at
                                            ' 80–87. The same value goes to the raw slot and,
                                            ' when enabled, the engineering slot, with two
                                            ' decimals.
                                            data_all_list(i)(5).Text = Format(ConvertHexToSingle((pidList_String(i).Substring(80, 8))), "0.00")
                                            If EngineeringRequired Then
                                                display_all_list(i)(5).Text = Format(ConvertHexToSingle((pidList_String(i).Substring(80, 8))), "0.00")
                                            End If
                                            If with_t_List(i) Then
                                                ' A raw temperature word of 54768 counts as no
                                                ' reading. Both slots show "-", and T_Ext_value0 is
                                                ' set to "-", which the channel loop later passes to
                                                ' Ext_temp.
                                                If (Convert.ToUInt16((pidList_String(i).Substring(88, 4)), 16)).ToString = "54768" Then
                                                    data_all_list(i)(6).Text = "-"
                                                    If EngineeringRequired Then
                                                        display_all_list(i)(6).Text = "-"
                                                    End If
                                                    T_Ext_value0 = "-"
                                                Else
                                                    data_all_list(i)(6).Text = (Convert.ToUInt16((pidList_String(i).Substring(88, 4)), 16)).ToString
                                                    If EngineeringRequired Then
                                                        ' Engineering temperature = (Ext_temp(raw) −
                                                        ' zero_temperature) × k_temperature, with two
                                                        ' decimals. Ext_temp receives the unsigned 16-bit
                                                        ' raw word.
                                                        display_all_list(i)(6).Text = ((Ext_temp(Convert.ToUInt16((pidList_String(i).Substring(88, 4)), 16)) - zero_temperature) * k_temperature).ToString("f2")
                                                    End If
                                                    ' T_Ext_value0 is a single shared field, so with
                                                    ' more than one cone, the last one decoded in this
                                                    ' tick supplies channel6.
                                                    T_Ext_value0 = (Convert.ToUInt16((pidList_String(i).Substring(88, 4)), 16)).ToString
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' Handles the plate-load cone layout. Setting this
                                        ' flag switches the later timestamp choice to elapsed
                                        ' PC time, and nothing in this method clears it again.
                                        WilliamOption = True
                                        data_all_list(i)(0).Text = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16).ToString
                                        Dim aca, acb, acc As Double
                                        Try
                                            ' The three accelerometer axes are little-endian
                                            ' 16-bit words, so their two bytes are swapped
                                            ' before conversion: characters "3412" become "1234"
                                            ' and give 4660.
                                            aca = Convert.ToInt16(pidList_String(i).Substring(26, 2) + pidList_String(i).Substring(24, 2), 16)
                                            acb = Convert.ToInt16(pidList_String(i).Substring(30, 2) + pidList_String(i).Substring(28, 2), 16)
                                            acc = Convert.ToInt16(pidList_String(i).Substring(34, 2) + pidList_String(i).Substring(32, 2), 16)
                                            ' Roll and pitch are atan2 angles in degrees, and
                                            ' dividing both arguments by 100 leaves the angle
                                            ' unchanged. The raw slots store (angle + 180) × 100
                                            ' with no decimals. For example, aca 0 and acc 100
                                            ' give 0° and "18000"; aca 100 and acc 100 give 45°
                                            ' and "22500".
                                            Dim RollCorrect = Math.Atan2(aca / 100, acc / 100) * (180 / Math.PI)
                                            Dim PitchCorrect = Math.Atan2(acb / 100, acc / 100) * (180 / Math.PI)
                                            data_all_list(i)(1).Text = ((RollCorrect + 180) * 100).ToString("f0")
                                            data_all_list(i)(2).Text = ((PitchCorrect + 180) * 100).ToString("f0")
                                        Catch ex As Exception
                                            Console.WriteLine(ex)
                                        End Try

                                        ' The engineering force is (raw − qc_zero) ×
                                        ' gain_ch(0) × area_ch(0). The engineering angles take
                                        ' the atan2 arguments in the opposite order, so aca 0
                                        ' and acc 100 show 90.00 here while the raw slot holds
                                        ' 18000. If the axis decode above threw, all three
                                        ' axes stay 0 and atan2(0, 0) gives 0.
                                        If EngineeringRequired Then
                                            display_all_list(i)(0).Text = (((Val(data_all_list(i)(0).Text) - Val(qc_zero.Text)) * gain_ch(0)) * area_ch(0)).ToString("f2")

                                            Dim RollCorrect = Math.Atan2(acc / 100, aca / 100) * (180 / Math.PI)
                                            Dim PitchCorrect = Math.Atan2(acc / 100, acb / 100) * (180 / Math.PI)
                                            Try
                                                display_all_list(i)(1).Text = RollCorrect.ToString("f2")
                                            Catch ex As Exception
                                                display_all_list(i)(1).Text = "-"
                                            End Try
                                            Try
                                                display_all_list(i)(2).Text = PitchCorrect.ToString("f2")
                                            Catch ex As Exception
                                                display_all_list(i)(2).Text = "-"
                                            End Try
                                        End If
                                        ' These fields lie outside the inner Try. A packet too
                                        ' short for them throws to the cone handler below, and
                                        ' the later slots of this device keep their old
                                        ' values.
                                        data_all_list(i)(3).Text = Convert.ToInt16((pidList_String(i).Substring(44, 4)), 16).ToString
                                        data_all_list(i)(4).Text = Convert.ToInt16((pidList_String(i).Substring(40, 4)), 16).ToString
                                        data_all_list(i)(5).Text = Format(ConvertHexToSingle((pidList_String(i).Substring(60, 8))), "0.00")
                                    End If
                                End If
                            Catch msg As System.Exception
                                ' Catches any decoding failure for this cone only; the loop
                                ' carries on with the next device.
                                Console.WriteLine(msg.Message + " " + "cone 1 temperature prob")
                            End Try

                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("temperature module") Then
                            Try
                                ' Four single-byte values go into slots 0–3, and the timestamp
                                ' at characters 20–35 goes into tsp_orca.
                                If pidList_String(i).Substring(10, 2) = "75" Then
                                    data_all_list(i)(0).Text = Convert.ToInt16((pidList_String(i).Substring(12, 2)), 16).ToString
                                    data_all_list(i)(1).Text = Convert.ToInt16((pidList_String(i).Substring(14, 2)), 16).ToString
                                    data_all_list(i)(2).Text = Convert.ToInt16((pidList_String(i).Substring(16, 2)), 16).ToString
                                    data_all_list(i)(3).Text = Convert.ToInt16((pidList_String(i).Substring(18, 2)), 16).ToString
                                    tsp_orca = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(20, 16)), 16) * 10) / 1000000

                                End If

                            Catch exc As System.Exception
                                Console.WriteLine(exc.Message + " Magnetometer")
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("magneto") Then
                            Try
                                ' Magnetometer packets use the cone's timestamp position and
                                ' the tsp_cone field, so the time-source choice later treats a
                                ' magnetometer like a cone. Slot 0 comes from characters 48–51
                                ' and slot 1 from 44–47.
                                If pidList_String(i).Substring(10, 2) = "75" Then
                                    If pidList_String(i).Count >= 15 Then
                                        Dim mag_temphex As Integer = Convert.ToInt32((pidList_String(i).Substring(12, 4)), 16)
                                    End If
                                    data_all_list(i)(0).Text = Convert.ToInt16((pidList_String(i).Substring(48, 4)), 16).ToString 'Int16 = 16 bits = 2 bytes = 4 hex
                                    data_all_list(i)(1).Text = Convert.ToInt16((pidList_String(i).Substring(44, 4)), 16).ToString
                                    tsp_cone = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(64, 16)), 16) * 10) / 1000000
                                End If

                            Catch exc As System.Exception
                                Console.WriteLine(exc.Message + " Magnetometer")
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("uxo") Then
                            Try
                                If pidList_String(i).Substring(10, 2) = "75" Then
                                    If pidList_String(i).Count >= 15 Then
                                        Dim mag_temphex As Integer = Convert.ToInt32((pidList_String(i).Substring(12, 4)), 16)
                                    End If
                                    ' Each acceleration axis is a signed 16-bit word minus its
                                    ' UXO zero offset, and the result is held as an Integer.
                                    Dim ACCAxFloat = Convert.ToInt16((pidList_String(i).Substring(40, 4)), 16) - UXOAxZero 'Int16 = 16 bits = 2 bytes = 4 hex
                                    Dim ACCAx As Integer = ACCAxFloat.ToString
                                    Dim ACCAyFloat = Convert.ToInt16((pidList_String(i).Substring(44, 4)), 16) - UXOAyZero
                                    Dim ACCAy As Integer = ACCAyFloat.ToString
                                    Dim ACCAzFloat = Convert.ToInt16((pidList_String(i).Substring(48, 4)), 16) - UXOAzZero
                                    ' Each tilt is the arctangent of one axis over the length
                                    ' of the other two, in degrees. With x 100, y 0 and z 100,
                                    ' the X tilt is atan(100/100) = 45°, the Y tilt is
                                    ' atan(0/141.4) = 0°, and the total is sqrt(45² + 0²) =
                                    ' 45°. When the other two axes are both 0 and this one is
                                    ' not, the division gives infinity and the tilt is ±90°.
                                    Dim ACCAz As Integer = ACCAzFloat.ToString

                                    ' Calculate Inclinometer X-Position:
                                    UXOIx = (Math.Atan(ACCAz / Math.Pow((Math.Pow(ACCAy, 2) + Math.Pow(ACCAx, 2)), 0.5))) * 180 / Math.PI

                                    ' Calculate Inclinometer Y-Position:
                                    UXOIy = (Math.Atan(ACCAy / Math.Pow((Math.Pow(ACCAz, 2) + Math.Pow(ACCAx, 2)), 0.5))) * 180 / Math.PI

                                    ' Find Summed X and Y Inclinometer values:
                                    UXOItot = Math.Pow(
                                        (Math.Pow(UXOIx, 2) + Math.Pow(UXOIy, 2)), 0.5)


                                    ' Display X and Y Inclinometer Values:
                                    Try
                                        ' The text-box updates have their own handler, so a
                                        ' display failure does not stop the tilts from being
                                        ' stored in slots 0 and 1.
                                        UpdateTxtBxUXOIx(UXOIx.ToString("F2"))
                                        UpdateTxtBxUXOIy(UXOIy.ToString("F2"))
                                        UpdateTxtBxUXOItot(UXOItot.ToString("F2"))
                                    Catch ex As System.Exception
                                        Console.WriteLine(ex.Message)
                                    End Try
                                    data_all_list(i)(0).Text = UXOIx.ToString("F2")
                                    data_all_list(i)(1).Text = UXOIy.ToString("F2")
                                    tsp_cone = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(64, 16)), 16) * 10) / 1000000
                                End If

                            Catch exc As Exception
                                Console.WriteLine(exc.Message + " Magnetometer + UXO")
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("latch2") Then
                            ' For type "80" packets, slot 3 shows the whole 32-bit word at 16.
                            ' latch_1 and latch_2 come from the bytes at 16 and 18, and slots
                            ' 1 and 2 show the bytes at 24 and 26 as "ON"/"Off". A byte counts
                            ' as set only when it is exactly "01".
                            If pidList_String(i).Substring(10, 2) = "80" Then
                                data_all_list(i)(3).Text = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16).ToString
                                latch_1 = IIf(pidList_String(i).Substring(16, 2) = "01", True, False)
                                data_all_list(i)(1).Text = IIf(pidList_String(i).Substring(24, 2) = "01", "ON", "Off")
                                latch_2 = IIf(pidList_String(i).Substring(18, 2) = "01", True, False)
                                data_all_list(i)(2).Text = IIf(pidList_String(i).Substring(26, 2) = "01", "ON", "Off")
                                ' The state is known only when exactly one flag is set.
                                ' latch_1 alone gives "Latching" and sets ever_latched, which
                                ' this method never clears. latch_2 alone gives "Landed", and
                                ' both or neither give "unknown". Bytes "01","00" therefore
                                ' give Latching.
                                If latch_1 = True And latch_2 = False Then
                                    data_all_list(i)(0).Text = "Latching"
                                    ever_latched = True
                                ElseIf latch_2 = True And latch_1 = False Then
                                    data_all_list(i)(0).Text = "Landed"
                                Else
                                    data_all_list(i)(0).Text = "unknown"
                                End If
                            End If

                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("latch") Then
                            If pidList_String(i).Substring(10, 2) = "80" Then
                                ' In the single-latch layout, the bytes at 16 and 18 serve
                                ' both as the flags and as the ON/Off slots.
                                latch_1 = IIf(pidList_String(i).Substring(16, 2) = "01", True, False)
                                data_all_list(i)(1).Text = IIf(pidList_String(i).Substring(16, 2) = "01", "ON", "Off")
                                latch_2 = IIf(pidList_String(i).Substring(18, 2) = "01", True, False)
                                data_all_list(i)(2).Text = IIf(pidList_String(i).Substring(18, 2) = "01", "ON", "Off")
                                If latch_1 = True And latch_2 = False Then
                                    data_all_list(i)(0).Text = "Latching"
                                    ever_latched = True
                                ElseIf latch_2 = True And latch_1 = False Then
                                    data_all_list(i)(0).Text = "Landed"
                                Else
                                    data_all_list(i)(0).Text = "unknown"
                                End If
                            End If
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("psensor") Then
                            If pidList_String(i).Substring(10, 2) = "80" Then
                                ' zero_lc is a one-shot request shared with the load branch.
                                ' The first pressure or load packet after it is set stores
                                ' extra_zero = raw − lc_zero_list(i) and clears it, so that
                                ' reading becomes the new zero. With raw 5000 and lc_zero
                                ' 4000, extra_zero is 1000, and a later raw 5200 shows (5200 −
                                ' 4000 − 1000) × lc_gain = 200 × lc_gain.
                                If zero_lc Then
                                    extra_zero = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16) - lc_zero_list(i)
                                    zero_lc = False
                                End If
                                data_all_list(i)(1).Text = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16).ToString
                                data_all_list(i)(0).Text = Format(((((Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16)) - lc_zero_list(i)) - extra_zero) * lc_gain(i)), "0.00")
                                ' The formatted engineering text is parsed back into
                                ' P_sensor_bar and validate_lc_kn. lc_kn_raw is the raw count
                                ' minus extra_zero only, not minus lc_zero_list, and it is the
                                ' value written into the "E|" log line.
                                P_sensor_bar = Convert.ToDouble(data_all_list(i)(0).Text)
                                validate_lc_kn = P_sensor_bar
                                lc_kn_raw = (Val(data_all_list(i)(1).Text) - extra_zero).ToString
                            End If

                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("load") Then
                            ' Same zeroing and scaling as the pressure sensor. Here slot 0
                            ' holds the engineering value and slot 1 the raw count, and
                            ' P_sensor_bar is left alone.
                            If pidList_String(i).Substring(10, 2) = "80" Then
                                If zero_lc Then
                                    extra_zero = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16) - lc_zero_list(i)
                                    zero_lc = False
                                End If
                                data_all_list(i)(0).Text = Format(((((Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16)) - lc_zero_list(i)) - extra_zero) * lc_gain(i)), "0.00")
                                data_all_list(i)(1).Text = Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16).ToString
                                'Remember conversion factor!
                                validate_lc_kn = data_all_list(i)(0).Text
                                lc_kn_raw = (Val(data_all_list(i)(1).Text) - extra_zero).ToString
                            End If
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("gateway") Then
                            Try
                                ' A gateway packet of type "05" carries the node count in the
                                ' byte at 16. GetLatestWirelessDevice runs only when the count
                                ' rises above total_found_node, so a falling count never
                                ' triggers it and the highest count seen is kept.
                                If pidList_String(i).Substring(10, 2) = "05" Then
                                    data_all_list(i)(0).Text = Convert.ToInt16((pidList_String(i).Substring(16, 2)), 16).ToString
                                    If total_found_node < Val(data_all_list(i)(0).Text) Then
                                        total_found_node = Val(data_all_list(i)(0).Text)
                                        GetLatestWirelessDevice()
                                    End If
                                ElseIf pidList_String(i).Substring(10, 2) = "06" Then
                                    Console.WriteLine("Get node details fired in between")
                                End If
                                ' Slot 1 shows tweeter_is_found on every gateway packet
                                ' whatever its type. Exceptions in this branch are dropped
                                ' without logging.
                                data_all_list(i)(1).Text = IIf(tweeter_is_found = True, "Found", "Not found")
                            Catch exc As System.Exception

                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("orcatool") Then
                            Try
                                ' The pulse count is the signed 32-bit word at 16 times
                                ' inverted. Slot 1 divides it by PulsesPerCm and keeps one
                                ' decimal, so 1234 pulses at 10 per cm give "123.4".
                                data_all_list(i)(0).Text = (inverted * Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16)).ToString

                                ' -113412851 is treated as a suspect reading. It is logged,
                                ' and in AdvancedMode shown in a message box with the packet
                                ' text. Decoding then carries on with the same value.
                                If Val(data_all_list(i)(0).Text) = "-113412851" Then
                                    If AdvancedMode Then
                                        MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(i).ToString)
                                    End If

                                    Console.WriteLine("Strange input from orcatool")
                                    Console.WriteLine(pidList_String(i).ToString)
                                    Console.WriteLine(Convert.ToInt32((pidList_String(i).Substring(16, 8).ToString), 16))
                                End If

                                data_all_list(i)(1).Text = Format(Val(data_all_list(i)(0).Text) * 1 / Val(PulsesPerCm), "0.0")
                                ' OrcaStrokeDistance is parsed back from the formatted text,
                                ' so it carries the one-decimal rounding.
                                OrcaStrokeDistance = CDec(data_all_list(i)(1).Text)
                                'Orca stroke speed
                                tsp_orca = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(26, 16)), 16) * 10) / 1000000
                                ' Distance and timestamp samples are added and removed as
                                ' pairs, so that index k in both lists refers to the same
                                ' packet. The window is bounded at OrcaRunningAvarage + 1
                                ' entries.
                                If Orca_distance_list.Count < OrcaRunningAvarage + 1 Then
                                    Orca_distance_list.Add((Convert.ToDouble(data_all_list(i)(1).Text)))
                                    tsp_list_orca.Add(tsp_orca)
                                Else
                                    Try
                                        While Orca_distance_list.Count > OrcaRunningAvarage
                                            Orca_distance_list.RemoveAt(0)
                                            tsp_list_orca.RemoveAt(0)
                                        End While
                                    Catch ex As System.Exception
                                        Orca_distance_list.RemoveAt(0)
                                        tsp_list_orca.RemoveAt(0)
                                    End Try
                                    Orca_distance_list.Add((Convert.ToDouble(data_all_list(i)(1).Text)))
                                    tsp_list_orca.Add(tsp_orca)
                                End If
                                If Orca_distance_list.Count >= 2 Then
                                    Try
                                        ' Speed is the last distance step over the last time
                                        ' step. 120.0 cm at 10.0 s followed by 123.0 cm at
                                        ' 10.5 s gives 6.0. When both distance and time are
                                        ' unchanged, the division is 0/0 and the NaN is
                                        ' replaced by 0, so the average stays a number.
                                        Dim OrcaSpeedTemp = (Orca_distance_list(Orca_distance_list.Count - 1) - Orca_distance_list(Orca_distance_list.Count - 2)) / (tsp_list_orca(tsp_list_orca.Count - 1) - tsp_list_orca(tsp_list_orca.Count - 2))
                                        If Double.IsNaN(OrcaSpeedTemp) Then
                                            Orca_velocity_list.Add(0)
                                        Else
                                            Orca_velocity_list.Add(OrcaSpeedTemp)
                                        End If

                                    Catch exc As Exception
                                        Console.WriteLine(exc.Message + " OrcaSpeedTemp calculation")
                                    End Try
                                    ' The velocity list is trimmed to the newest
                                    ' OrcaRunningAvarage values, and their mean goes to slot 2
                                    ' and OrcaStrokeSpeed. The "F|" line is logged on every
                                    ' such packet, without the load-cell guard used for the
                                    ' other log lines.
                                    If Orca_velocity_list.Count >= OrcaRunningAvarage Then
                                        While Orca_velocity_list.Count > OrcaRunningAvarage
                                            Orca_velocity_list.RemoveAt(0)
                                        End While
                                    End If
                                    data_all_list(i)(2).Text = Format(Orca_velocity_list.Average, "0.0")
                                    OrcaStrokeSpeed = Orca_velocity_list.Average
                                    all_rec_raw.Add("F|Orca_stroke: " + OrcaStrokeDistance.ToString + " Orcaspeed: " + OrcaStrokeSpeed.ToString + vbNewLine)
                                End If
                                'Orcaspeed end
                            Catch exc As Exception
                                Console.WriteLine(exc.Message + "orcatool")
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower = "bms2" Then
                            Try
                                ' The first status byte is expanded to an 8-character binary
                                ' string. The top bit is the charging flag and the low 7 bits
                                ' are the state of charge. "E4" becomes 11100100, meaning
                                ' charging at 100 %, and "40" becomes 01000000, meaning
                                ' discharging at 64 %.
                                Dim bi2 As String = Convert.ToString(Convert.ToInt32((pidList_String(i).Substring(16, 2)), 16), 2).PadLeft(8, "0")

                                If pidList_String(i).Substring(10, 2) = "31" Then
                                    ' if state of charge >100 then errors
                                    Dim bms2_index As Integer = bms2_dic(i)
                                    ' A state of charge above 100 marks a fault frame. If the
                                    ' six characters at 16 are "ffffff", the out-of-range
                                    ' value itself is shown beside "Fault". If only the first
                                    ' four are "ffff", the byte at 20 is decoded the same way
                                    ' and coloured. Otherwise the slot shows "Unknown" and the
                                    ' bar is left as it was.
                                    If Convert.ToInt32(bi2.Substring(1, 7), 2) > 100 Then
                                        If pidList_String(i).Substring(16, 6).ToLower = "ffffff" Then
                                            data_all_list(i)(0).Text = "Fault"
                                            prog_list(bms2_index).Value = Convert.ToInt32(bi2.Substring(1, 7), 2)
                                            BMS2BatteryPercentage = Convert.ToInt32(bi2.Substring(1, 7), 2)
                                            batter_perc_l(bms2_index).Text = Convert.ToInt32(bi2.Substring(1, 7), 2).ToString + "%"
                                        ElseIf pidList_String(i).Substring(16, 4).ToLower = "ffff" Then
                                            data_all_list(i)(0).Text = "Fault"
                                            Dim bi3 As String = Convert.ToString(Convert.ToInt32((pidList_String(i).Substring(20, 2)), 16), 2).PadLeft(8, "0")
                                            prog_list(bms2_index).Value = Convert.ToInt32(bi3.Substring(1, 7), 2)
                                            BMS2BatteryPercentage = Convert.ToInt32(bi3.Substring(1, 7), 2)
                                            batter_perc_l(bms2_index).Text = Convert.ToInt32(bi3.Substring(1, 7), 2).ToString + "%"

                                            ' Bar colours: 30 % or less is red, 31–59 % orange,
                                            ' and 60 % or more green. So 30 is red, 45 orange
                                            ' and 60 green.
                                            If prog_list(bms2_index).Value <= 30 Then
                                                ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Red)
                                            ElseIf prog_list(bms2_index).Value > 30 And prog_list(bms2_index).Value < 60 Then
                                                ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Orange)
                                            ElseIf prog_list(bms2_index).Value >= 60 Then
                                                ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Green)
                                            End If

                                        Else
                                            data_all_list(i)(0).Text = "Unknown"
                                        End If

                                    Else
                                        If bi2.Substring(0, 1) = "0" Then
                                            data_all_list(i)(0).Text = "Discharge"
                                        ElseIf bi2.Substring(0, 1) = "1" Then
                                            data_all_list(i)(0).Text = "Charging"
                                        Else
                                            data_all_list(i)(0).Text = "Unknown"
                                        End If
                                        prog_list(bms2_index).Value = Convert.ToInt32(bi2.Substring(1, 7), 2)
                                        BMS2BatteryPercentage = Convert.ToInt32(bi2.Substring(1, 7), 2)
                                        batter_perc_l(bms2_index).Text = Convert.ToInt32(bi2.Substring(1, 7), 2).ToString + "%"
                                        If prog_list(bms2_index).Value <= 30 Then
                                            ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Red)
                                        ElseIf prog_list(bms2_index).Value > 30 And prog_list(bms2_index).Value < 60 Then
                                            ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Orange)
                                        ElseIf prog_list(bms2_index).Value >= 60 Then
                                            ChangeProgBarColor(prog_list(bms2_index), ProgressBarColor.Green)
                                        End If
                                    End If
                                End If
                            Catch msg As System.Exception
                                Console.WriteLine(pidList_String(i))
                                Console.WriteLine(msg.Message + " bms2 exception")
                            End Try

                        ElseIf cb_all_new.Item(i).Name.ToLower = "bms" Then
                            ' The older BMS packet is decoded only when Hex_2_binary of its
                            ' six status characters returns exactly 24 digits. The charge flag
                            ' and percentage come from the first byte as for BMS2, with no
                            ' fault check and no update of BMS2BatteryPercentage.
                            If Hex_2_binary(pidList_String(i).Substring(16, 6)).Length = 24 Then
                                Try
                                    If pidList_String(i).Substring(10, 2) = "31" Then
                                        Dim bms_index As Integer = bms_dic(i)
                                        Dim bi As String = Convert.ToString(Convert.ToInt32((pidList_String(i).Substring(16, 2)), 16), 2).PadLeft(8, "0")

                                        If bi.Substring(0, 1) = "0" Then
                                            data_all_list(i)(0).Text = "Discharge"

                                        ElseIf bi.Substring(0, 1) = "1" Then
                                            data_all_list(i)(0).Text = "Charging"
                                        Else
                                            data_all_list(i)(0).Text = "unknown"

                                        End If

                                        prog_list(bms_index).Value = Convert.ToInt32(bi.Substring(1, 7), 2)
                                        batter_perc_l(bms_index).Text = Convert.ToInt32(bi.Substring(1, 7), 2).ToString + "%"
                                        If prog_list(bms_index).Value <= 30 Then
                                            ChangeProgBarColor(prog_list(bms_index), ProgressBarColor.Red)
                                        ElseIf prog_list(bms_index).Value > 30 And prog_list(bms_index).Value < 60 Then
                                            ChangeProgBarColor(prog_list(bms_index), ProgressBarColor.Orange)
                                        ElseIf prog_list(bms_index).Value >= 60 Then
                                            ChangeProgBarColor(prog_list(bms_index), ProgressBarColor.Green)
                                        End If
                                    End If

                                Catch msg As System.Exception
                                    Console.WriteLine(msg.Message + "bms")
                                End Try
                            End If
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("sheave") Then
                            ' Fixed arguments passed to MASensorCalculation with every sheave
                            ' load reading.
                            Dim res As Double = 93.15
                            Dim ful As Integer = 100000

                            Try
                                If pidList_String(i).Substring(10, 2) = "80" Then
                                    ' The distance count is the signed 32-bit word at 16 times
                                    ' inverted, minus SheaveDistanceZeroValue. Slot 1
                                    ' multiplies it by SheaveConversionFactorDistance and
                                    ' rounds to a whole number.
                                    data_all_list(i)(0).Text = ((inverted * Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16)) - SheaveDistanceZeroValue).ToString
                                    Dim load As String = data_all_list(i)(0).Text
                                    ' The load is the 32-bit word at 24 passed through
                                    ' MASensorCalculation and scaled by
                                    ' SheaveLoadConversionFactor. Convert.ToInt32 rounds
                                    ' halves to even, so 12.5 becomes 12 and 13.5 becomes 14.
                                    data_all_list(i)(3).Text = Convert.ToInt32(MASensorCalculation(Convert.ToInt32(pidList_String(i).Substring(24, 8), 16), res, ful) * SheaveLoadConversionFactor)
                                    data_all_list(i)(1).Text = Format(CDbl(load) * Convert.ToDouble(SheaveConversionFactorDistance), "0")
                                    SheaveLoad = CInt(data_all_list(i)(3).Text)
                                    SheaveDistance = CDec(data_all_list(i)(1).Text)
                                    ' Sheave timestamp at characters 34–49.
                                    tsp_sheave = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(34, 16)), 16) * 10) / 1000000
                                    ' Distance and timestamp pairs are held in a window of at
                                    ' most ten entries.
                                    If Sheave_distance_list.Count < 10 Then
                                        Sheave_distance_list.Add(Convert.ToDouble(data_all_list(i)(1).Text))
                                        tsp_list_sheave.Add(tsp_sheave)
                                    Else
                                        Try
                                            Sheave_distance_list.RemoveAt(0)
                                            tsp_list_sheave.RemoveAt(0)
                                        Catch ex As Exception
                                            Sheave_distance_list.RemoveAt(0)
                                            tsp_list_sheave.RemoveAt(0)
                                        End Try
                                        Sheave_distance_list.Add(Convert.ToDouble(data_all_list(i)(1).Text))
                                        tsp_list_sheave.Add(tsp_sheave)
                                    End If
                                    ' Here speed needs more than two samples, one more than
                                    ' the orcatool branch. It is the last distance step over
                                    ' the last time step, and a NaN from an unchanged pair
                                    ' becomes 0.
                                    If Sheave_distance_list.Count > 2 Then
                                        Try
                                            Dim SheaveSpeedTemp = (Sheave_distance_list(Sheave_distance_list.Count - 1) - Sheave_distance_list(Sheave_distance_list.Count - 2)) / (tsp_list_sheave(tsp_list_sheave.Count - 1) - tsp_list_sheave(tsp_list_sheave.Count - 2))
                                            If Double.IsNaN(SheaveSpeedTemp) Then
                                                Sheave_velocity_list.Add(0)
                                            Else
                                                Sheave_velocity_list.Add(SheaveSpeedTemp)
                                            End If

                                            ' Once the velocity list reaches nine entries the
                                            ' oldest is dropped, so the mean shown covers at
                                            ' most eight values.
                                            If Sheave_velocity_list.Count >= 9 Then
                                                Sheave_velocity_list.RemoveAt(0)
                                            End If
                                            data_all_list(i)(2).Text = Format(Sheave_velocity_list.Average, "0.0")
                                            ' SheaveSpeed holds the same mean as slot 2, without
                                            ' its one-decimal rounding.
                                            SheaveSpeed = Sheave_velocity_list.Average
                                        Catch exc As Exception
                                            Console.WriteLine(exc.Message)
                                        End Try
                                    End If
                                End If
                            Catch exc As System.Exception
                                Console.WriteLine("Sheave error")
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("junction") Then
                            Try
                                If pidList_String(i).Substring(10, 2) = "80" Then
                                    ' For junction-box packets of type "80", slot 1 is the
                                    ' pulse count times inverted. Slot 0 is "on" when the byte
                                    ' at 32 is 0 and "off" for any other value. Slot 3 is the
                                    ' 32-bit word at 24.
                                    If pidList_String(i).Count >= 34 Then
                                        data_all_list(i)(1).Text = (inverted * Convert.ToInt32((pidList_String(i).Substring(16, 8)), 16)).ToString
                                        data_all_list(i)(0).Text = IIf(Convert.ToInt16((pidList_String(i).Substring(32, 2)), 16) = 0, "on", "off")
                                        data_all_list(i)(3).Text = Convert.ToInt32((pidList_String(i).Substring(24, 8)), 16).ToString 'From 2013 and earlier

                                        ' The junction-box timestamp also goes into tsp_orca.
                                        ' With both an orcatool and a junction box present,
                                        ' whichever is decoded later in the tick sets that
                                        ' time source.
                                        tsp_orca = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(34, 16)), 16) * 10) / 1000000

                                        'New proxi-state: 
                                        Dim new_prox_state = pidList_String(i).Substring(54, 2)
                                        'For detection
                                        Select Case new_prox_state
                                            ' The proximity-mode byte at 54 maps 00, 01 and 02
                                            ' to off, auto and on; any other value leaves slot 2
                                            ' unchanged. The channel loop copies this text into
                                            ' jb_prox_mode_new for the depth logic.
                                            Case "00"
                                                data_all_list(i)(2).Text = "off"
                                            Case "01"
                                                data_all_list(i)(2).Text = "auto"
                                            Case "02"
                                                data_all_list(i)(2).Text = "on"
                                        End Select

                                    End If
                                End If

                            Catch ex As System.Exception
                                ' A decoding failure logs only the packet text.
                                Console.WriteLine(pidList_String(i))
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("adbox") Then

                            Try
                                If pidList_String(i).Substring(10, 2) = "75" Then
                                    ' A single-channel box is tagged "turck" and sets
                                    ' TurckPresent, which decides how the channel loop below
                                    ' converts it.
                                    If ADBoxChannelCount = 1 Then
                                        cb_all_new(i).Tag = "turck"
                                        TurckPresent = True
                                    End If
                                    For channel As Integer = 0 To ADBoxChannelCount - 1
                                        ' Channel k is the 32-bit word at 16 + 8 × k, divided
                                        ' by 1677.7215 and shown with one decimal. The
                                        ' timestamp follows straight after the last channel,
                                        ' so with two channels the words sit at 16 and 24 and
                                        ' the timestamp at 32.
                                        data_all_list(i)(channel).Text = ((Convert.ToInt32((pidList_String(i).Substring(16 + channel * 8, 8)), 16)) / 1677.7215).ToString("F1")
                                    Next
                                    tsp_adbox = Convert.ToDouble(Convert.ToUInt64((pidList_String(i).Substring(ADBoxChannelCount * 8 + 16, 16)), 16) * 10) / 1000000
                                End If

                            Catch ex As Exception
                                Console.WriteLine(pidList_String(i))
                            End Try
                        ElseIf cb_all_new.Item(i).Name.ToLower.Contains("mainputdevice") Then
                            Try
                                ' mAInputDevice.Output parses the packet. The loop bound is
                                ' inclusive, so NumberOfSensors + 1 slots are filled with each
                                ' sensor's z value, and each DigitValue is written to the
                                ' console.
                                mAInputDevice.Output(pidList_String(i))

                                For sensor As Int16 = 0 To mAInputDevice.NumberOfSensors
                                    data_all_list(i)(sensor).Text = mAInputDevice.SensorValues(sensor).z.ToString("F1")
                                    System.Console.WriteLine(mAInputDevice.SensorValues(sensor).DigitValue.ToString("F1"))

                                Next

                            Catch ex As System.Exception
                                Console.WriteLine(pidList_String(i))
                            End Try
                        Else
                            ' A checkbox name that matches none of the tests above is only
                            ' logged.
                            Console.WriteLine(cb_all_new(i).Name.ToLower)

                        End If
                    End If
                End If
            Next

            'Proxy handling all code:
            For p = 0 To cb_all_new.Count - 1
                If cb_all_new(p).Checked Then
                    If cb_all_new(p).Name.ToLower.Contains("cone") Then
                        If Not PlateLoadCone Then
                            ' is_ang_dig(p) selects the zero-referenced scaling, and
                            ' new_print(p) then selects the divisor: (raw − zero) / 300 × 3 or
                            ' (raw − zero) / 900 × 3. With raw 10300 and qc_zero 10000, the
                            ' first gives 3 and the second 1. Convert.ToInt32 rounds halves to
                            ' even, so 2.5 becomes 2.
                            If is_ang_dig(p) Then
                                If new_print(p) Then
                                    Try
                                        channel1 = (Convert.ToInt32(((((Val(data_all_list(p)(0).Text) - Val(qc_zero.Text)) / 300) * 3)))).ToString
                                        channel2 = (Convert.ToInt32(((((Val(data_all_list(p)(1).Text) - Val(fs_zero.Text)) / 300) * 3)))).ToString
                                        If zeroft_List(p) = 1 Then
                                            channel3 = (Convert.ToInt32(((((Val(data_all_list(p)(2).Text) - Val(u_zero.Text)) / 300) * 3)))).ToString
                                        End If

                                        ' Tilt channels are (raw × 0.0517 + 2775) × 3,
                                        ' rounded. Raw 0 gives 8325, and raw 1000 gives (51.7
                                        ' + 2775) × 3 = 8480.1, sent as 8480.
                                        channel4 = (Convert.ToInt32((((Val(data_all_list(p)(3).Text) * 0.0517) + 2775) * 3))).ToString
                                        channel5 = (Convert.ToInt32((((Val(data_all_list(p)(4).Text) * 0.0517) + 2775) * 3))).ToString
                                        If with_t_List(p) Then
                                            ' With a temperature sensor, channel6 is
                                            ' Ext_temp(T_Ext_value0) × 10 × 3 as a 16-bit
                                            ' integer, so 20.5 gives 615. A result beyond ±32767
                                            ' throws; the handler logs it and channel7 keeps its
                                            ' earlier value. Without a sensor, both channels are
                                            ' "500".
                                            channel6 = (Convert.ToInt16(((Convert.ToDouble((Ext_temp(T_Ext_value0))) * 10) * 3))).ToString
                                            channel7 = "500"
                                        Else
                                            channel6 = "500"
                                            channel7 = "500"
                                        End If
                                    Catch ex As System.Exception
                                        Console.WriteLine(ex.Message + "cone 1 cpt")
                                    End Try
                                Else
                                    Try
                                        channel1 = (Convert.ToInt32(((((Val(data_all_list(p)(0).Text) - Val(qc_zero.Text)) / 900) * 3)))).ToString
                                        channel2 = (Convert.ToInt32(((((Val(data_all_list(p)(1).Text) - Val(fs_zero.Text)) / 900) * 3)))).ToString
                                        If zeroft_List(p) = 0 Then
                                            channel3 = "500"
                                        ElseIf zeroft_List(p) = 1 Then
                                            channel3 = (Convert.ToInt32(((((Val(data_all_list(p)(2).Text) - Val(u_zero.Text)) / 900) * 3)))).ToString
                                        End If

                                        channel4 = (Convert.ToInt32((((Val(data_all_list(p)(3).Text) * 0.0517) + 2775) * 3))).ToString
                                        channel5 = (Convert.ToInt32((((Val(data_all_list(p)(4).Text) * 0.0517) + 2775) * 3))).ToString
                                        If with_t_List(p) Then
                                            channel6 = (Convert.ToInt16(((Convert.ToDouble((Ext_temp(T_Ext_value0))) * 10) * 3))).ToString
                                            channel7 = "500"
                                        Else
                                            channel6 = "500"
                                            channel7 = "500"
                                        End If
                                    Catch ex As System.Exception
                                        Console.WriteLine(ex.Message + "cone 1 cpt")
                                    End Try
                                End If
                                ' The cone values for the "E|" log line are collected only
                                ' when a load cell is present or the pressure sensor is being
                                ' calibrated. In normal load-cell use, channels 0–2 are
                                ' zero-corrected and scaled by gain_ch; during calibration
                                ' they stay raw. The tilts are always converted.
                                If lc_is_found Or cal_psensor Then
                                    If lc_is_found And Not cal_psensor Then
                                        cone_eng_val(0) = ((Val(data_all_list(p)(0).Text) - Val(qc_zero.Text)) * gain_ch(0))
                                        cone_eng_val(1) = ((Val(data_all_list(p)(1).Text) - Val(fs_zero.Text)) * gain_ch(1))
                                        cone_eng_val(2) = ((Val(data_all_list(p)(2).Text) - Val(u_zero.Text)) * gain_ch(2))
                                    Else
                                        cone_eng_val(0) = (Val(data_all_list(p)(0).Text))
                                        cone_eng_val(1) = (Val(data_all_list(p)(1).Text))
                                        cone_eng_val(2) = (Val(data_all_list(p)(2).Text))
                                    End If
                                    cone_eng_val(3) = ((Val(data_all_list(p)(3).Text) - zero_ixiy(0)) * k_ixiy(0))
                                    cone_eng_val(4) = ((Val(data_all_list(p)(4).Text) - zero_ixiy(1)) * k_ixiy(1))
                                    ' validate_cone_str is replaced only when all three raw
                                    ' channels are positive, so a zero or negative reading
                                    ' keeps the previous string in the log line. Its fields
                                    ' are raw channels 0, 1 and 2, then the two tilts with two
                                    ' decimals, joined by "|".
                                    If Val(data_all_list(p)(0).Text) > 0 And Val(data_all_list(p)(1).Text) > 0 And Val(data_all_list(p)(2).Text) > 0 Then
                                        validate_cone_str = data_all_list(p)(0).Text + ("|") + data_all_list(p)(1).Text + ("|") + data_all_list(p)(2).Text + ("|") +
                                            Format(cone_eng_val(3), "0.00") + ("|") + Format(cone_eng_val(4), "0.00")
                                    End If
                                End If
                            Else
                                Try
                                    ' This scaling is (raw × 10000 / 8388608 − 10000) × 3. Raw
                                    ' 8388608 gives 0, and raw 12582912 gives (15000 − 10000)
                                    ' × 3 = 15000.
                                    channel1 = (Convert.ToInt32((((Val(data_all_list(p)(0).Text) * 10000 / 8388608) - 10000) * 3))).ToString
                                    channel2 = (Convert.ToInt32((((Val(data_all_list(p)(1).Text) * 10000 / 8388608) - 10000) * 3))).ToString
                                    If zeroft_List(p) = 0 Then
                                        channel3 = "500"
                                    ElseIf zeroft_List(p) = 1 Then
                                        channel3 = (Convert.ToInt32((((Val(data_all_list(p)(2).Text) * 10000 / 8388608) - 10000) * 3))).ToString
                                    End If

                                    channel4 = (Convert.ToInt32((((((Val(data_all_list(p)(3).Text) * 0.0517))) + 2775) * 3))).ToString
                                    channel5 = (Convert.ToInt32((((((Val(data_all_list(p)(4).Text) * 0.0517))) + 2775) * 3))).ToString
                                    If with_t_List(p) Then
                                        channel6 = (Convert.ToInt16(((Convert.ToDouble((Ext_temp(T_Ext_value0))) * 10) * 3))).ToString
                                        channel7 = "500"
                                    Else
                                        channel6 = "500"
                                        channel7 = "500"
                                    End If
                                Catch ex As System.Exception
                                    Console.WriteLine(ex.Message + "cone 1 cpt")
                                End Try
                            End If

                        Else
                            ' For the plate-load cone only channel1 is scaled. Channels 2 and
                            ' 3 forward the roll and pitch text from the raw slots, which is
                            ' (angle + 180) × 100, and channels 6 and 7 are fixed at "500".
                            Try
                                channel1 = (Convert.ToInt32(((((Val(data_all_list(p)(0).Text) - Val(qc_zero.Text)) / 300) * 3)))).ToString
                                channel2 = data_all_list(p)(1).Text
                                channel3 = data_all_list(p)(2).Text
                                channel4 = (Convert.ToInt32((((Val(data_all_list(p)(3).Text) * 0.0517) + 2775) * 3))).ToString
                                channel5 = (Convert.ToInt32((((Val(data_all_list(p)(4).Text) * 0.0517) + 2775) * 3))).ToString
                                channel6 = "500"
                                channel7 = "500"
                            Catch ex As System.Exception
                                Console.WriteLine(ex.Message + "Plateloadcone " + (p - 1).ToString + " cpt")
                            End Try
                        End If
                    ElseIf cb_all_new.Item(p).Name.ToLower.Contains("magneto") Then
                        ' A magnetometer sends only its two values, through the same formula
                        ' as the cone tilts. Every other channel it sets is "500", and
                        ' channel8 is left untouched.
                        channel1 = "500"
                        channel2 = "500"
                        channel3 = "500"
                        channel4 = (Convert.ToInt32((((Val(data_all_list(p)(0).Text) * 0.0517) + 2775) * 3))).ToString
                        channel5 = (Convert.ToInt32((((Val(data_all_list(p)(1).Text) * 0.0517) + 2775) * 3))).ToString
                        channel6 = "500"
                        channel7 = "500"
                    ElseIf cb_all_new.Item(p).Name.ToLower.Contains("orcatool") Then
                        ' The depth logic is fed a fixed "auto" mode and "on" status. Its
                        ' encoder input is the pulse count in slot 0, not the distance in cm.
                        jb_prox_mode_new = "auto"
                        current_pro_status_new = "on"
                        current_encoder_new = Val(data_all_list(p)(0).Text)
                        ' The suspect values are compared as text. They are logged, and in
                        ' AdvancedMode reported in a message box, but the encoder value is
                        ' still used.
                        If current_encoder_new.ToString = "-113412098" Or current_encoder_new.ToString = "-113412851" Then
                            If AdvancedMode Then
                                MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(p).ToString)
                            End If
                            Console.WriteLine(Val(data_all_list(p)(0).Text))
                        End If
                    ElseIf cb_all_new.Item(p).Name.ToLower.Contains("junction") Then

                        Try
                            ' Slot 3 goes through the same formula as the cone channels above
                            ' and must fit a 16-bit integer. Raw 8388608 gives 0. A result
                            ' beyond ±32767 throws, which leaves current_highest_depth at 0
                            ' and logs the slot text.
                            Dim prox_val As Int16 = Convert.ToInt16(((Val(data_all_list(p)(3).Text) * 10000 / 8388608) - 10000) * 3)
                            current_highest_depth = CInt(prox_val.ToString)
                        Catch ex As System.Exception
                            Console.WriteLine(data_all_list(p)(3).Text)
                        End Try
                        ' The box's proximity mode, proximity status and pulse count become
                        ' the inputs of the depth logic below.
                        jb_prox_mode_new = data_all_list(p)(2).Text
                        current_pro_status_new = data_all_list(p)(0).Text
                        current_encoder_new = Val(data_all_list(p)(1).Text)
                        If current_encoder_new.ToString = "-113412098" Or current_encoder_new.ToString = "-113412851" Then
                            If AdvancedMode Then
                                MessageBox.Show("Pulses at -113412851 error, from the following: " + pidList_String(p).ToString)
                            End If
                            Console.WriteLine(Val(data_all_list(p)(1).Text))
                        End If
                        If Not TurckPresent Then
                            ' channel8 comes from the junction box only while TurckPresent is
                            ' false. This method never clears TurckPresent, so once it is set
                            ' it stays set.
                            channel8 = current_highest_depth.ToString        ' Change from no channel8 to inverted channel 8
                        End If
                    ElseIf cb_all_new.Item(p).Name.ToLower.Contains("adbox") Then
                        ' The single-channel check is repeated here, so the box is tagged even
                        ' on a tick in which its packet was not decoded.
                        If ADBoxChannelCount = 1 Then
                            cb_all_new(p).Tag = "turck"
                            TurckPresent = True
                        End If
                        ' Boxes not tagged "turck" are converted by
                        ' ADBOXCalibrationConversionAll. A tagged box sends its single value
                        ' through ADBOXCalibrationConversionChannel with index 7, unless the
                        ' slot shows "-". TryParse leaves TurckOutput at 0 when the text is
                        ' not a number.
                        If cb_all_new(p).Tag <> "turck" Then
                            Try
                                ADBOXCalibrationConversionAll(p)
                            Catch ex As System.Exception
                                Console.WriteLine(ex)
                            End Try
                        Else
                            Try
                                Dim TurckOutput As Double
                                Double.TryParse(data_all_list(p)(0).Text, TurckOutput)
                                If data_all_list(p)(0).Text <> "-" Then
                                    ADBOXCalibrationConversionChannel(TurckOutput, 7)
                                    TurckPresent = True
                                End If
                            Catch ex As Exception
                                Console.WriteLine(ex)
                                ' If the tagged-box conversion throws, channel8 falls back to
                                ' "500".
                                channel8 = "500"
                            End Try
                        End If
                    End If


                End If
            Next

            'End of proxy handling code
            'End of handling cpt
            If lc_is_found And lc_kn_raw <> "" And Not cal_psensor Then
                ' The "E|" line pairs the load-cell raw value with the latest cone string. It
                ' is written only in normal load-cell use, never during pressure-sensor
                ' calibration, and only once a load reading exists.
                all_rec_raw.Add("E|" + DateTime.Now.ToString("H:mm:ss") + "|" + lc_kn_raw + "|" + validate_cone_str + vbNewLine)
            End If

            'Now it is time FOR: Data Control Program for Orcatool:
            If last_proxi_mode_new = "on" And jb_prox_mode_new = "auto" Then
                ready = False
                encoder_mem_new = current_depth_new
                ready = True
            End If

            ' In auto mode, depth = encoder_mem_new + (encoder − relative_ec_new), where
            ' relative_ec_new is taken when auto mode is entered. With encoder_mem_new 500,
            ' relative 1000 and encoder 1030, the depth is 530. Depth advances only while
            ' status is "on", ready is set and the encoder moved at least one count since the
            ' last tick.
            If jb_prox_mode_new.ToLower = "auto" Then

                If last_proxi_mode_new.ToLower <> "auto" Then
                    relative_ec_new = current_encoder_new
                End If

                If current_pro_status_new.ToLower = "on" And Math.Abs(current_encoder_new - last_encoder_new) >= 1 And ready = True Then
                    current_depth_new = (encoder_mem_new + current_encoder_new - relative_ec_new).ToString
                    makingdepth = True
                Else
                    makingdepth = False
                End If

                ' These status transitions run after the depth update, so a change to ready
                ' takes effect on the next tick. On→off freezes the depth into
                ' encoder_mem_new. Off→on rebases relative_ec_new to the current encoder, so
                ' pulses counted while off do not move the depth, and off→off keeps rebasing.
                ' Example: depth 530 at switch-off, the encoder drifts to 1100, switches on at
                ' 1100, and a later 1120 gives 550.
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

            ElseIf jb_prox_mode_new.ToLower = "on" Then
                ' Entering mode "on" stores the current depth in temp_encoder_new and the
                ' encoder in relative_ec_new, so depth continues from where it was. Depth 530
                ' and encoder 2000 at entry, then encoder 2040, give 570. In this mode depth
                ' follows the encoder whatever the proximity status, and makingdepth only
                ' reports whether the encoder moved.
                If last_proxi_mode_new.ToLower <> "on" Then
                    ready = False
                    temp_encoder_new = current_depth_new
                    relative_ec_new = current_encoder_new
                    ready = True
                End If
                If ready = True Then
                    If Math.Abs(current_encoder_new - last_encoder_new) >= 1 Then
                        makingdepth = True
                    Else
                        makingdepth = False
                    End If
                    current_depth_new = current_encoder_new + temp_encoder_new - relative_ec_new
                    encoder_mem_new = current_depth_new
                End If
            Else
                ' Any other mode, such as "off", leaves the depth unchanged.
                makingdepth = False
            End If

            proxi_on_off = IIf(current_pro_status_new.ToLower = "on", True, False)


            ' The last_* values are stored only after every comparison above, so the next tick
            ' sees this tick's inputs as its previous state.
            last_makingdepth = makingdepth
            last_proxi_mode_new = jb_prox_mode_new
            last_pro_status_new = current_pro_status_new
            last_encoder_new = current_encoder_new

            Dim temp_time As Integer = 0
            Try
                ' After a plate-load cone packet, the time comes from the PC clock since
                ' starttime. For example, 12250 ms gives SecondsCounter "12" and
                ' HundredsSeconds "25".
                If WilliamOption Then
                    temp_time = (DateTime.Now - starttime).TotalMilliseconds
                    SecondsCounter = (temp_time \ 1000).ToString
                    HundredsSeconds = CInt(((temp_time / 1000) - (temp_time \ 1000)) * 100).ToString("00")
                Else
                    ' With one printed device, the time source follows the first checkbox:
                    ' cone, magnetometer and UXO use tsp_cone, an analogue box uses tsp_adbox,
                    ' and anything else uses tsp_orca. With several, tsp_orca is used unless
                    ' the active junction box is lost. In that case the first cone-like or
                    ' analogue checkbox in list order supplies the time.
                    If print_list.Count = 1 Then
                        If cb_all_new(0).Name.ToLower.Contains("cone") Or cb_all_new(0).Name.ToLower.Contains("magneto") Or cb_all_new(0).Name.ToLower.Contains("uxo") Then
                            TimeSource = tsp_cone
                        ElseIf cb_all_new(0).Name.ToLower.Contains("adbox") Then
                            TimeSource = tsp_adbox
                        Else
                            TimeSource = tsp_orca
                        End If
                    Else
                        If error_code_lost_ec And print_list.Count > 1 Then
                            For Each cb As CheckBox In cb_all_new
                                If cb.Name.ToLower.Contains("cone") Or cb.Name.ToLower.Contains("magneto") Or cb.Name.ToLower.Contains("uxo") Then
                                    TimeSource = tsp_cone
                                    Exit For
                                ElseIf cb.Name.ToLower.Contains("adbox") Then
                                    TimeSource = tsp_adbox
                                    Exit For
                                End If
                            Next
                        Else
                            TimeSource = tsp_orca
                        End If

                    End If

                    ' SecondsCounter holds the whole seconds and HundredsSeconds the rounded
                    ' fraction in hundredths, so 12.347 gives "12" and "35".
                    SecondsCounter = Math.Truncate(TimeSource).ToString
                    HundredsSeconds = ((Math.Round((TimeSource - SecondsCounter) * 100))).ToString("00")
                    If HundredsSeconds < 0 Then
                        Console.WriteLine("hmmm")

                    End If

                End If
                ' A record is written only while Bririro500 is open. With the port closed,
                ' CycleCounter and LastTime do not change.
                If Bririro500.IsOpen Then
                    ' A record goes out only when the time source differs from the last one
                    ' sent, so the same device sample is never written twice. CycleCounter
                    ' therefore counts records sent, not ticks.
                    If TimeSource <> LastTime Then
                        Console.WriteLine(TimeSource.ToString + ", " + LastTime.ToString)
                        CycleCounter += 1
                        ' The depth shown and sent is current_depth_new minus offset_ec.
                        lb_depth.Text = (current_depth_new - offset_ec).ToString
                        If lb_depth.Text = "-113412098" Or lb_depth.Text = "-113412851" Then
                            If AdvancedMode Then
                                MessageBox.Show("Pulses at -113412851 error, from the following: " & current_depth_new & "' " & encoder_mem_new & "' " & current_encoder_new & "' " & relative_ec_new)

                            End If
                            Console.WriteLine(current_depth_new)
                            Console.WriteLine(encoder_mem_new)
                            Console.WriteLine(current_encoder_new)
                            Console.WriteLine(relative_ec_new)
                        End If
                        ' The record holds channel1 to channel8, then depth, cycle count,
                        ' seconds and hundredths, each followed by "|", then a newline. The
                        ' same text is added to the raw log, so the log mirrors the port
                        ' output.
                        Bririro500.Write(channel1 + "|" + channel2 + "|" + channel3 + "|" + channel4 + "|" + channel5 + "|" + channel6 + "|" + channel7 + "|" + channel8 + "|" + (current_depth_new - offset_ec).ToString + "|" + CycleCounter.ToString + "|" + SecondsCounter + "|" + HundredsSeconds + "|" + vbNewLine)
                        all_rec_raw.Add(channel1 + "|" + channel2 + "|" + channel3 + "|" + channel4 + "|" + channel5 + "|" + channel6 + "|" + channel7 + "|" + channel8 + "|" + (current_depth_new - offset_ec).ToString + "|" + CycleCounter.ToString + "|" + SecondsCounter + "|" + HundredsSeconds + "|" + vbNewLine)
                        ' LastTime is updated only after the write. If Write throws, the same
                        ' timestamp is tried again on the next tick, while CycleCounter has
                        ' already advanced.
                        LastTime = TimeSource
                    Else
                        Console.WriteLine("Duplicate timestamp!" + TimeSource.ToString + ", " + LastTime.ToString)
                    End If
                End If
            Catch exc As System.Exception
                ' Any failure in the timing or sending step is logged here, and the loss check
                ' below still runs.
                Console.WriteLine("Depth error")
                Console.WriteLine(exc.Message)
                Console.WriteLine(tsp_orca)
            End Try
            ' A device whose stopwatch exceeds GSNTimeout without a message counts as lost.
            ' Devices whose text contains "battery" or "gateway" are never reported here. This
            ' test reads the checkbox Text, whereas decoding uses its Name.
            For i As Int16 = 0 To cb_all_new.Count - 1
                Try
                    If NoMessageStopwatchList(i).ElapsedMilliseconds > GSNTimeout And Not cb_all_new(i).Text.ToLower.Contains("battery") And Not cb_all_new(i).Text.ToLower.Contains("gateway") Then 'Oneminute
                        ' Error_PIDList stays set on every tick of the outage. GSN_LostList
                        ' makes the status-log line, the red label and the raw-log entry
                        ' happen once per loss.
                        Error_PIDList(i) = True
                        If Not GSN_LostList(i) Then
                            If Not My.Settings.WarningAsStaus Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + ld_list(i).Text + " is lost" + Space(1) + vbNewLine)
                                ld_list(i).ForeColor = Color.Red
                            End If
                            Console.WriteLine("GSN device " + (i + 1).ToString + " is lost")
                            all_rec_raw.Add(DateTime.Now.ToString("H:mm") + "|" + ld_list(i).Text + "|" + pidList(i) + " is lost" + Space(1) + vbNewLine)
                            GSN_LostList(i) = True
                        End If

                        ' If the lost device is the active device of its role, that role's
                        ' error flag is set, and ActualCRCCounter rises on every tick of the
                        ' outage rather than once. The error form is shown if not open, or
                        ' refreshed if it is, unless that role's no_show flag is set. With
                        ' WarningAsStaus the warning label is used instead. Only the first
                        ' matching role is handled.
                        If pidList(i) = active_cone Then
                            error_code_lost_cone = True
                            Console.WriteLine("active cone lost")
                            ActualCRCCounter += 1
                            If Not Error_form.error_form_active Then
                                If Not active_cone_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_cone_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If
                        ElseIf pidList(i) = active_ec Then
                            error_code_lost_ec = True
                            Console.WriteLine("active junctionbox lost")
                            ActualCRCCounter += 1
                            ' Resetting last_encoder_new to 0 makes the next movement check in
                            ' the depth logic measure from 0.
                            last_encoder_new = 0
                            If Not Error_form.error_form_active Then
                                If Not active_jb_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_jb_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If
                        ElseIf pidList(i) = active_sheave Then
                            error_code_lost_sheave = True
                            Console.WriteLine("active sheave lost")
                            ActualCRCCounter += 1
                            If Not Error_form.error_form_active Then
                                If Not active_sheave_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_sheave_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If
                        ElseIf pidList(i) = active_latch Then
                            error_code_lost_latch = True
                            Console.WriteLine("active latch lost")
                            ActualCRCCounter += 1
                            If Not Error_form.error_form_active Then
                                If Not active_latch_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_latch_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If
                        ElseIf pidList(i) = active_BMS Then
                            error_code_lost_bms = True
                            Console.WriteLine("active bms lost")
                            ActualCRCCounter += 1
                            If Not Error_form.error_form_active Then
                                If Not active_bms_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_bms_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If
                        ElseIf pidList(i) = active_BMS2 Then
                            error_code_lost_bms2 = True
                            Console.WriteLine("active bms lost")
                            ActualCRCCounter += 1

                            If Not Error_form.error_form_active Then
                                If Not active_bms2_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabel()
                                    Else
                                        Error_form.Show()
                                    End If
                                End If
                            Else
                                If Not active_bms2_no_show Then
                                    If My.Settings.WarningAsStaus Then
                                        WarningLabelUpdate()
                                    Else
                                        Error_form.Update_from()
                                    End If
                                End If
                            End If

                        End If


                    Else
                        'Moved Off for no_aconelist item, for BMS2
                        If Not no_aconeList(i) AndAlso Not ld_list(i).Text.ToLower.Contains("bms2") Then
                            ld_list(i).ForeColor = Color.Black
                        End If

                        ' Only devices whose GSN_RdList entry is false are reported as
                        ' re-discovered. Clearing GSN_LostList stops the message from
                        ' repeating on later ticks.
                        If Not GSN_RdList(i) And GSN_LostList(i) Then
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + ld_list(i).Text + " is re-discovered" + Space(1) + vbNewLine)
                            GSN_RdList(i) = False
                            GSN_LostList(i) = False
                        End If

                        ' When the active device of a role is heard again, its error flag and
                        ' no_show setting are cleared and the warning display is refreshed.
                        ' Unless syningList(i) is set, both refresh timers are stopped before
                        ' Synchronization is called, so no further ticks run meanwhile. This
                        ' method never restarts the timers.
                        If error_code_lost_cone And pidList(i) = active_cone Then
                            Console.WriteLine("Want to sync?")

                            error_send = False
                            active_cone_no_show = False
                            error_code_lost_cone = False
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing1")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If

                        ElseIf error_code_lost_ec And pidList(i) = active_ec Then
                            ' Same recovery sequence for the active junction box. Clearing
                            ' error_code_lost_ec also returns the multi-device time-source
                            ' choice to tsp_orca on later ticks.
                            error_send = False
                            active_jb_no_show = False
                            error_code_lost_ec = False 'actual error code status
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing2")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If
                        ElseIf error_code_lost_sheave And pidList(i) = active_sheave Then
                            ' Same recovery sequence for the active sheave, with its own flag
                            ' and no_show setting.
                            error_send = False
                            active_sheave_no_show = False
                            error_code_lost_sheave = False
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing2")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If

                        ElseIf error_code_lost_latch And pidList(i) = active_latch Then
                            ' Same recovery sequence for the active latch.
                            error_send = False
                            active_latch_no_show = False
                            error_code_lost_latch = False
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing2")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If
                        ElseIf error_code_lost_bms And pidList(i) = active_BMS Then
                            ' Same recovery sequence for the active BMS.
                            error_send = False
                            active_bms_no_show = False
                            error_code_lost_bms = False
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing2")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If
                        ElseIf error_code_lost_bms2 And pidList(i) = active_BMS2 Then
                            ' Same recovery sequence for the active BMS2.
                            error_send = False
                            active_bms2_no_show = False
                            error_code_lost_bms2 = False
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                            If Not syningList(i) Then
                                RefreshTimer_update_new.Stop()
                                RefreshTimer_send_new.Stop()
                                Console.WriteLine("Syncing2")
                                Synchronization()
                                Error_PIDList(i) = False
                                GSN_LostList(i) = False
                                syningList(i) = False
                            End If
                        Else
                            ' A cone that is not the active one and whose five raw slots all
                            ' read "0" is marked in error and triggers a synchronization. Any
                            ' other reading clears its error flag.
                            If cb_all_new(i).Name.ToLower.Contains("cone") And pidList(i) <> active_cone Then
                                If data_all_list(i)(0).Text = "0" And data_all_list(i)(1).Text = "0" And data_all_list(i)(2).Text = "0" And data_all_list(i)(3).Text = "0" And data_all_list(i)(4).Text = "0" Then
                                    Error_PIDList(i) = True
                                    If Not syningList(i) Then
                                        RefreshTimer_update_new.Stop()
                                        RefreshTimer_send_new.Stop()
                                        Console.WriteLine("Syncing3")
                                        Synchronization()
                                        syningList(i) = False
                                    End If
                                Else
                                    Error_PIDList(i) = False    ' Stop transmitting
                                End If
                            End If

                            ' Every responsive device that is not recovering refreshes the
                            ' warning display on every tick.
                            If My.Settings.WarningAsStaus Then
                                WarningLabelUpdate()
                            Else
                                Error_form.Update_from()
                            End If
                        End If
                    End If
                Catch exc As System.Exception
                    ' A failure for one device is logged with its one-based number, and the
                    ' loop goes on to the next device.
                    Console.WriteLine("Device " + (i + 1).ToString + "1:")
                    Console.WriteLine(exc.Message)
                End Try
            Next
        Catch exc As System.Exception
            ' Outermost handler: an exception not caught nearer ends the tick here, so the
            ' loss check may be skipped on that tick.
            Console.WriteLine("7294:")
            Console.WriteLine(exc.Message)
        End Try
    End Sub
End Class
