' Decodes a hex-encoded calibration dump into text fields separated by "_", rewrites those fields
' according to one of several fixed layouts, and saves them as a .cal file in the folder typed
' into TxtBxRawCalibrationLocation. Autosavecal_new strips an optional 16-character prefix and
' decodes the input. It then picks a branch by content: an ADbox marker in field 4, CalType=0 at
' field 22, or otherwise a position-based rewrite chosen by PlateLoadCone and p_check. Along the
' way it fills form-level state shared with other code: the aryText and aryText_digit arrays, the
' ADBoxChannel value lists, the sixteen zero_list_N lists, gain_ch, zero_ixiy, k_ixiy and the
' temperature coefficients. When is_digital is set, the raw fields are also saved as _digit.csv,
' and each written file ends with a "Print version" line.
Imports GeomilMemo
Imports System.IO 'Needed For saving textfiles


Partial Friend Class Mainform
    Inherits Form


    ''' <summary>
    ''' Parameters: input is the hex text, print_v is appended as the file's last line, and p_check
    ''' selects between the two non-plate layouts. old_new selects the divisor 300 or 900,
    ''' is_digital turns on value rewriting and the second file, and p_nr (1 to 16) picks the zero
    ''' list and the print_list entry p_nr - 1. auto saves without showing a dialog. If the input
    ''' decodes to fewer than six fields, the method returns without writing anything.
    ''' </summary>
    Private Sub Autosavecal_new(input As String, print_v As String, p_check As Boolean, old_new As Boolean, is_digital As Boolean, p_nr As Short, auto As Boolean)
        ' Substring(0, 16) throws when the input is shorter than 16 characters, so the Try lets
        ' short input pass through unchanged instead of failing.
        Try
            ' remove pin code if the string conatin it
            If input.Substring(0, 16).Contains("020000000079") Then
                ' Dropping 16 hex characters removes the first eight decoded characters before
                ' decoding starts.
                input = input.Remove(0, 16)
            End If
        Catch ex As Exception
        End Try
        ' w collects the decoded characters; it is later split into the individual calibration
        ' fields.
        Dim w As String = ""

        ' Each step consumes two hex digits, one character, so for example "415F42" decodes to
        ' "A_B", which later splits into the fields "A" and "B".
        For c As Integer = 0 To input.ToString.Length - 1 Step 2
            ' A trailing single digit on odd-length input makes Substring throw, and a pair that
            ' is not valid hex makes CInt throw; either pair is skipped silently and decoding goes
            ' on with the next pair.
            Try
                ' The "&H" prefix makes CInt read the two characters as a hexadecimal number, and
                ' ChrW turns that code into a character.
                w &= ChrW(CInt("&H" & input.ToString.Substring(c, 2)))
            Catch ex As Exception

            End Try
        Next
        ' Later points at one of the sixteen per-probe lists chosen by p_nr; assigning a List
        ' variable shares the same list object rather than copying it.
        Dim zero_list As List(Of Integer)
        ' Every "_" in the decoded text acts as a line break: each element becomes one line of the
        ' calibration file.
        Dim dsply() As String = w.Split("_")
        ' Requires at least six fields; with fewer, the method ends without writing a file,
        ' logging anything, or touching the shared lists.
        If dsply.Length >= 6 Then
            ' The trailing backslash lets a bare file name be appended directly to the folder
            ' path.
            Dim SaveCalFld As String = (TxtBxRawCalibrationLocation.Text & "\")
            Dim x As Integer
            Dim txtlines As Integer = dsply.Length
            Dim dev_mod As Double


            ' dev_mod divides raw values in the digital rewrites below and is also passed to
            ' PlatloadConePLTestCalfiles; for example a raw 4500 becomes 15.00 with 300 and 5.00
            ' with 900.
            If old_new Then
                dev_mod = 300
            Else
                dev_mod = 900
            End If
            ' PlateLoadCone is form-level state. When it is set, the input, already stripped of
            ' its prefix, is also handed to PlatloadConePLTestCalfiles, and processing then
            ' continues into the plate-load layout further down.
            If PlateLoadCone Then
                PlatloadConePLTestCalfiles(input, dev_mod)
            End If

            ' A field 4 containing "ADbox" selects a branch that writes its own file and returns
            ' early. Neither the common save section nor the _digit.csv export runs for it.
            If dsply(4).Contains("ADbox") Then
                ' ReDim Preserve sets aryText to exactly one slot per field while keeping existing
                ' contents in the slots that remain.
                ReDim Preserve aryText(txtlines - 1)
                'remove all "_" and load all lines to the string
                For x = 0 To Enumerable.Count(dsply) - 1
                    ' In this branch the fields are copied unchanged; no value is rescaled.
                    aryText(x) = dsply(x)
                Next
                ' The dialog is never shown and only carries the path. The name is the text after
                ' the first "=" of field 6, cut to its file-name part, so a field such as
                ' "Name=dir\abc" gives the folder plus "abc.cal".
                Dim save_dialog As New SaveFileDialog With {
                       .FileName = SaveCalFld & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal",
                       .Filter = ""}
                With save_dialog
                    ' False truncates any existing file of the same name rather than appending to
                    ' it.
                    Dim sWriter As New StreamWriter(.FileName, False)
                    ' Starting at 1 means field 0, the text before the first "_", is never written
                    ' to the file.
                    For x = 1 To aryText.Length - 1
                        ' The first line containing "endcal" ends the file. That line and
                        ' everything after it are neither written nor scanned for channel values.
                        If aryText(x).Contains("endcal") Then 'When it reacher the end
                            Exit For
                        End If
                        ' Lines that are exactly "v" are left out; in this branch only a field
                        ' that literally reads "v" is affected.
                        If aryText(x) <> "v" Then
                            sWriter.WriteLine(aryText(x)) ' write al the lines to the calfile.
                        End If

                        ' Each pNx line only triggers the read; the value collected is taken from
                        ' the following field (x + 1). For example, "p1x=..." followed by
                        ' "p1y=350" adds 350 to ADBoxChannelY1Values. That following field must
                        ' exist and contain "=", otherwise Split(...)(1) or the index throws.
                        If aryText(x).Contains("p0x=0") Then
                            ' Val returns a Double and gives 0 when the text after "=" does not
                            ' start with a number.
                            ADBoxChannelZeroValue.Add(Val(dsply(x + 1).Split("=")(1)))
                        ElseIf aryText(x).Contains("p1x=") Then
                            ADBoxChannelY1Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p2x=") Then
                            ADBoxChannelY2Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p3x=") Then
                            ADBoxChannelY3Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p4x=") Then
                            ADBoxChannelY4Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p5x=") Then
                            ADBoxChannelY5Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p6x=") Then
                            ADBoxChannelY6Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p7x=") Then
                            ADBoxChannelY7Values.Add(Val(dsply(x + 1).Split("=")(1)))


                        ElseIf aryText(x).Contains("p8x=") Then
                            ADBoxChannelY8Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p9x=") Then
                            ADBoxChannelY9Values.Add(Val(dsply(x + 1).Split("=")(1)))

                        ElseIf aryText(x).Contains("p10x=") Then
                            ADBoxChannelY10Values.Add(Val(dsply(x + 1).Split("=")(1)))


                        End If
                        If aryText(x).Contains("p10x=") Then

                            Val(dsply(x).Split("=")(1))
                        End If

                    Next

                    ' This closing line is written after the loop, so it appears even when
                    ' "endcal" stopped the loop early.
                    sWriter.WriteLine("Print version " & print_v)
                    sWriter.Close()
                    ' Logs the hour and minute, then the full path of the file just written.
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Cal file is automatically stored at: " & save_dialog.FileName & vbNewLine)

                End With
                ' Returns here so the common save code below does not write a second copy.
                Exit Sub


            ElseIf dsply.Length > 22 AndAlso dsply(22) = "CalType=0" Then
                ReDim Preserve aryText(txtlines - 1)

                'remove all "_" and load all lines to the string
                For x = 0 To txtlines - 1
                    aryText(x) = dsply(x)
                Next
            Else
                ' count shifts every position-based case below. It stays 0 until the loop reaches
                ' a "Count" field, so fields before that line are matched without any shift.
                Dim count As Integer
                ' These hold how far ahead of an "Inclination" line the zero value is read; they
                ' are set only in the layout without p_check.
                Dim cnt_var_lk_dif_ix As Short
                Dim cnt_var_lk_dif_iy As Short
                ' aryText_digit keeps the raw field text for the _digit.csv export, while aryText
                ' receives the rewritten text for the .cal file.
                ReDim Preserve aryText_digit(txtlines - 1)
                ReDim Preserve aryText(txtlines - 1) 'For new file

                'remove all "_" and load all lines to the string
                For x = 0 To txtlines - 1
                    ' count is the Count value minus 5, so "Count=8" gives 3, and the zero line
                    ' expected at 20 + count is matched at index 23. The two other layouts
                    ' recompute count with minus 4 in the same iteration.
                    If dsply(x).Contains("Count") Then
                        count = CInt(Val(dsply(x).Split("=")(1)) - 5)

                    End If
                    ' There are three position layouts: p_check set without a plate-load cone,
                    ' p_check clear without one, and the plate-load cone layout in the final Else.
                    If Not PlateLoadCone Then
                        If p_check Then

                            ' Select Case runs only the first case whose value equals x. The
                            ' position lists below must therefore not overlap, or the later case
                            ' would never be reached for that index.
                            Select Case x
                                ' These are the three zero-value positions of this layout.
                                Case 20 + count, 51 + count, 81 + count
                                    If is_digital Then

                                        ' A matching line is written to the .cal file with its
                                        ' value set to 0, and its raw text goes to the digit copy.
                                        ' The raw value is rounded by CInt (halves to even) and
                                        ' added to the list of probe p_nr; a p_nr outside 1 to 16
                                        ' adds it nowhere.
                                        If dsply(x).Contains("ZeroValue") Then
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & "0"
                                            aryText_digit(x) = dsply(x)
                                            Select Case p_nr
                                                Case 1
                                                    zero_list_1.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 2
                                                    zero_list_2.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 3
                                                    zero_list_3.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 4
                                                    zero_list_4.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 5
                                                    zero_list_5.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 6
                                                    zero_list_6.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 7
                                                    zero_list_7.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 8
                                                    zero_list_8.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 9
                                                    zero_list_9.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 10
                                                    zero_list_10.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 11
                                                    zero_list_11.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 12
                                                    zero_list_12.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 13
                                                    zero_list_13.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 14
                                                    zero_list_14.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 15
                                                    zero_list_15.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 16
                                                    zero_list_16.Add(CInt(Val(dsply(x).Split("=")(1))))
                                            End Select
                                            aryText_digit(x) = dsply(x)

                                        Else
                                            ' A line at a zero position that is not a ZeroValue
                                            ' line is copied unchanged, and nothing is recorded
                                            ' for the digit file.
                                            aryText(x) = dsply(x)
                                        End If
                                    Else
                                        aryText(x) = dsply(x)

                                    End If

                                ' Ten alternating positions whose values are divided by dev_mod.
                                ' Replacing "," with "." keeps a dot as the decimal sign whatever
                                ' the culture; for example raw 4500 / 900 gives "5.00".
                                Case 26 + count, 28 + count, 30 + count, 32 + count, 34 + count, 36 + count, 38 + count, 40 + count, 42 + count, 44 + count
                                    If is_digital Then
                                        If dsply(x).Contains("=") Then

                                            ' The key before "=" is kept and only the value is
                                            ' replaced. Val always reads a dot as the decimal
                                            ' sign, whatever the culture.
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (dev_mod)), "0.00").Replace(",", ".")
                                            aryText_digit(x) = dsply(x)
                                        End If
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                ' The second group of ten positions, 31 fields after the first.
                                ' Unlike the first group, the raw line is stored in the digit copy
                                ' even when it has no "=".
                                Case 57 + count, 59 + count, 61 + count, 63 + count, 65 + count, 67 + count, 69 + count, 71 + count, 73 + count, 75 + count
                                    If is_digital Then
                                        If dsply(x).Contains("=") Then
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (dev_mod)), "0.00").Replace(",", ".")
                                        End If
                                        aryText_digit(x) = dsply(x)
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                ' The third group of ten positions, 30 fields after the second, is
                                ' handled the same way as the second.
                                Case 87 + count, 89 + count, 91 + count, 93 + count, 95 + count, 97 + count, 99 + count, 101 + count, 103 + count, 105 + count
                                    If is_digital Then
                                        If dsply(x).Contains("=") Then
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (dev_mod)), "0.00").Replace(",", ".")
                                        End If
                                        aryText_digit(x) = dsply(x)
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                ' Positions 112 and 137 (plus count) start two blocks of the same
                                ' layout, 25 fields apart. When digital, each block is replaced by
                                ' a fixed three-point table: CalType=3, then points at x = -20, 0
                                ' and 20.
                                Case 112 + count, 137 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "CalType=3"  'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 113 + count, 138 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        ' The x coordinates are fixed at -20, 0 and 20; only the y
                                        ' values are taken from the device.
                                        aryText(x) = "p0x=-20"  'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 114 + count, 139 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        ' y is rescaled linearly and rounded to a whole number;
                                        ' for example raw 1000 gives 1000 × 0.0517 + 2775 =
                                        ' 2826.7, written as "p0y=2827".
                                        aryText(x) = "p0y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                Case 121 + count, 146 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p1x=0" 'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 122 + count, 147 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p1y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                Case 129 + count, 154 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p2x=20" 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 130 + count, 155 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p2y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' Both copies get a degree unit line; the raw unit field is not
                                ' kept even in the digit copy.
                                Case 111 + count, 136 + count
                                    If is_digital Then

                                        aryText_digit(x) = "UnitStr=°"
                                        aryText(x) = "UnitStr=°"
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' All other fields of the two blocks become "v" in the .cal array,
                                ' so the writer leaves them out, while the digit copy keeps their
                                ' raw text.
                                Case 115 + count, 116 + count, 117 + count, 118 + count, 119 + count, 120 + count, 123 + count, 124 + count, 125 + count, 126 + count, 127 + count, 128 + count,
                                 140 + count, 141 + count, 142 + count, 143 + count, 144 + count, 145 + count, 148 + count, 149 + count, 150 + count, 151 + count, 152 + count, 153 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "v"
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' Fields outside the fixed positions are copied unchanged. They
                                ' are also scanned for markers from which gain, inclination and
                                ' temperature coefficients are taken by fixed offsets, and those
                                ' offsets must exist in dsply.
                                Case Else
                                    If dsply(x).Contains("p10x") Then
                                        ' A gain is the p10x value divided by the value of the
                                        ' next field; for example 5000 and 2500 give 2. A next
                                        ' value of 0 gives Infinity, or NaN when both are 0, since
                                        ' the division is done in Double.
                                        gain_ch.Add(Val(dsply(x).Split("=")(1)) / Val(dsply(x + 1).Split("=")(1)))
                                    End If
                                    If dsply(x).Contains("Inclination x") Then
                                        ' Index 0 holds x and index 1 holds y. The zero is the
                                        ' value 14 fields after the marker, and the slope is 20
                                        ' divided by that zero minus the value 6 fields after. For
                                        ' example 2000 and 1600 give 20 / 400 = 0.05.
                                        zero_ixiy(0) = CInt(Val(dsply(x + 14).Split("=")(1)))
                                        k_ixiy(0) = 20 / (CDbl(Val(dsply(x + 14).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))

                                    End If

                                    If dsply(x).Contains("Inclination y") Then
                                        zero_ixiy(1) = CInt(Val(dsply(x + 14).Split("=")(1)))
                                        k_ixiy(1) = 20 / (CDbl(Val(dsply(x + 14).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))


                                    End If
                                    If dsply(x).Contains("Temperature") Then
                                        ' The zero temperature is the value 7 fields ahead × 0.1,
                                        ' and k is the value 26 ahead × 10 divided by (27 ahead −
                                        ' 7 ahead). For example 250, 5 and 300 give a zero of 25
                                        ' and k = 50 / 50 = 1.
                                        zero_temperature = CDbl(Val(dsply(x + 7).Split("=")(1)) * 0.1)
                                        k_temperature = (CDbl(Val(dsply(x + 26).Split("=")(1))) * 10) / (CDbl(Val(dsply(x + 27).Split("=")(1))) - CDbl(Val(dsply(x + 7).Split("=")(1))))
                                    End If
                                    ' The .cal copy is set after the scan, so the fields read at
                                    ' the offsets above come from dsply, not from rewritten text.
                                    aryText(x) = dsply(x)
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                    End If


                            End Select
                        Else
                            ' In this layout count is the Count value minus 4, replacing the
                            ' minus-5 value set at the top of the same iteration; for example
                            ' "Count=8" gives 4.
                            If dsply(x).Contains("Count") Then
                                count = CInt(Val(dsply(x).Split("=")(1)) - 4)

                            End If
                            Select Case x
                                ' Only two zero-value positions here, 31 fields apart, one field
                                ' earlier than in the p_check layout.
                                Case 19 + count, 50 + count
                                    If is_digital Then
                                        If dsply(x).Contains("ZeroValue") Then
                                            ' As in the other layouts, the .cal copy gets a zero
                                            ' value and the raw value goes to the probe's zero
                                            ' list. Unlike the p_check layout, a non-ZeroValue
                                            ' line at this position leaves the digit copy unset.
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & "0"
                                            aryText_digit(x) = dsply(x)
                                            Select Case p_nr
                                                Case 1
                                                    zero_list_1.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 2
                                                    zero_list_2.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 3
                                                    zero_list_3.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 4
                                                    zero_list_4.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 5
                                                    zero_list_5.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 6
                                                    zero_list_6.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 7
                                                    zero_list_7.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 8
                                                    zero_list_8.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 9
                                                    zero_list_9.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 10
                                                    zero_list_10.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 11
                                                    zero_list_11.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 12
                                                    zero_list_12.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 13
                                                    zero_list_13.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 14
                                                    zero_list_14.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 15
                                                    zero_list_15.Add(CInt(Val(dsply(x).Split("=")(1))))
                                                Case 16
                                                    zero_list_16.Add(CInt(Val(dsply(x).Split("=")(1))))

                                            End Select

                                        Else
                                            aryText(x) = dsply(x)

                                        End If
                                    Else
                                        aryText(x) = dsply(x)

                                    End If
                                ' Both groups of ten value positions are listed in one case here;
                                ' each value is divided by dev_mod with two decimals.
                                Case 25 + count, 27 + count, 29 + count, 31 + count, 33 + count, 35 + count, 37 + count, 39 + count, 41 + count, 43 + count, 56 + count, 58 + count, 60 + count, 62 + count, 64 + count, 66 + count, 68 + count, 70 + count, 72 + count, 74 + count
                                    If is_digital Then
                                        If dsply(x).Contains("=") Then
                                            aryText(x) = dsply(x).Split("=")(0) & "=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (dev_mod)), "0.00").Replace(",", ".")
                                            aryText_digit(x) = dsply(x)
                                        End If
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                ' The two fixed-table blocks start at 81 and 106 (plus count), 25
                                ' fields apart, and are rewritten the same way as in the p_check
                                ' layout.
                                Case 81 + count, 106 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "CalType=3"  'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 82 + count, 107 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p0x=-20"  'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 83 + count, 108 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        ' Same linear rescale as above, for example raw 1000 gives
                                        ' "p0y=2827".
                                        aryText(x) = "p0y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                Case 90 + count, 115 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p1x=0" 'TO zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 91 + count, 116 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p1y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If
                                Case 98 + count, 123 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p2x=20" 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                Case 99 + count, 124 + count
                                    If is_digital Then

                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "p2y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' The unit fields of both blocks become the degree sign in both
                                ' copies.
                                Case 80 + count, 105 + count
                                    If is_digital Then

                                        aryText_digit(x) = "UnitStr=°"
                                        aryText(x) = "UnitStr=°"
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' The remaining fields of both blocks become "v", so they are left
                                ' out of the .cal file but kept in the digit copy.
                                Case 84 + count, 85 + count, 86 + count, 87 + count, 88 + count, 89 + count, 92 + count, 93 + count, 94 + count, 95 + count, 96 + count, 97 + count,
                                 109 + count, 110 + count, 111 + count, 112 + count, 113 + count, 114 + count, 117 + count, 118 + count, 119 + count, 120 + count, 121 + count, 122 + count
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                        aryText(x) = "v"
                                    Else
                                        aryText(x) = dsply(x)
                                    End If

                                ' Unmatched fields are copied unchanged and scanned for markers,
                                ' as in the p_check layout.
                                Case Else


                                    If dsply(x).Contains("p10x") Then
                                        gain_ch.Add(Val(dsply(x).Split("=")(1)) / Val(dsply(x + 1).Split("=")(1)))

                                    End If
                                    ' The zero value is read 14 fields ahead for digital devices
                                    ' and 8 fields ahead otherwise, while the slope's second value
                                    ' is always 6 ahead. For example, non-digital values of 1800
                                    ' and 1600 give 20 / 200 = 0.1.
                                    If dsply(x).Contains("Inclination x") Then
                                        If is_digital Then
                                            cnt_var_lk_dif_ix = 14
                                        Else
                                            cnt_var_lk_dif_ix = 8
                                        End If
                                        zero_ixiy(0) = CInt(Val(dsply(x + cnt_var_lk_dif_ix).Split("=")(1)))
                                        k_ixiy(0) = 20 / (CDbl(Val(dsply(x + cnt_var_lk_dif_ix).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))

                                    End If

                                    If dsply(x).Contains("Inclination y") Then
                                        If is_digital Then
                                            cnt_var_lk_dif_iy = 14
                                        Else
                                            cnt_var_lk_dif_iy = 8
                                        End If
                                        zero_ixiy(1) = CInt(Val(dsply(x + cnt_var_lk_dif_iy).Split("=")(1)))
                                        k_ixiy(1) = 20 / (CDbl(Val(dsply(x + cnt_var_lk_dif_iy).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))


                                    End If
                                    If dsply(x).Contains("Temperature") Then
                                        zero_temperature = CDbl(Val(dsply(x + 7).Split("=")(1)) * 0.1)
                                        k_temperature = (CDbl(Val(dsply(x + 26).Split("=")(1))) * 10) / (CDbl(Val(dsply(x + 27).Split("=")(1))) - CDbl(Val(dsply(x + 7).Split("=")(1))))
                                    End If
                                    aryText(x) = dsply(x)
                                    If is_digital Then
                                        aryText_digit(x) = dsply(x)
                                    End If
                            End Select
                            ' This check runs on every iteration. Whenever the probe's list holds
                            ' exactly two entries, a 0 is appended, so once both zero lines of
                            ' this layout have been collected the list has a third entry.
                            If is_digital Then
                                Select Case p_nr
                                    Case 1
                                        If zero_list_1.Count = 2 Then
                                            zero_list_1.Add(0)
                                        End If
                                    Case 2
                                        If zero_list_2.Count = 2 Then
                                            zero_list_2.Add(0)
                                        End If
                                    Case 3
                                        If zero_list_3.Count = 2 Then
                                            zero_list_3.Add(0)
                                        End If
                                    Case 4
                                        If zero_list_4.Count = 2 Then
                                            zero_list_4.Add(0)
                                        End If
                                    Case 5
                                        If zero_list_5.Count = 2 Then
                                            zero_list_5.Add(0)
                                        End If
                                    Case 6
                                        If zero_list_6.Count = 2 Then
                                            zero_list_6.Add(0)
                                        End If
                                    Case 7
                                        If zero_list_7.Count = 2 Then
                                            zero_list_7.Add(0)
                                        End If
                                    Case 8
                                        If zero_list_8.Count = 2 Then
                                            zero_list_8.Add(0)
                                        End If
                                    Case 9
                                        If zero_list_9.Count = 2 Then
                                            zero_list_9.Add(0)
                                        End If
                                    Case 10
                                        If zero_list_10.Count = 2 Then
                                            zero_list_10.Add(0)
                                        End If
                                    Case 11
                                        If zero_list_11.Count = 2 Then
                                            zero_list_11.Add(0)
                                        End If
                                    Case 12
                                        If zero_list_12.Count = 2 Then
                                            zero_list_12.Add(0)
                                        End If
                                    Case 13
                                        If zero_list_13.Count = 2 Then
                                            zero_list_13.Add(0)
                                        End If
                                    Case 14
                                        If zero_list_14.Count = 2 Then
                                            zero_list_14.Add(0)
                                        End If
                                    Case 15
                                        If zero_list_15.Count = 2 Then
                                            zero_list_15.Add(0)
                                        End If
                                    Case 16
                                        If zero_list_16.Count = 2 Then
                                            zero_list_16.Add(0)
                                        End If

                                End Select

                            End If
                        End If
                    Else
                        ' In the plate-load cone layout every field is first copied unchanged and
                        ' then overwritten by a matching case. Here the rewrites happen whether or
                        ' not is_digital is set.
                        aryText(x) = dsply(x)
                        If dsply(x).Contains("Count") Then
                            count = CInt(Val(dsply(x).Split("=")(1)) - 4)

                        End If
                        ' This layout has one zero position and four fixed-table blocks, at 51,
                        ' 76, 101 and 126 (plus count), each 25 fields apart.
                        Select Case x
                            Case 19 + count
                                ' A ZeroValue line is handled as in the other layouts: the file
                                ' value becomes 0 and the raw value goes to the probe's list.
                                If dsply(x).Contains("ZeroValue") Then
                                    aryText(x) = dsply(x).Split("=")(0) & "=" & "0"
                                    aryText_digit(x) = dsply(x)
                                    Select Case p_nr
                                        Case 1
                                            zero_list_1.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 2
                                            zero_list_2.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 3
                                            zero_list_3.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 4
                                            zero_list_4.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 5
                                            zero_list_5.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 6
                                            zero_list_6.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 7
                                            zero_list_7.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 8
                                            zero_list_8.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 9
                                            zero_list_9.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 10
                                            zero_list_10.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 11
                                            zero_list_11.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 12
                                            zero_list_12.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 13
                                            zero_list_13.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 14
                                            zero_list_14.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 15
                                            zero_list_15.Add(CInt(Val(dsply(x).Split("=")(1))))
                                        Case 16
                                            zero_list_16.Add(CInt(Val(dsply(x).Split("=")(1))))
                                    End Select
                                Else
                                    aryText(x) = dsply(x)
                                End If
                            ' Ten alternating value positions divided by dev_mod, two decimals
                            ' with a dot.
                            Case 25 + count, 27 + count, 29 + count, 31 + count, 33 + count, 35 + count, 37 + count, 39 + count, 41 + count, 43 + count
                                If dsply(x).Contains("=") Then
                                    aryText(x) = dsply(x).Split("=")(0) & "=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (dev_mod)), "0.00").Replace(",", ".")
                                    aryText_digit(x) = dsply(x)
                                End If
                            ' Only the last two blocks get a CalType=3 line; the first two keep
                            ' their original type field.
                            Case 100 + count, 125 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "CalType=3"  'To zero values
                            ' All four blocks get the x points -20, 0 and 20.
                            Case 51 + count, 76 + count, 101 + count, 126 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p0x=-20"  'TO zero values
                            Case 52 + count, 77 + count
                                aryText_digit(x) = dsply(x)
                                ' In the first two blocks y is the raw value divided by 3 with two
                                ' decimals, for example raw 750 gives "p0y=250.00".
                                aryText(x) = "p0y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (3)), "0.00").Replace(",", ".")
                            Case 102 + count, 127 + count
                                aryText_digit(x) = dsply(x)
                                ' In the last two blocks y uses the linear rescale instead, for
                                ' example raw 1000 gives "p0y=2827".
                                aryText(x) = "p0y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'TO zero values
                            Case 59 + count, 84 + count, 109 + count, 134 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p1x=0" 'TO zero values
                            Case 60 + count, 85 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p1y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (3)), "0.00").Replace(",", ".")
                            Case 110 + count, 135 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p1y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                            Case 67 + count, 92 + count, 117 + count, 142 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p2x=20" 'To zero values
                            Case 68 + count, 93 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p2y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) / (3)), "0.00").Replace(",", ".")
                            Case 118 + count, 143 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "p2y=" & Format((CDbl(Val(dsply(x).Split("=")(1))) * (0.0517) + (2775)), "0") 'To zero values
                            ' The unit fields of the last two blocks become the degree sign in
                            ' both copies.
                            Case 99 + count, 124 + count
                                aryText_digit(x) = "UnitStr=°"
                                aryText(x) = "UnitStr=°"
                            ' The remaining fields of all four blocks become "v" in the .cal copy
                            ' and keep their raw text in the digit copy.
                            Case 53 + count, 54 + count, 55 + count, 56 + count, 57 + count, 58 + count, 61 + count, 62 + count, 63 + count, 64 + count, 65 + count, 66 + count,
                             78 + count, 79 + count, 80 + count, 81 + count, 82 + count, 83 + count, 86 + count, 87 + count, 88 + count, 89 + count, 90 + count, 91 + count,
                             103 + count, 104 + count, 105 + count, 106 + count, 107 + count, 108 + count, 111 + count, 112 + count, 113 + count, 114 + count, 115 + count, 116 + count,
                             128 + count, 129 + count, 130 + count, 131 + count, 132 + count, 133 + count, 136 + count, 137 + count, 138 + count, 139 + count, 140 + count, 141 + count
                                aryText_digit(x) = dsply(x)
                                aryText(x) = "v"
                            Case Else
                                ' Processing stops at index 144 whatever count is, so fields from
                                ' there on are not copied into either array by this call. This
                                ' only happens when 144 falls in Case Else; if a fixed case
                                ' matches 144, that case runs and the loop continues.
                                If x = 144 Then
                                    Exit For
                                End If
                                If dsply(x).Contains("p10x") Then
                                    gain_ch.Add(Val(dsply(x).Split("=")(1)) / Val(dsply(x + 1).Split("=")(1)))
                                End If
                                If dsply(x).Contains("Inclination x") Then
                                    ' Zero and slope are taken as in the p_check layout: the zero
                                    ' 14 fields ahead, and 20 divided by (14 ahead − 6 ahead).
                                    zero_ixiy(0) = CInt(Val(dsply(x + 14).Split("=")(1)))
                                    k_ixiy(0) = 20 / (CDbl(Val(dsply(x + 14).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))
                                    aryText(x + 6) = Format((CDbl(Val(dsply(x + 6).Split("=")(1))) * (0.0517) + (2775)), "0")
                                End If
                                If dsply(x).Contains("Inclination y") Then
                                    zero_ixiy(1) = CInt(Val(dsply(x + 14).Split("=")(1)))
                                    k_ixiy(1) = 20 / (CDbl(Val(dsply(x + 14).Split("=")(1))) - CDbl(Val(dsply(x + 6).Split("=")(1))))
                                    aryText(x + 6) = Format((CDbl(Val(dsply(x + 6).Split("=")(1))) * (0.0517) + (2775)), "0")
                                End If
                                ' The digit copy receives the raw text of every field that matched
                                ' no fixed position.
                                aryText_digit(x) = dsply(x)
                        End Select
                    End If
                Next
                ' After the loop, the list of probe p_nr is passed with its print_list entry to
                ' MemoDevices.AddCalValues. For p_nr outside 1 to 16, zero_list stays Nothing, and
                ' p_nr must be at least 1 for print_list(p_nr - 1) to be a valid index.
                If Not PlateLoadCone Then

                    Select Case p_nr
                        Case 1
                            zero_list = zero_list_1
                        Case 2
                            zero_list = zero_list_2
                        Case 3
                            zero_list = zero_list_3
                        Case 4
                            zero_list = zero_list_4
                        Case 5
                            zero_list = zero_list_5
                        Case 6
                            zero_list = zero_list_6
                        Case 7
                            zero_list = zero_list_7
                        Case 8
                            zero_list = zero_list_8
                        Case 9
                            zero_list = zero_list_9
                        Case 10
                            zero_list = zero_list_10
                        Case 11
                            zero_list = zero_list_11
                        Case 12
                            zero_list = zero_list_12
                        Case 13
                            zero_list = zero_list_13
                        Case 14
                            zero_list = zero_list_14
                        Case 15
                            zero_list = zero_list_15
                        Case 16
                            zero_list = zero_list_16
                    End Select
                    ' The same list object is passed, so any later change to zero_list_N is also
                    ' visible to whatever keeps it.
                    MemoDevices.AddCalValues(print_list(p_nr - 1), zero_list)
                End If

            End If

            ' Common save for the CalType=0 path and the position layouts. auto writes to the
            ' default name without asking; otherwise the dialog is shown, pre-filled with that
            ' name.
            If auto Then
                Dim save_dialog As New SaveFileDialog With {
                    .FileName = SaveCalFld & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal",
                    .Filter = ""}
                With save_dialog
                    Dim sWriter As New StreamWriter(.FileName, False)
                    ' Finally closes the writer even if a write throws; the exception still
                    ' propagates, so the log line is then skipped.
                    Try
                    For x = 1 To aryText.Length - 1
                        ' A line that is exactly "UnitStr=?" is written as a degree unit, and the
                        ' array element itself is updated too.
                        If aryText(x) = "UnitStr=?" Then
                            aryText(x) = "UnitStr=°"
                        End If
                        ' As in the ADbox branch, the first line containing "endcal" ends the
                        ' file, and "v" placeholders are left out.
                        If aryText(x).Contains("endcal") Then 'When it reacher the end
                            Exit For
                        End If
                        If aryText(x) <> "v" Then
                            sWriter.WriteLine(aryText(x)) ' write al the lines to the calfile.
                        End If
                    Next
                    sWriter.WriteLine("Print version " & print_v)
                    Finally
                        sWriter.Close()
                    End Try
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Cal file is automatically stored at: " & save_dialog.FileName & vbNewLine)
                End With


            Else
                Dim save_dialog As New SaveFileDialog With {
                    .FileName = SaveCalFld & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal",
                    .Filter = ""}
                With save_dialog
                    ' If the user cancels, nothing is written and nothing is logged.
                    If .ShowDialog = DialogResult.OK Then
                        Dim sWriter As New StreamWriter(.FileName, False)
                        For x = 1 To aryText.Length - 1
                            If aryText(x) = "UnitStr=?" Then
                                aryText(x) = "UnitStr=°"
                            End If
                            If aryText(x).Contains("endcal") Then 'When it reacher the end
                                Exit For
                            End If
                            If aryText(x) <> "v" Then
                                sWriter.WriteLine(aryText(x)) ' write al the lines to the calfile.
                            End If

                        Next
                        sWriter.WriteLine("Print version " & print_v)
                        sWriter.Close()
                        ' The log wording differs from the automatic case, which shows whether the
                        ' user picked the path.
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Cal file is saved at: " & save_dialog.FileName & vbNewLine)

                    End If
                End With


            End If
            ' A digital device always gets the raw copy, whether or not auto is set and even if
            ' the .cal dialog was cancelled. It is written to the default folder as _digit.csv
            ' without a dialog.
            If is_digital Then
                Dim save_dialog As New SaveFileDialog With {
                    .FileName = SaveCalFld & Path.GetFileName(aryText(6).Split("=")(1)) & "_digit.csv",
                    .Filter = ""}
                With save_dialog
                    Dim sWriter As New StreamWriter(.FileName, False)
                    ' "v" lines are not filtered out here because this array holds raw text. Slots
                    ' never assigned in this call are Nothing, and StreamWriter writes an empty
                    ' line for them.
                    For x = 1 To aryText_digit.Length - 1
                        If aryText_digit(x) = "UnitStr=?" Then
                            aryText_digit(x) = "UnitStr=°"
                        End If

                        ' Unlike the .cal writer, the stop line must equal "endcal" exactly rather
                        ' than just contain it.
                        If aryText_digit(x) = "endcal" Then
                            Try
                                Exit For
                            Catch ex As Exception
                                System.Console.WriteLine(ex)
                            End Try
                        End If
                        sWriter.WriteLine(aryText_digit(x))
                    Next
                    ' The digit file ends with the same print version line as the .cal file.
                    sWriter.WriteLine("Print version " & print_v)
                    sWriter.Close()
                End With

            End If
        End If

    End Sub

End Class
