Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports SpreadsheetLight
Imports System.Math
Imports DorraNex.Strings
Imports System.Threading
Imports Microsoft.VisualBasic.Devices
Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Classifies one probe from its calibration lines and records it. Index 6 holds a "key=value"
    ''' serial line whose text picks most device types, and index 4 is checked for the rest. Each
    ''' match adds a table row through Populate_table and a type tag to FunctionTypeList.
    ''' SerialNumberList, FunctionTypeList, is_ang_dig, with_p_list, new_print, lc_zero_list,
    ''' lc_gain and area_ch are appended to, not indexed, so their positions follow the order in
    ''' which devices are passed in. firmware_pidList, temp_ee_cbList, zeroft_List and with_t_List
    ''' are indexed by DeviceNumber - 1 instead.
    ''' </summary>
    Private Sub Calibration_File_Decomposition(ByVal DeviceNumber As Int16, ByVal string_array() As String, input As String, print_id As String)
        ' Set when the user chooses Retry in a type-specific calibration check. The cone flag
        ' block further down reads it to restart scanning and return before the cone flags are
        ' appended.
        Dim Rescan As Boolean = False
        ' DeviceNumber counts from 1, but the per-device arrays used here are indexed from 0.
        ' Validate_gsn also receives this zero-based index at the end.
        Dim Devicenumber2 As Int16 = DeviceNumber - 1
        ' Stays False unless a ZeroValue line is found in the cone flag block. It is appended to
        ' is_ang_dig even when that block throws.
        Dim Check_is_ang_dig As Boolean = False
        ' A missing firmware version becomes "1.00", so every label built below as serial & " v" &
        ' version has a version. The junction-box check then reads the minor part as 0.
        If firmware_pidList(Devicenumber2) = "" Then
            firmware_pidList(Devicenumber2) = "1.00"
        End If

        ' Only files with at least seven lines are classified by content. Index 6 is read in
        ' almost every branch and index 4 in many, so shorter arrays must not enter here.
        If string_array.Length > 6 Then
            ' Split("=")(1) keeps the text between the first and second "=", so "Serial=DS15T.123"
            ' gives "DS15T.123". A line without "=" throws here. Every device that reaches this
            ' point adds one serial, in call order.
            SerialNumberList.Add(string_array(6).Split("=")(1))
            ' Branch order matters because matching uses substring Contains. "PLC" is tested
            ' first, "sv-loadcell" before "loadcell", "latch2" before "latch" and "bms2" before
            ' "bms", since each longer name also contains the shorter one.
            If string_array(6).Contains("PLC") Then
                temp_ee_cbList(Devicenumber2) = input
                ' PlateLoadCone stays True after this, because nothing in this method sets it
                ' back.
                PlateLoadCone = True
                Populate_table("PLcone", "Plateload cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("plcone")
            ElseIf string_array(6).Contains("PBDII") Then
                If string_array(4).ToLower.Contains("uxo") Then
                    Populate_table("UXO", "UXO Inclino", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("UXOII")
                    ' Walks the file until the first line containing "endcal". After each axis
                    ' name line (name=ax, name=ay, name=az), the inner loop scans forward to the
                    ' first zerovalue= line and stores its number as that axis' zero. Each axis
                    ' therefore takes the zero that follows its own name line.
                    For I = 0 To string_array.Count - 1
                        If string_array(I).ToLower.Contains("name=ax") Then
                            For J = I To string_array.Count - 1
                                If string_array(J).ToLower.Contains("zerovalue=") Then
                                    Try
                                        ' Val reads the leading number and yields 0 for text that
                                        ' does not start with one, so a malformed value sets the
                                        ' zero to 0 rather than ending the scan.
                                        UXOAxZero = Val(string_array(J).Split("=")(1))
                                    Catch ex As Exception
                                    End Try
                                    Exit For
                                End If
                            Next
                        ElseIf string_array(I).ToLower.Contains("name=ay") Then
                            For J = I To string_array.Count - 1
                                If string_array(J).ToLower.Contains("zerovalue=") Then
                                    Try
                                        UXOAyZero = Val(string_array(J).Split("=")(1))
                                    Catch ex As Exception
                                    End Try
                                    Exit For
                                End If
                            Next
                        ElseIf string_array(I).ToLower.Contains("name=az") Then
                            For J = I To string_array.Count - 1
                                If string_array(J).ToLower.Contains("zerovalue=") Then
                                    Try
                                        UXOAzZero = Val(string_array(J).Split("=")(1))
                                    Catch ex As Exception
                                    End Try
                                    Exit For
                                End If
                            Next
                        ElseIf string_array(I).ToLower.Contains("endcal") Then
                            Exit For
                        End If
                    Next
                    ' The UXO tab is inserted once, just before the last tab. The saved UXO
                    ' settings are copied into its controls only on that first insertion. Later
                    ' UXO scans only refresh the control, so values typed into the tab are not
                    ' overwritten.
                    If TabControl1.TabPages.Contains(TabUXO) Then
                        TabControl1.Refresh()
                    Else
                        Try
                            TabControl1.TabPages.Insert(TabControl1.TabCount - 1, TabUXO)
                            ChckBxUXODepthReset.Checked = My.Settings.UXOResetDepth
                            ChckBxUXOInclinoReset.Checked = My.Settings.UXOResetInclination
                            TxtBxUxoTestName.Text = My.Settings.UXOTestName
                            TxtBxPuls2cmUXO.Text = My.Settings.UXOPPCM.ToString
                            TxtBxUXOAngleMin.Text = My.Settings.UXOMinAngle.ToString
                            TxtBxUXOAngleMax.Text = My.Settings.UXOMaxAngle.ToString
                            TabControl1.Refresh()
                        Catch ex As Exception
                            ' A failure while inserting or filling the tab is only written to the
                            ' console. The device row has already been added above.
                            System.Console.WriteLine(ex.Message)
                        End Try
                    End If
                Else
                    temp_ee_cbList(Devicenumber2) = input
                    Populate_table("magneto", "Magnetometer II", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("magneto")
                End If

            ElseIf string_array(6).Contains("D15TTTT") Then
                ' This is the acceptance rule used by every calibration check in this method. The
                ' array must hold an element exactly equal to "endcal", and one exactly equal to
                ' "0|n/a|n/a" or "0|nvt|nvt". Array.Contains here is an exact whole-element match,
                ' unlike the String.Contains substring tests on single lines elsewhere. Trailing
                ' spaces or a carriage return on those lines therefore make the file fail.
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    ' On a rejected file, scanning is stopped first, and the dialog appears only
                    ' while IgnoreBadCal is False. Retry marks Rescan and falls through to list
                    ' the device. Ignore sets IgnoreBadCal, so later bad files skip the dialog
                    ' while it stays set. Abort hands the device to ManuallyInsertCalFile and
                    ' returns before any row, tag or flag is added.
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                ' The temperature module gets a row and a type tag but, unlike the cones, its raw
                ' text is not stored in temp_ee_cbList.
                Populate_table("Temperature module", "Temperature module", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("Temperature module")
            ElseIf string_array(6).Contains("GS15") Or string_array(6).Contains("DS15") Then
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    ' Same accept, stop and dialog sequence as for the temperature module. With
                    ' IgnoreBadCal already True, a bad file is listed without any prompt.
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                ' Cone types keep their raw calibration text at index DeviceNumber - 1.
                temp_ee_cbList(Devicenumber2) = input
                'if its a DSxxT then...
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DS15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DS15 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DS15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DS15 cone", DeviceNumber)
                End If
                ' Wireline areas for this cone size: qc area 15 and fs area 225.
                Wireline_qc_area = 15
                Wireline_fs_area = 225
                ' Two factors are appended per cone: 10 divided by the qc area and 10 divided by
                ' the fs area, here 10/15 = 2/3 and 10/225 = 4/90. The 10 and 5 sizes follow the
                ' same rule (1 and 2/30, 2 and 4/30). area_ch therefore holds consecutive pairs,
                ' one pair per cone in call order.
                area_ch.Add(2 / 3)
                area_ch.Add(4 / 90)

            ElseIf string_array(6).Contains("GS10") Or string_array(6).Contains("DS10") Then
                ' For GS10/DS10 the file is checked here and again inside the chosen T./non-T.
                ' branch. With IgnoreBadCal False, a rejected file can show the dialog twice, and
                ' Retry on either one sets Rescan.
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                temp_ee_cbList(Devicenumber2) = input
                If string_array(6).Contains("T.") Then
                    ' Second check for the T. variant, using the same rule and the same dialog
                    ' outcomes as above.
                    If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                        Console.WriteLine("Calfile accepted")
                    Else
                        Stopbutton()
                        If Not IgnoreBadCal Then
                            Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            If result = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                Rescan = True
                            ElseIf result = DialogResult.Ignore Then
                                IgnoreBadCal = True
                            ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                                ManuallyInsertCalFile(DeviceNumber, print_id)
                                Exit Sub
                            End If
                        End If
                    End If
                    ' The display name is "DS10 cone" for both the GS10 and DS10 serials; only the
                    ' row key and type tag separate tcone from cone.
                    Populate_table("tcone", "DS10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DS10 cone", DeviceNumber)
                Else
                    If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                        Console.WriteLine("Calfile accepted")
                    Else
                        Stopbutton()
                        If Not IgnoreBadCal Then
                            Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            If result = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                Rescan = True
                            ElseIf result = DialogResult.Ignore Then
                                IgnoreBadCal = True
                            ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                                ManuallyInsertCalFile(DeviceNumber, print_id)
                                Exit Sub
                            End If
                        End If
                    End If
                    Populate_table("cone", "DS10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DS10 cone", DeviceNumber)
                End If
                ' 10-unit cone areas: factors 10/10 = 1 and 10/150 = 2/30.
                Wireline_qc_area = 10
                Wireline_fs_area = 150
                area_ch.Add(1)
                area_ch.Add(2 / 30)
            ElseIf string_array(6).Contains("GC10") Or string_array(6).Contains("DC10") Then
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        ' Here Retry also clicks the scan button at once, before the device is
                        ' listed. The other cone branches only set Rescan and leave the restart to
                        ' the cone flag block below.
                        If result = DialogResult.Retry Then
                            Rescan = True
                            BtnScan.PerformClick()
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                temp_ee_cbList(Devicenumber2) = input
                If string_array(6).Contains("T.") Then
                    ' Second check for the DC10 T. variant. Its Retry only sets Rescan, unlike the
                    ' outer check just above.
                    If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                        Console.WriteLine("Calfile accepted")
                    Else
                        Stopbutton()
                        If Not IgnoreBadCal Then
                            Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            If result = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                Rescan = True
                            ElseIf result = DialogResult.Ignore Then
                                IgnoreBadCal = True
                            ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                                ManuallyInsertCalFile(DeviceNumber, print_id)
                                Exit Sub
                            End If
                        End If
                    End If
                    Populate_table("tcone", "DC10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DC10 cone", DeviceNumber)
                Else
                    If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                        Console.WriteLine("Calfile accepted")
                    Else
                        Stopbutton()
                        If Not IgnoreBadCal Then
                            Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            If result = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                Rescan = True
                            ElseIf result = DialogResult.Ignore Then
                                IgnoreBadCal = True
                            ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                                ManuallyInsertCalFile(DeviceNumber, print_id)
                                Exit Sub
                            End If
                        End If
                    End If
                    Populate_table("cone", "DC10 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DC10 cone", DeviceNumber)
                End If

                ' Same areas and factors as the 10-unit DS cones.
                Wireline_qc_area = 10
                Wireline_fs_area = 150
                area_ch.Add(1)
                area_ch.Add(2 / 30)
            ElseIf string_array(6).Contains("GS05") Or string_array(6).Contains("DS05") Then
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                temp_ee_cbList(Devicenumber2) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DS05 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DS05 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DS05 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DS05 cone", DeviceNumber)
                End If
                ' 5-unit cone: qc area 5 and fs area 75, with factors 10/5 = 2 (written as 1/0.5)
                ' and 10/75 = 4/30.
                Wireline_qc_area = 5
                Wireline_fs_area = 75
                area_ch.Add(1 / 0.5)
                area_ch.Add(4 / 30)
            ElseIf string_array(6).Contains("GC05") Or string_array(6).Contains("DC05") Then
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                temp_ee_cbList(Devicenumber2) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DC05 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DC05 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DC05 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DC05 cone", DeviceNumber)
                End If
                ' Same 5-unit areas and factors as the DS05 branch.
                Wireline_qc_area = 5
                Wireline_fs_area = 75
                area_ch.Add(1 / 0.5)
                area_ch.Add(4 / 30)
            ElseIf string_array(6).Contains("GC15") Or string_array(6).Contains("DC15") Then
                If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                    Console.WriteLine("Calfile accepted")
                Else
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            Rescan = True
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If
                temp_ee_cbList(Devicenumber2) = input
                If string_array(6).Contains("T.") Then
                    Populate_table("tcone", "DC15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("tcone")
                    MemoConeGuiPopulater("DC15 cone", DeviceNumber)
                Else
                    Populate_table("cone", "DC15 cone", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                    FunctionTypeList.Add("cone")
                    MemoConeGuiPopulater("DC15 cone", DeviceNumber)
                End If

                ' Same 15-unit areas and factors as the DS15 branch.
                Wireline_qc_area = 15
                Wireline_fs_area = 225
                area_ch.Add(2 / 3)
                area_ch.Add(4 / 90)
            ElseIf string_array(6).ToLower.Contains("sv-loadcell") Or string_array(4).ToLower.Contains("sv-loadcell") Then
                temp_ee_cbList(Devicenumber2) = input
                Populate_table("loadcell", "Load cell", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("loadcell")
                lc_kn = string_array(6).Split("=")(1)
            ElseIf string_array(6).ToLower.Contains("loadcell") Or string_array(4).ToLower.Contains("loadcell") Then
                temp_ee_cbList(Devicenumber2) = input
                Populate_table("loadcell", "Load cell", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("loadcell")
                lc_kn = string_array(6).Split("=")(1)
            ElseIf string_array(4).ToLower.Contains("sv-pressure") Then
                temp_ee_cbList(Devicenumber2) = input
                Populate_table("pressure", "Pressure sensor", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("pressure")
            ElseIf string_array(4).Contains("Junction") Or string_array(6).Contains("Junction") Then

                Populate_table("junction", "Junction box GSN", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("junctionbox")
                MemoConeGuiPopulater("Junction box GSN", DeviceNumber)
                ' The minor firmware part after the first "." decides CPTAlarmable: "1.06" gives 6
                ' and enables it, while the default "1.00" gives 0 and leaves it as it was. A
                ' version without "." or with a non-numeric minor part throws here, since nothing
                ' catches it.
                If firmware_pidList(Devicenumber2) <> "unknown" Then
                    If Convert.ToInt32(firmware_pidList(Devicenumber2).Split(".")(1)) >= 6 Then
                        CPTAlarmable = True
                    End If
                End If

            ElseIf string_array(4).ToLower.Contains("sheave") Or string_array(6).Contains("sheave") Then
                ' The sheave only gets a row and a type tag.
                Populate_table("sheave", "Sheave", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("sheave")

            ElseIf string_array(4).ToLower.Contains("orcatool") Then
                Populate_table("orcatool", "Orca CPT tool", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("orcatool")
                ' The tab count is read once, before either insert. With five tabs and neither
                ' page present, GEF goes to index 3 and then Orca to index 4. Both then sit in
                ' front of the last two original tabs.
                tabsInTabStrip = TabControl1.TabCount

                If TabControl1.TabPages.Contains(TabPageGEF) Then
                    'checking whether the tab has already been added or not
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 2, TabPageGEF)
                End If
                If TabControl1.TabPages.Contains(TabOrca) Then
                    'checking whether the tab has already been added or not
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabOrca)
                    ' UpdateOrcaPulses2cm receives the serial text and runs only when the Orca tab
                    ' is first added.
                    UpdateOrcaPulses2cm(string_array(6).Split("=")(1))
                End If
            ElseIf string_array(4).ToLower.Contains("oryxtool") Then
                ' The Oryx tool shares the "orcatool" tag with the Orca tool but adds no tabs.
                Populate_table("orcatool", "Oryx CPT tool", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("orcatool")
            ElseIf string_array(4).ToLower.Contains("adbox") Then
                temp_ee_cbList(Devicenumber2) = input
                ' The first line containing "Count" sets ADBoxChannelCount through Val. Without
                ' such a line, the previous value stays.
                For I = 0 To string_array.Length - 1
                    If string_array(I).Contains("Count") Then
                        ADBoxChannelCount = Val(string_array(I).Split("=")(1))
                        Exit For
                    End If
                Next
                Populate_table("adbox", "AD box GSN", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("adbox")
            ElseIf string_array(4).ToLower.Contains("mainputdevice") Then
                ' Sensor-hub parsing: lines up to "endcal" are copied into aryText and sorted by
                ' substring into parallel lists of names, max values, units, zero values and R
                ' values. Entry ix of those lists is then passed to mAInputDevice as sensor ix +
                ' 1.
                Dim ZeroValueArray As New List(Of Integer)
                Dim MaxValueArray As New List(Of Integer)
                Dim RArray As New List(Of Double)
                Dim UnitStrList As New List(Of String)
                Dim CaldeviceNameList As New List(Of String)
                temp_ee_cbList(Devicenumber2) = input

                ' ReDim Preserve sizes aryText to this file's line count and keeps the existing
                ' leading elements. Lines after "endcal" are not copied, so those slots keep
                ' whatever they held before.
                ReDim Preserve aryText(string_array.Length - 1)
                For I = 0 To string_array.Count - 1

                    aryText(I) = string_array(I)
                    If aryText(I).Contains("endcal") Then Exit For
                    If aryText(I).Contains("Count") Then
                        ' The key tests on one line are independent, so a line that contains
                        ' several of the keys feeds several lists.
                        mAInputDevice.NumberOfSensors = Val(string_array(I).Split("=")(1))
                    End If

                    If aryText(I).Contains("Name") Then
                        CaldeviceNameList.Add(string_array(I).Split("=")(1))
                    End If

                    If aryText(I).Contains("MaxValue") Then
                        MaxValueArray.Add(Val(string_array(I).Split("=")(1)))
                    End If

                    If aryText(I).Contains("UnitStr") Then
                        UnitStrList.Add(string_array(I).Split("=")(1))
                    End If

                    If aryText(I).Contains("ZeroValue") Then
                        ZeroValueArray.Add(Val(string_array(I).Split("=")(1)))
                    End If

                    If aryText(I).Contains("R") Then
                        RArray.Add(Val(string_array(I).Split("=")(1)))
                    End If
                Next
                ' The loop length follows RArray, so every index up to RArray.Count - 1 must also
                ' exist in the zero, max and unit lists. A shorter list throws here.
                For ix As Short = 0 To RArray.Count - 1
                    mAInputDevice.AddAInputDevice(ZeroValueArray(ix), MaxValueArray(ix), RArray(ix), UnitStrList(ix), ix + 1, CaldeviceNameList(ix + 1))
                Next
                Populate_table("mAInputDevice", "Sensor Hub", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)

                FunctionTypeList.Add("mainputdevice")

            ElseIf string_array(4).ToLower.Contains("latch2") Then

                ' latch2 is matched before the plain latch; both use the display name "Orca
                ' Latch".
                Populate_table("latch2", "Orca Latch", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("latch2")
            ElseIf string_array(4).ToLower.Contains("latch") Then
                Populate_table("latch", "Orca Latch", string_array(6).Split("=")(1) & " v" & firmware_pidList(Devicenumber2), DeviceNumber)
                FunctionTypeList.Add("latch")
            ElseIf string_array(4).ToLower.Contains("bms2") Then
                ' The BMS2 tab is inserted once, before the last tab. The row label is the serial
                ' alone, without a firmware version.
                tabsInTabStrip = TabControl1.TabCount

                If TabControl1.TabPages.Contains(TabBMS2) Then
                    'checking whether the tab has already been added or not
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabBMS2)
                End If
                Try
                    ' A failure while adding the row shows "BMS2 fault" and skips the type tag,
                    ' but the tab stays inserted.
                    Populate_table("BMS2", "Battery pack 2", string_array(6).Split("=")(1), DeviceNumber)
                    FunctionTypeList.Add("bms2")
                Catch ex As Exception
                    MessageBox.Show("BMS2 fault")
                End Try
            ElseIf string_array(4).ToLower.Contains("bms") Then
                Try
                    ' The battery pack row is labelled "BMS-" & serial & "-" & print_id. A failure
                    ' shows "BMS fault" and skips the type tag.
                    Populate_table("BMS", "Battery pack", "BMS-" & string_array(6).Split("=")(1) & "-" & print_id, DeviceNumber)
                    FunctionTypeList.Add("bms")
                Catch ex As Exception
                    MessageBox.Show("BMS fault")
                End Try
            Else
                ' For unrecognised files in AdvancedMode, the row name comes from
                ' print_list(check_count - 1), and check_count is passed as the device number
                ' rather than DeviceNumber.
                If AdvancedMode Then
                    Populate_table("unknown", print_list(check_count - 1), "With firmware", check_count)
                    FunctionTypeList.Add("unknown")
                Else
                    ' Otherwise the same dialog appears. Retry waits one second and clicks the
                    ' scan button, then, with no Exit Sub, carries on through the blocks below.
                    Stopbutton()
                    If Not IgnoreBadCal Then
                        Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                        If result = DialogResult.Retry Then
                            Console.WriteLine("do nothing and continue")
                            System.Threading.Thread.Sleep(1000)
                            BtnScan.PerformClick()
                        ElseIf result = DialogResult.Ignore Then
                            IgnoreBadCal = True
                        ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                            ManuallyInsertCalFile(DeviceNumber, print_id)
                            Exit Sub
                        End If
                    End If
                End If

            End If


            'this code strips away any dissallowed cones from the array
            If string_array(6).Contains("DS15") Or string_array(6).Contains("DS10") Or string_array(6).Contains("DS05") Or string_array(6).Contains("DC15") Or string_array(6).Contains("DC10") Or string_array(6).Contains("DC05") Or string_array(6).Contains("PLC") Then
                ' This flag block is reached only for D-prefixed cone serials and PLC; G-prefixed
                ' cones take the Else below and get False for all three flags. The calibration
                ' check runs again here. If an earlier Retry set Rescan, Scanbutton restarts
                ' scanning and the method returns before the flags and Validate_gsn, though the
                ' serial and type tag are already appended.
                Try
                    If string_array.Contains("endcal") And (string_array.Contains("0|n/a|n/a") Or string_array.Contains("0|nvt|nvt")) Then
                        Console.WriteLine("Calfile accepted")
                    Else
                        Stopbutton()
                        If Rescan = True Then
                            Console.WriteLine("do nothing and continue")
                            Scanbutton()
                            Exit Sub
                        End If
                        If Not IgnoreBadCal Then
                            Dim result As DialogResult = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            If result = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                ' A Retry chosen in this dialog restarts scanning directly instead
                                ' of setting Rescan.
                                Scanbutton()
                                Exit Sub
                            ElseIf result = DialogResult.Ignore Then
                                IgnoreBadCal = True
                            ElseIf result = DialogResult.Abort Or result = DialogResult.Cancel Then
                                ManuallyInsertCalFile(DeviceNumber, print_id)
                                Exit Sub
                            End If
                        End If
                    End If

                    ' zeroft_List is 1 when the serial text after "=" contains "p" in either case,
                    ' otherwise 0. with_p_list mirrors it as a Boolean.
                    zeroft_List(Devicenumber2) = IIf(string_array(6).Split("=")(1).ToLower.Contains("p"), 1, 0)

                    with_p_list.Add(IIf(zeroft_List(Devicenumber2) <> 0, True, False))
                    For J = 0 To 30
                        If string_array(J).Contains("ZeroValue") Then
                            Check_is_ang_dig = IIf(Val(string_array(J).Split("=")(1)) > 6000000, True, False)
                            Exit For
                        End If
                    Next

                Catch ex As Exception
                    ' Any exception above, including that index error, shows this message and
                    ' skips the rest of the Try.
                    MessageBox.Show("This cone is with unknown format cal file")
                End Try
                is_ang_dig.Add(Check_is_ang_dig)
                Try 'this is for the new digital printing technique
                    Dim p10y_found As Boolean = False
                    For I = 20 To 50
                        If string_array(I).ToLower.Contains("p10y") Then
                            Dim is_p10y As Boolean
                            is_p10y = IIf(Val(string_array(I).Split("=")(1)) < 5000000, True, False)
                            new_print.Add(is_p10y)
                            p10y_found = True
                            Exit For
                        End If
                    Next
                    If Not p10y_found Then new_print.Add(False)
                Catch ex As Exception
                    new_print.Add(False)
                End Try
                ' with_t_List marks serial lines that contain "cfiipt" in either case.
                with_t_List(Devicenumber2) = IIf(string_array(6).ToLower.Contains("cfiipt"), True, False)
            Else
                ' Non-cone devices get False in all three lists, so each of them still receives
                ' one entry for this device.
                is_ang_dig.Add(False)
                with_p_list.Add(False)
                new_print.Add(False)
            End If

            ' For sv- load cells and pressure sensors, each ZeroValue line before the first
            ' parsable p10y line is converted with Convert.ToInt32 and appended to lc_zero_list. A
            ' non-integer value logs a status line instead.
            If string_array(6).ToLower.Contains("sv-loadcell") Or string_array(4).ToLower.Contains("sv-loadcell") Or string_array(4).ToLower.Contains("sv-pressure") Then
                For J = 0 To string_array.Count - 1
                    If string_array(J).Contains("ZeroValue") Then
                        Try
                            lc_zero_list.Add(Convert.ToInt32(string_array(J).Split("=")(1)))
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Fail in finding loadcell zero value" & vbNewLine)
                        End Try
                    End If
                    If string_array(J).Contains("p10y") Then 'name must be p10y sadly
                        Try
                            ' The gain is the value on the line just before p10y divided by the
                            ' p10y value. Integer "/" yields a Double, so 2000 over 1000 gives
                            ' 2.0. If parsing fails, the search moves on to the next p10y line;
                            ' after the first success it stops.
                            lc_gain.Add(Convert.ToInt32(string_array(J - 1).Split("=")(1)) / Convert.ToInt32(string_array(J).Split("=")(1)))
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Fail in defining loadcell k factor" & vbNewLine)
                            Continue For
                        End Try
                        Exit For
                    End If
                Next
            Else
                ' Other devices add 0 to both lists, which keeps lc_zero_list and lc_gain aligned
                ' with device order.
                lc_zero_list.Add(0)
                lc_gain.Add(0)
            End If
        ElseIf string_array.Length < 4 Then
            ' A gateway switches the app to WirelessMode and is labelled with print_id and a fixed
            ' " v1.01". It gets False flags like other non-cone devices, but adds nothing to
            ' SerialNumberList, lc_zero_list or lc_gain.
            If string_array(0).Contains("Gateway") Then
                is_ang_dig.Add(False)
                with_p_list.Add(False)
                new_print.Add(False)
                WirelessMode = True
                Populate_table("Gateway", " Gateway", print_id & " v1.01", DeviceNumber)
                FunctionTypeList.Add("gateway")
            End If
        End If
        ' Validate_gsn runs with the zero-based index on every path that has not returned early
        ' through Abort or a rescan.
        Validate_gsn(Devicenumber2)
    End Sub
End Class
