' Turns hex-encoded calibration records read from connected devices into program state and
' calibration files. Process_calibration_new drops a 16-character prefix and converts the rest to
' text. It splits that text on underscores and passes the tokens to
' Calibration_File_Decomposition. That method classifies the device by substrings of tokens 4 and
' 6, adds a table row, and appends entries to shared per-device lists. Once check_count passes the
' size of print_list, Process_calibration_new chooses how to start the session from the number of
' devices found. PlatloadConePLTestCalfiles converts the same hex format separately and writes two
' .cal text files under the pltest folder.
Imports System.Management
Imports System.IO
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds two calibration files from one hex-encoded record. The templates below read fixed
    ''' positions 0 to 14 of input_str_array, so the record must yield these in order: date, serial,
    ''' force point, six sheave inclination points and six cone inclination points. digit_f scales
    ''' the force reading; for example a next-token value of 50000 with digit_f 250 gives "200.00".
    ''' </summary>
    Friend Sub PlatloadConePLTestCalfiles(ByVal input As String, ByVal digit_f As Double)

        Dim ServerInput As String = ""
        Dim input_str_array As New List(Of String)
        ' Each two-character slice, prefixed with "&H", is converted to a number and appended as
        ' the character with that code. A slice that fails to convert is skipped on its own, and
        ' the conversion carries on with the next slice.
        For i As Int32 = 0 To input.ToString.Length - 1 Step 2
            Try
                ServerInput &= (ChrW(Convert.ToInt32("&H" & input.ToString.Substring(i, 2))))
            Catch ex As Exception
            End Try
        Next

        ' Each token is "key=value". The value belonging to a point label sits in the following
        ' token, which is why the branches below read i + 1.
        Dim split_array As String() = ServerInput.Split("_")

        For i = 0 To split_array.Length - 1
            Try
                ' Each token adds at most one entry, so the position of every later value depends
                ' on how many entries were added before it.
                If split_array(i).Contains("CalDate=") Then
                    input_str_array.Add(split_array(i).Split("=")(1))
                ElseIf split_array(i).Contains("SerialNumber=PLC2000CII.C") Then
                    ' Keeps the text after the dot and then after its first "C";
                    ' "SerialNumber=PLC2000CII.C1234" gives "1234". This value is used in the
                    ' names of both output files.
                    input_str_array.Add(split_array(i).Split(".")(1).Split("C")(1))
                ElseIf split_array(i).Contains("p10x=200") Then
                    ' Val reads the number with a dot as decimal separator, while Format uses the
                    ' current culture. Commas are therefore turned back into dots, so the file
                    ' gets the same notation whatever the locale.
                    input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) / digit_f, "0.00").Replace(",", "."))
                ElseIf split_array(i).Contains("p0x=-20") Then
                    ' The first nine entries (date, serial, force and six sheave points) are
                    ' filled before any cone point, so the entry count chooses the scaling. Below
                    ' nine, the raw value is divided by 3, so 60 gives "20.00". From nine on, it
                    ' becomes value * 0.0517 + 2775, so 1000 gives "2826.70".
                    If input_str_array.Count < 9 Then
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                ElseIf split_array(i).Contains("p4x=0") Then
                    ' Same count-based choice of scaling as for the -20 point.
                    If input_str_array.Count < 9 Then
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                ElseIf split_array(i).Contains("p8x=20") Then
                    ' Same count-based choice of scaling as for the -20 point.
                    If input_str_array.Count < 9 Then
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) / 3, "0.00").Replace(",", "."))
                    Else
                        input_str_array.Add(Format(Val(split_array(i + 1).Split("=")(1)) * 0.0517 + 2775, "0.00").Replace(",", "."))
                    End If
                End If
            Catch ex As Exception
                ' A missing following token or value throws here. Only this message is printed,
                ' and the entry is not added, which shifts every later position in
                ' input_str_array.
                Console.WriteLine("PlatloadConePLTestCalfiles exception")
            End Try
        Next

        Try
            ' The serial becomes part of a file path, so a character not allowed in file names
            ' sends control to the outer Catch before either file is written.
            If input_str_array(1).IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                Throw New ArgumentException("Invalid serial number: " & input_str_array(1))
            End If
            ' The cone file takes the force point at index 2 and the cone inclination points at
            ' indexes 9 to 14. Too few entries raise an index error here, which the Catch below
            ' handles, and no file is written.
            Dim PLcone_str As String = "[Device]" & vbCrLf &
                                "CalDate=" & input_str_array(0) & vbCrLf &
                                "ChannelList=ChannelList" & vbCrLf &
                                "SerialNumber=PLC2000CII.C" & input_str_array(1) & vbCrLf &
                           "[ChannelList]" & vbCrLf &
                            "Entry1=Signal1" & vbCrLf &
                            "Entry2=Signal2" & vbCrLf &
                            "Entry3=Signal3" & vbCrLf &
                            "Count=3" & vbCrLf &
                        "[Signal1]" & vbCrLf &
                        "Type=1" & vbCrLf &
                        "Name=qc" & vbCrLf &
                        "Channel=ch1" & vbCrLf &
                        "Area=2000" & vbCrLf &
                        "MaxValue=220" & vbCrLf &
                        "ZeroValue=0" & vbCrLf &
                        "UnitStr=MPa" & vbCrLf &
                        "CalType=0" & vbCrLf &
                        "p1x=200" & vbCrLf &
                        "p1y=" & input_str_array(2) & vbCrLf &
                       "[Signal2]" & vbCrLf &
                        "Type=6" & vbCrLf &
                        "Name=Inclination x" & vbCrLf &
                        "Channel=ch4" & vbCrLf &
                        "MaxValue=15" & vbCrLf &
                        "UnitStr=°" & vbCrLf &
                        "CalType=3" & vbCrLf &
                        "p0x=-20" & vbCrLf &
                        "p0y=" & input_str_array(9) & vbCrLf &
                        "p1x=0" & vbCrLf &
                        "p1y=" & input_str_array(10) & vbCrLf &
                        "p2x=20" & vbCrLf &
                        "p2y=" & input_str_array(11) & vbCrLf &
                       "[Signal3]" & vbCrLf &
                        "Type=7" & vbCrLf &
                        "Name=Inclination y" & vbCrLf &
                        "Channel=ch5" & vbCrLf &
                        "MaxValue=15" & vbCrLf &
                        "UnitStr=°" & vbCrLf &
                        "CalType=3" & vbCrLf &
                        "p0x=-20" & vbCrLf &
                        "p0y=" & input_str_array(12) & vbCrLf &
                        "p1x=0" & vbCrLf &
                        "p1y=" & input_str_array(13) & vbCrLf &
                        "p2x=20" & vbCrLf &
                        "p2y=" & input_str_array(14)

            ' The path is the raw-calibration folder text plus "\pltest\". Append is False, so an
            ' existing file for the same serial is overwritten.
            Dim outputStream As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(TxtBxRawCalibrationLocation.Text & "\pltest\PLC2000CII.C" & input_str_array(1) & ".cal", False)
            outputStream.WriteLine(PLcone_str)
            outputStream.Close()

            ' The sheave file uses the same date and serial but reads inclination points 3 to 8,
            ' on channels ch2 and ch3 instead of the cone's ch4 and ch5.
            Dim sheave_str As String = "[Device]" & vbCrLf &
                                       "CalDate=" & input_str_array(0) & vbCrLf &
                                       "Type=1" & vbCrLf &
                                       "Name=Inclination sensor" & vbCrLf &
                                        "ChannelList=ChannelList" & vbCrLf &
                                        "SerialNumber=PBDII.I" & input_str_array(1) & vbCrLf &
                           "[ChannelList]" & vbCrLf &
                            "Entry2=Signal2" & vbCrLf &
                            "Entry3=Signal3" & vbCrLf &
                            "Count=2" & vbCrLf &
                       "[Signal2]" & vbCrLf &
                        "Type=6" & vbCrLf &
                        "Name=Inclination x" & vbCrLf &
                        "Channel=ch2" & vbCrLf &
                        "MaxValue=15" & vbCrLf &
                        "UnitStr=°" & vbCrLf &
                        "CalType=3" & vbCrLf &
                        "p0x=-20" & vbCrLf &
                        "p0y=" & input_str_array(3) & vbCrLf &
                        "p1x=0" & vbCrLf &
                        "p1y=" & input_str_array(4) & vbCrLf &
                        "p2x=20" & vbCrLf &
                        "p2y=" & input_str_array(5) & vbCrLf &
                       "[Signal3]" & vbCrLf &
                        "Type=7" & vbCrLf &
                        "Name=Inclination y" & vbCrLf &
                        "Channel=ch3" & vbCrLf &
                        "MaxValue=15" & vbCrLf &
                        "UnitStr=°" & vbCrLf &
                        "CalType=3" & vbCrLf &
                        "p0x=-20" & vbCrLf &
                        "p0y=" & input_str_array(6) & vbCrLf &
                        "p1x=0" & vbCrLf &
                        "p1y=" & input_str_array(7) & vbCrLf &
                        "p2x=20" & vbCrLf &
                        "p2y=" & input_str_array(8)
            ' This file is written only after the cone file succeeded, because both writes share
            ' one Try; a failure in the first write leaves this one unwritten.
            Dim outputStream2 As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(TxtBxRawCalibrationLocation.Text & "\pltest\PBDII.I" & input_str_array(1) & ".cal", False)
            outputStream2.WriteLine(sheave_str)
            outputStream2.Close()
        Catch ex As Exception
            ' Any failure is only written to the console, and the caller receives no indication of
            ' it.
            Console.WriteLine(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Classifies one device from its converted calibration tokens and records it in the table and
    ''' the shared lists. The value after "=" in token 6 is shown as the serial, and token 4 or 6
    ''' holds the type name. All tests use Contains and the first match wins, so "sv-loadcell" comes
    ''' before "loadcell", "latch2" before "latch" and "bms2" before "bms".
    ''' </summary>
    Private Sub Calibration_File_Decomposition(DeviceNumber As Int16, string_array As String(), input As String, print_id As String)
        ' Device numbers start at 1, while the per-port lists are indexed from 0.
        Dim port As Int16 = DeviceNumber - 1

        Dim is_ang_dig_ As Boolean = False
        ' A device that reported no firmware is shown as version "1.00".
        If firmware_pidList(port) = "" Then
            firmware_pidList(port) = "1.00"
        End If
        ' Records with more than six tokens are handled as device calibration files. Records with
        ' fewer than four can only be a gateway announcement. Records of four to six tokens
        ' trigger nothing except the Validate_gsn call.
        If string_array.Length > 6 Then
            SerialNumberList.Add(string_array(6).Split("=")(1))
            If string_array(6).Contains("PLC") Then
                temp_ee_cbList(port) = input
                ' PlateLoadCone is set here and never cleared by this method.
                PlateLoadCone = True
                Populate_table("PLcone", "Plateload cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("plcone")
            ElseIf string_array(6).Contains("GS15") Or string_array(6).Contains("DS15") Then 'digital cone sensors
                temp_ee_cbList(port) = input
                ' A "T." in the serial selects the tcone function type, otherwise cone; both
                ' receive the same GUI setup.
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DS15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DS15 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DS15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DS15 cone", DeviceNumber)
                End If
                ' Each digital cone adds two area_ch factors. DS15 and DC15 use 2/3 and 1/22.5,
                ' while DS10 and DC10 use 1 and 1/15.
                area_ch.Add(2 / 3)
                area_ch.Add(1 / 22.5)

            ElseIf string_array(6).Contains("GS10") Or string_array(6).Contains("DS10") Then 'digital cone sensors
                temp_ee_cbList(port) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DS10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DS10 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DS10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DS10 cone", DeviceNumber)
                End If
                area_ch.Add(1)
                area_ch.Add(1 / 15)
            ElseIf string_array(6).Contains("GC10") Or string_array(6).Contains("DC10") Then 'digital cone sensors
                temp_ee_cbList(port) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DC10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DC10 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DC10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DC10 cone", DeviceNumber)
                End If
                area_ch.Add(1)
                area_ch.Add(1 / 15)

            ElseIf string_array(6).Contains("GC15") Or string_array(6).Contains("DC15") Then 'digital cone sensors
                temp_ee_cbList(port) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DC15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DC15 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DC15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DC15 cone", DeviceNumber)
                End If
                area_ch.Add(2 / 3)
                area_ch.Add(1 / 22.5)
            ElseIf string_array(6).ToLower().Contains("sv-loadcell") Or string_array(4).ToLower().Contains("sv-loadcell") Then
                temp_ee_cbList(port) = input
                Populate_table("loadcell", "Load cell", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("loadcell")
                lc_kn = string_array(6).Split("=")(1)
            ElseIf string_array(6).ToLower().Contains("loadcell") Or string_array(4).ToLower().Contains("loadcell") Then
                temp_ee_cbList(port) = input
                Populate_table("loadcell", "Load cell", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("loadcell")
                lc_kn = string_array(6).Split("=")(1)
            ElseIf string_array(4).Contains("Junction") Or string_array(6).Contains("Junction") Then
                Populate_table("junction", "Junction box GSN", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("junctionbox")
                MemoConeGuiPopulater("Junction box GSN", DeviceNumber)
                ' Only the part after the first dot is compared. "1.06" and "1.10" set
                ' CPTAlarmable, since 6 and 10 are at least 6, while "2.5" does not. A version
                ' without a dot throws here.
                If firmware_pidList(port) <> "unknown" Then
                    If Convert.ToInt32(firmware_pidList(port).Split(".")(1)) >= 6 Then
                        CPTAlarmable = True
                    End If
                End If
            ElseIf string_array(4).ToLower.Contains("sheave") Or string_array(6).Contains("sheave") Then
                Populate_table("sheave", "Sheave", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("sheave")

            ElseIf string_array(4).ToLower.Contains("orcatool") Then
                Populate_table("orcatool", "Orca CPT tool", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("orcatool")
                ' The Orca tab is inserted just before the last tab only when it is not already
                ' present. UpdateOrcaPulses2cm runs only on that insertion; a later scan only
                ' refreshes the control.
                tabsInTabStrip = TabControl1.TabCount
                If TabControl1.TabPages.Contains(TabOrca) Then
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabOrca)
                    UpdateOrcaPulses2cm(string_array(6).Split("=")(1))

                End If

            ElseIf string_array(4).ToLower.Contains("oryxtool") Then
                ' The Oryx tool is registered under the orcatool function type but gets no tab.
                Populate_table("orcatool", "Oryx CPT tool", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("orcatool")
            ElseIf string_array(4).ToLower.Contains("adbox") Then
                temp_ee_cbList(port) = input
                ' Reads the first token containing "Count"; Val returns 0 when the value is not
                ' numeric.
                For i = 0 To string_array.Length - 1
                    If string_array(i).Contains("Count") Then
                        ADBoxChannelCount = Val(string_array(i).Split("=")(1))
                        Exit For
                    End If
                Next
                Populate_table("adbox", "AD box GSN", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("adbox")
            ElseIf string_array(4).ToLower.Contains("mainputdevice") Then
                Dim ZeroValueArray As New List(Of Integer)
                Dim MaxValueArray As New List(Of Integer)
                Dim rArray As New List(Of Double)
                Dim UnitStrArray As New List(Of String)
                Dim NameArray As New List(Of String)
                temp_ee_cbList(port) = input
                ' aryText is resized to the token count with its earlier contents preserved.
                ' Tokens are copied up to and including the first one containing "endcal", and
                ' slots after it keep whatever aryText held before.
                ReDim Preserve aryText(string_array.Length - 1)
                For i = 0 To string_array.Count - 1 'read all info from calibration file and put it into aryText
                    aryText(i) = string_array(i)
                    If aryText(i).Contains("endcal") Then
                        Exit For
                    ElseIf aryText(i).Contains("Count") Then
                        mAInputDevice.NumberOfSensors = Val(string_array(i).Split("=")(1))
                    End If
                    ' Properties are gathered by case-sensitive substring, so any token containing
                    ' "R" adds an r value. The number of r values decides how many sensors are
                    ' added below.
                    If aryText(i).Contains("Name") Then
                        NameArray.Add(string_array(i).Split("=")(1))
                    End If
                    If aryText(i).Contains("MaxValue") Then
                        MaxValueArray.Add(Val(string_array(i).Split("=")(1)))
                    End If
                    If aryText(i).Contains("UnitStr") Then
                        UnitStrArray.Add(string_array(i).Split("=")(1))
                    End If
                    If aryText(i).Contains("ZeroValue") Then
                        ZeroValueArray.Add(Val(string_array(i).Split("=")(1)))
                    End If
                    If aryText(i).Contains("R") Then
                        rArray.Add(Val(string_array(i).Split("=")(1)))
                    End If

                Next
                ' Sensor numbers start at 1, and names are read one position ahead (j + 1), so the
                ' first collected Name is not paired with any sensor. Each list must hold enough
                ' entries for the count of r values; otherwise an index error leaves this method.
                For j = 0 To rArray.Count - 1
                    mAInputDevice.AddAInputDevice(ZeroValueArray(j), MaxValueArray(j), rArray(j), UnitStrArray(j), j + 1,
                                                  NameArray(j + 1))
                Next
                Populate_table("mAInputDevice", "Sensor Hub", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("mainputdevice")
            ElseIf string_array(4).ToLower.Contains("latch2") Then
                Populate_table("latch2", "Orca Latch", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("latch2")
            ElseIf string_array(4).ToLower.Contains("latch") Then
                Populate_table("latch", "Orca Latch", string_array(6).Split("=")(1) & " v" & firmware_pidList(port), DeviceNumber)
                FunctionTypeList.Add("latch")
            ElseIf string_array(4).ToLower.Contains("bms2") Then
                ' Same insert-if-absent tab handling as for the Orca tool, here for the BMS2 tab.
                tabsInTabStrip = TabControl1.TabCount
                If TabControl1.TabPages.Contains(TabBMS2) Then
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabBMS2)

                End If

                Try
                    ' BMS2 rows show the serial without a firmware suffix. Any failure while
                    ' adding the row only shows a message box.
                    Populate_table("BMS2", "Battery pack 2", string_array(6).Split("=")(1), DeviceNumber)
                    FunctionTypeList.Add("bms2")
                Catch ex As Exception
                    MessageBox.Show("BMS2 fault")
                End Try
            ElseIf string_array(4).ToLower.Contains("bms") Then
                Try
                    ' The BMS label joins the serial value with print_id; serial "12" and print_id
                    ' "A7" give "BMS-12-A7".
                    Populate_table("BMS", "Battery pack", "BMS-" & string_array(6).Split("=")(1) & "-" & print_id, DeviceNumber)
                    FunctionTypeList.Add("bms")
                Catch ex As Exception
                    MessageBox.Show("BMS fault")
                End Try
            Else 'process other membrane buttons

                Dim status As Boolean = False
                ' A type not matched above is accepted only if a USB device ID begins with
                ' CheckValue over its first 21 characters. Each match adds an "unknown" row
                ' labelled from print_list at check_count - 1.
                USBCollection = USBClass.GetInstances()
                For Each USB In USBCollection

                    If Mid(USB("deviceid"), 1, 21) = CheckValue Then
                        status = True
                        Populate_table("unknown", print_list(check_count - 1), "With firmware", check_count)
                        FunctionTypeList.Add("unknown")

                    End If
                Next
                ' Without any match, the record could not be interpreted, so acquisition is
                ' stopped and a new scan starts after one second.
                If Not status Then
                    Stopbutton()
                    MessageBox.Show("Calibration file error, going to rescan")
                    Thread.Sleep(1000)
                    BtnScan.PerformClick()
                End If

            End If
            ' this is only for digital cones
            If string_array(6).Contains("DS15") Or string_array(6).Contains("DS10") Or string_array(6).Contains("DC15") Or string_array(6).Contains("DC10") Or string_array(6).Contains("PLC") Then 'PLcone keep absolute digits
                Try
                    ' A "p" in the serial value, in either case, sets zeroft to 1 and with_p to
                    ' True.
                    zeroft_List(port) = IIf(string_array(6).Split("=")(1).ToLower.Contains("p"), 1, 0)
                    with_p_list.Add(IIf(zeroft_List(port), True, False))
                    For j = 0 To 30
                        If string_array(j).Contains("ZeroValue") Then
                            ' Only the first ZeroValue among tokens 0 to 30 is read, and a value
                            ' above 6,000,000 marks the cone as is_ang_dig. A record shorter than
                            ' 31 tokens without an earlier ZeroValue throws, shows the message and
                            ' leaves the flag False.
                            is_ang_dig_ = IIf(Val(string_array(j).Split("=")(1)) > 6000000, True, False)
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    MessageBox.Show("This cone is with unknown format cal file")
                End Try
                is_ang_dig.Add(is_ang_dig_)
                Try
                    Dim new_print_count As Integer = new_print.Count
                    ' Searches tokens 20 to 50 for the first p10y, and a value below 5,000,000
                    ' sets new_print True. If none is found, or the record ends first, False is
                    ' added instead, so this block always adds exactly one new_print entry.
                    For w = 20 To 50
                        If string_array(w).ToLower.Contains("p10y") Then
                            Dim new_print_ As Boolean = IIf(Val(string_array(w).Split("=")(1)) < 5000000, True, False)
                            new_print.Add(new_print_)
                            Exit For
                        End If
                    Next
                    If new_print.Count = new_print_count Then
                        new_print.Add(False)
                    End If
                Catch ex As Exception
                    new_print.Add(False)
                End Try

                ' with_t is set for serials containing "cfiipt", ignoring case.
                with_t_List(port) = IIf(string_array(6).ToLower.Contains("cfiipt"), True, False)
            Else
                is_ang_dig.Add(False)
                with_p_list.Add(False)
                new_print.Add(False)
            End If

            ' sv-loadcell and sv-pressure records are scanned for zero and gain values. All other
            ' devices add 0 to both lists.
            If string_array(6).ToLower().Contains("sv-loadcell") Or string_array(4).ToLower().Contains("sv-loadcell") Or string_array(4).ToLower().Contains("sv-pressure") Then
                For i = 0 To string_array.Count - 1

                    ' Every ZeroValue token met before a gain is found adds a zero entry. A value
                    ' that is not an integer only writes a log line.
                    If string_array(i).Contains("ZeroValue") Then
                        Try
                            lc_zero_list.Add(Convert.ToInt32(string_array(i).Split("=")(1)))
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Fail in finding loadcell zero value" & vbCrLf)
                        End Try
                    End If

                    If string_array(i).Contains("p10y") Then
                        Try
                            ' The gain is the previous token's value divided by the p10y value,
                            ' computed as a Double; "p10x=2000" followed by "p10y=400000" gives
                            ' 0.005. On failure the search moves on to later p10y tokens, and the
                            ' first success ends the loop.
                            lc_gain.Add(Convert.ToInt32(string_array(i - 1).Split("=")(1)) / Convert.ToInt32(string_array(i).Split("=")(1)))
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Fail in defining loadcell k factor" & vbCrLf)
                            Continue For
                        End Try
                        Exit For
                    End If
                Next
            Else
                lc_zero_list.Add(0)
                lc_gain.Add(0)
            End If

        ElseIf string_array.Length < 4 Then
            ' A gateway record adds False to the three flag lists, like other non-cone devices,
            ' and switches the program to wireless mode.
            If string_array(0).Contains("Gateway") Then
                is_ang_dig.Add(False)
                with_p_list.Add(False)
                new_print.Add(False)
                WirelessMode = True
                Populate_table("Gateway", " Gateway", print_id & " v1.01", DeviceNumber) 'fake firmware# for gateway
                FunctionTypeList.Add("gateway")
            End If
        End If

        ' Runs for every record, whichever branch matched.
        Validate_gsn(port)

    End Sub

    ''' <summary>
    ''' Handles each calibration record received during a scan. It converts the record, classifies
    ''' the device as number check_count, and once all devices are in, starts the session according
    ''' to the device count.
    ''' </summary>
    Private Sub Process_calibration_new(input As String, print_id As String)
        Dim ServerInput As String = ""
        ' The first 16 characters are dropped, and the trimmed string is also what gets stored per
        ' port. An input shorter than 16 characters throws here, outside any Try.
        input = input.Remove(0, 16)

        Try
            ' Unlike in PlatloadConePLTestCalfiles, the Try wraps the whole loop. The first slice
            ' that fails to convert therefore ends the conversion, and only the text produced so
            ' far is used.
            For i As Int32 = 0 To input.ToString.Length - 1 Step 2
                ServerInput &= (ChrW(Convert.ToInt32("&H" & input.ToString.Substring(i, 2))))
            Next
        Catch ex As Exception
        End Try

        Dim string_array As String() = ServerInput.Split("_")
        Calibration_File_Decomposition(check_count, string_array, input, print_id)

        ' While check_count is at most print_list.Count, more devices remain. For example, with
        ' three devices and check_count 3, the test 3 < 4 holds, so Check_print_type is called and
        ' the setup below is skipped.
        If check_count < print_list.Count + 1 Then
            Check_print_type(print_list)
            Exit Sub
        End If

        ' With a single device, its cb_all_new name chooses the action, and since tests use
        ' Contains, "bms2" must be checked before "bms". Cone, AD box, load cell and junction box
        ' send "ss_new" over the socket.
        If print_list.Count = 1 Then  'if the only device is loadcell, enable the load monitoring after connection
            If cb_all_new(0).Name.ToLower.Contains("cone") Then
                Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
                sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only cone is detected" & vbCrLf)
                Thread.Sleep(100)
            ElseIf cb_all_new(0).Name.ToLower.Contains("adbox") Then
                Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
                sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only ADbox is detected" & vbCrLf)
            ElseIf cb_all_new(0).Name.ToLower.Contains("load") Then
                Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
                sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only Loadcell is detected" & vbCrLf)
            ElseIf cb_all_new(0).Name.ToLower.Contains("latch") Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only latch is detected" & vbCrLf)

            ElseIf cb_all_new(0).Name.ToLower.Contains("sheave") Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only a sheave is detected" & vbCrLf)
            ElseIf cb_all_new(0).Name.ToLower.Contains("junction") Then
                Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("ss_new")
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Only Junctionbox is detected" & vbCrLf)
                sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                Thread.Sleep(100)
            ElseIf cb_all_new(0).Name.ToLower.Contains("bms2") Then
                bms2_auto_enable = True
                Bms2_enable()
                Startup()

            ElseIf cb_all_new(0).Name.ToLower.Contains("bms") Then

                ' A plain BMS is enabled by sending "enabled_load|" followed by its print_list
                ' name, after function_code is set to 801.
                function_code = 801
                Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("enabled_load|" + print_list(0).ToString())
                sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                Thread.Sleep(100)
                bms_auto_enable = True
            End If

            ' A bms2 device also matches "bms" here, but it already ran Startup in its own
            ' branch, so it is skipped.
            If cb_all_new(0).Name.ToLower.Contains("bms") Then
                If bms_on_status_last AndAlso Not cb_all_new(0).Name.ToLower.Contains("bms2") Then
                    Startup()
                End If
            Else
                Thread.Sleep(500)
                Startup()
            End If
            Exit Sub
        Else
            ' With two devices, an active BMS plus a latch among them makes the BMS enable its
            ' load; otherwise both devices are synchronized.
            If print_list.Count = 2 Then
                If active_BMS <> "" And (cb_all_new(0).Name.ToLower.Contains("latch") Or cb_all_new(1).Name.ToLower.Contains("latch")) Then
                    Thread.Sleep(200)
                    function_code = 801
                    Dim outbytes() As Byte = System.Text.Encoding.Default.GetBytes("enabled_load|" + active_BMS)
                    sck_bririro.Send(outbytes, 0, outbytes.Length, SocketFlags.None)
                    Thread.Sleep(100)
                    bms_auto_enable = True
                Else
                    Synchronization()
                End If

            ElseIf print_list.Count > 2 Then
                ' With more than two devices, an active BMS is marked as on and only the second
                ' bms control is left enabled before synchronizing. An empty print_list matches
                ' neither branch, so nothing runs.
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

End Class
