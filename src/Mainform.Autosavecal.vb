Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.ComTypes
Imports System.Drawing.Printing
Imports System.Media
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Linq
Imports System.Management
Imports SpreadsheetLight
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Devices
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Partial Class Mainform
    Inherits System.Windows.Forms.Form


#Region "Diverse functies (menu bar)"
    ''' <summary>
    ''' Decodes a hex calibration dump into entries separated by "_" and handles it one of three
    ''' ways. ADbox dumps are saved unchanged, and their per-channel values are collected. CalType=0
    ''' dumps copy their first 72 entries. All other dumps are converted entry by entry into aryText
    ''' (for the cal file) and aryText_digit (the original text, for the digital CSV). Zero values,
    ''' gains and the inclination and temperature factors go into form-level lists and fields that
    ''' this method never clears, so repeated calls for the same p_nr keep appending.
    ''' </summary>
    Private Sub Autosavecal_new(ByVal input As String, ByVal print_v As String, ByVal p_check As Boolean, ByVal old_new As Boolean, ByVal is_digital As Boolean, ByVal p_nr As Short, ByVal auto As Boolean)
        ' auto save cal file
        ' variables: input (hex string), print_v (from calibration list), p_check (want printing to paper? needed to filter cal file)
        ' old_new (check which probe will be calibrated with cal file, needed to take account variation in numbers from different probes), is_digital (calibration job or digital job), p_nr (needed to check the channel)
        Dim cal_check As String
        ' zero and k are reused for every signal pair below: zero is the y value of a point, and k
        ' is that point's x value divided by zero.
        Dim zero As Double
        Dim k As Double
        ' Distance from an Inclination header to the entry taken as its zero: 14 for digital jobs
        ' and 8 otherwise. It is only used in the layout without paper printing.
        Dim incl_offset As Short
        ' Set further down to the zero list of channel p_nr and handed to AddCalValues; it stays
        ' unassigned when p_nr is outside 1 to 16.
        Dim printer_cal_list As List(Of Integer)
        ' Collects the text decoded from input. It is split into entries here and later passed
        ' whole to CheckDeviceToDataBaseWithCal on automatic saves.
        Dim cal_input As String
        Try
            ' When the first 16 hex digits (8 bytes) contain this marker, they are removed before
            ' decoding. Input shorter than 16 characters makes Substring throw, and the empty
            ' Catch then leaves input unchanged.
            If input.Substring(0, 16).Contains("020000000079") Then
                input = input.Remove(0, 16)
            End If
        Catch ex As Exception
        End Try
        cal_input = ""
        ' Each pair of hex digits becomes one character, for example "41" is 65, which ChrW turns
        ' into "A". A pair that is not valid hex, or a lone last digit when the length is odd,
        ' throws inside the Try and is dropped. The decoded text can therefore be shorter than
        ' half the input length.
        For c = 0 To input.ToString.Length - 1 Step 2
            ' cal_input is the string output of the string in ascii chars divided by "_". From this string the serial nr (m(6)) and the calibration type (m(22)) are read.
            Try
                cal_input = cal_input + ChrW(CInt("&H" & input.ToString.Substring(c, 2)))
            Catch ex As Exception
            End Try
        Next
        ' Entries are mostly name=value pairs, and the branches below depend on their positions.
        ' m(4) selects the ADbox path, the value of entry 6 becomes the file name, and m(22) is
        ' compared with the CalType entry. With fewer than six entries nothing is saved or
        ' collected, and the method ends silently.
        Dim m() As String = cal_input.Split("_")
        ' check if string with "_" contains more than 5 items
        If m.Length >= 6 Then
            Dim cal_path As String
            ' Every file written below, whether saved automatically or offered as the dialog's
            ' default, is placed in the folder from this text box; the separator is appended here.
            cal_path = TxtBxRawCalibrationLocation.Text & "\" ' checks path where the calibration values are automatically stored

            ' Shift added to every Case index in the conversion loop. It is derived from the Count
            ' entry, so dumps with more or fewer leading entries still hit the right positions.
            Dim count_probe As Integer

            ' Equals m.Length, so a ReDim to last_count - 1 gives arrays with exactly one slot per
            ' entry.
            Dim last_count As Integer = m.Length  ' counts (via m string with "_") the number of rowns in string from the serial number to the end

            Dim ratio As Double 'ratio can be 300 or 900 (in counts)
            ' Divisor for the raw entries that digital jobs rescale: 300 when old_new is True,
            ' otherwise 900. Example: a raw 4500 becomes 15.00 with 300 and 5.00 with 900.
            If old_new = True Then
                ratio = 300
            Else
                ratio = 900
            End If
            ' For a plate load cone the raw hex input and the chosen ratio are also handed to
            ' PlatloadConePLTestCalfiles. The same flag later routes the loop to its own case
            ' table and skips filling the printer zero table.
            If PlateLoadCone = True Then
                PlatloadConePLTestCalfiles(input, ratio)
            End If
            ' Starts at zero, so the Case indices keep their base values until a Count entry is
            ' reached.
            count_probe = 0

            'Hetvolgende If-statement regelt het oude LasercodesNieuwe oude renew-probe
            If m(4).Contains("ADbox") Then ' scenario where the cal values should be stored into an matrix (aryText which is defined as a array). This array will be used later on in showing the cal values in the memo
                ' ReDim Preserve resizes aryText to one slot per entry, and every slot is then
                ' overwritten with its entry, so the saved file mirrors the decoded dump.
                ReDim Preserve aryText(last_count - 1)
                For j = 0 To m.Count - 1
                    aryText(j) = m(j)
                Next

                ' if m(4) contains ADbox then this is the option to save the values             
                ' automatically. 
                Dim SaveFile2 As New SaveFileDialog
                ' The SaveFileDialog only holds the name and is never shown on this path. The name
                ' is the folder, then the part of entry 6 after "=" cut by Path.GetFileName to its
                ' last segment, then ".cal". For example, an entry "X=123" gives
                ' "<folder>\123.cal".
                SaveFile2.FileName = cal_path & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal"
                SaveFile2.Filter = ""

                ' The writer opened below passes False for append, so an existing file of that
                ' name is replaced rather than extended.
                Dim FileOpen2 As SaveFileDialog = SaveFile2
                ' Defines the path + probe id that will be used     
                Dim saveFile As New StreamWriter(FileOpen2.FileName, False)
                '
                'After the file name is set the array aryText can be written to the defined path in the cal file format. 
                For j = 1 To aryText.Length - 1
                    ' Entry 0 is never written because the loop starts at 1. Writing stops at the
                    ' first entry containing "endcal", and that entry is itself left out. Entries
                    ' equal to "v" are skipped.
                    If aryText(j).Contains("endcal") = True Then
                        Exit For
                    End If
                    If Not aryText(j) = "v" Then
                        saveFile.WriteLine(aryText(j))
                    End If
                    ' Each pNx entry picks a channel list, and the number after "=" in the
                    ' following entry, m(j + 1), is added to it; Val gives 0 for non-numeric text.
                    ' "p0x=0" matches only x values starting with 0, while the other tests match
                    ' any value. "p1x=" does not match "p10x=", so an entry lands in at most one
                    ' list.
                    If aryText(j).Contains("p0x=0") Then
                        ADBoxChannelZeroValue.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p1x=") = True Then
                        ADBoxChannelY1Values.Add(Val(m(j + 1).Split("=")(1)))

                    ElseIf aryText(j).Contains("p2x=") = True Then
                        ADBoxChannelY2Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p3x=") = True Then
                        ADBoxChannelY3Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p4x=") = True Then
                        ADBoxChannelY4Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p5x=") = True Then
                        ADBoxChannelY5Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p6x=") = True Then
                        ADBoxChannelY6Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p7x=") = True Then
                        ADBoxChannelY7Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p8x=") = True Then
                        ADBoxChannelY8Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p9x=") = True Then
                        ADBoxChannelY9Values.Add(Val(m(j + 1).Split("=")(1)))
                    ElseIf aryText(j).Contains("p10x=") = True Then
                        ADBoxChannelY10Values.Add(Val(m(j + 1).Split("=")(1)))
                    End If
                Next
                ' A trailer with the print version from the calibration list is always appended
                ' after the entries, and Close flushes the file.
                saveFile.WriteLine("Print version " & print_v)
                saveFile.Close()

                ' The log entry starts with the time in hours and minutes, for example "9:05",
                ' followed by five spaces.
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cal file is automatically stored at: " & SaveFile2.FileName & vbCrLf)
                ' Leaving here means ADbox dumps never reach the automatic or dialog save, the
                ' printer table or the digital CSV below.
                Exit Sub
                'Bovenstaande regelt het oude renew LasercodesNieuwe renew-probe
            ElseIf m.Length > 22 AndAlso m(22) = "CalType=0" Then
                ' Other counter types
                ReDim Preserve aryText(last_count - 1)
                ' Every entry is copied as it is. No conversion or value collection happens for
                ' it, and the copy goes straight to the saving code below.
                For j = 0 To last_count - 1
                    aryText(j) = m(j)
                Next


            Else
                ' If m(22) is not "CalType=0" then this second options is considered. This particular case is different from the first one since the m list contains different rows
                ReDim Preserve aryText_digit(last_count - 1)
                ' aryText receives the cal-file form of each entry, and aryText_digit receives the
                ' original form for the digital CSV; both get one slot per entry.
                ReDim Preserve aryText(last_count - 1)
                ' The Case values are re-evaluated for every entry with the current count_probe.
                ' Select Case takes the first matching Case, so when two offsets coincide the
                ' earlier one wins.
                For j = 0 To (last_count - 1)
                    If m(j).Contains("Count") = True Then
                        ' The Count entry sets the shift. With printing it is Count minus 5, so
                        ' "Count=5" keeps the base indices. The other two layouts recompute it as
                        ' Count minus 4 in the same iteration. Entries before the Count entry are
                        ' matched with a shift of 0.
                        count_probe = Val(m(j).Split("=")(1)) - 5
                    End If
                    ' Three case tables follow: printing (p_check True), no printing, and plate
                    ' load cone, which ignores p_check. They differ in where zero values, scaled
                    ' pairs and fixed points sit.
                    If PlateLoadCone = False Then ' if plate load cone = false
                        If p_check = True Then ' if printer check 
                            ' With the select case function the different rows are considered and the specific values are addressed. 
                            ' The found zero values will be stored meanwhile from channel 1 to 16.
                            ' The found k values will be stored as fraction from cal values / cal steps. 
                            'Shoes the check printing on paper has been activated 
                            Select Case j
                                ' The printing layout has three zero-value slots. For digital jobs
                                ' a ZeroValue entry is handled as described next. A non-digital
                                ' job copies the entry unchanged.
                                Case 20 + count_probe, 51 + count_probe, 81 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("ZeroValue") = True Then
                                            ' The entry keeps its name but gets 0 as its value in
                                            ' the cal file. For example, "ZeroValue=523" is
                                            ' written as "ZeroValue=0", and 523 goes to the
                                            ' channel's zero list while the CSV keeps the
                                            ' original.
                                            aryText(j) = m(j).Split("=")(0) & "=0"
                                            aryText_digit(j) = m(j)
                                            ' p_nr picks one of sixteen channel lists; a value
                                            ' outside 1 to 16 records nothing.
                                            Select Case p_nr
                                                Case 1
                                                    zero_list_1.Add(Val(m(j).Split("=")(1)))
                                                Case 2
                                                    zero_list_2.Add(Val(m(j).Split("=")(1)))
                                                Case 3
                                                    zero_list_3.Add(Val(m(j).Split("=")(1)))
                                                Case 4
                                                    zero_list_4.Add(Val(m(j).Split("=")(1)))
                                                Case 5
                                                    zero_list_5.Add(Val(m(j).Split("=")(1)))
                                                Case 6
                                                    zero_list_6.Add(Val(m(j).Split("=")(1)))
                                                Case 7
                                                    zero_list_7.Add(Val(m(j).Split("=")(1)))
                                                Case 8
                                                    zero_list_8.Add(Val(m(j).Split("=")(1)))
                                                Case 9
                                                    zero_list_9.Add(Val(m(j).Split("=")(1)))
                                                Case 10
                                                    zero_list_10.Add(Val(m(j).Split("=")(1)))
                                                Case 11
                                                    zero_list_11.Add(Val(m(j).Split("=")(1)))
                                                Case 12
                                                    zero_list_12.Add(Val(m(j).Split("=")(1)))
                                                Case 13
                                                    zero_list_13.Add(Val(m(j).Split("=")(1)))
                                                Case 14
                                                    zero_list_14.Add(Val(m(j).Split("=")(1)))
                                                Case 15
                                                    zero_list_15.Add(Val(m(j).Split("=")(1)))
                                                Case 16
                                                    zero_list_16.Add(Val(m(j).Split("=")(1)))
                                            End Select
                                            aryText_digit(j) = m(j)
                                        Else
                                            aryText(j) = m(j)
                                        End If
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' Digital jobs divide these entries by ratio and write them with
                                ' two decimals. Replace forces a dot even where the culture uses a
                                ' comma. With ratio 900, "p1x=1800" becomes "p1x=2.00", while the
                                ' CSV copy keeps "p1x=1800".
                                Case 26 + count_probe, 28 + count_probe, 30 + count_probe, 32 + count_probe, 34 + count_probe, 36 + count_probe, 38 + count_probe, 40 + count_probe, 42 + count_probe, 44 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("=") = True Then
                                            ' In this case the k will be divided by ratio. "p8x", "p9x", or "p10x"
                                            ' The different rows will be stored as m(j).Split("=")(0) & "=" & Format((m(j).Split("=")(1)) / ratio, "0.00").Replace(",", ".") & " and excludes all reamaining y values in the m list               
                                            aryText(j) = m(j).Split("=")(0) & "=" & Format((Val(m(j).Split("=")(1)) / ratio), "0.00").Replace(",", ".")
                                            aryText_digit(j) = m(j)
                                        End If
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' Same scaling as the previous group, except that the CSV copy is
                                ' taken even when the entry has no "=".
                                Case 57 + count_probe, 59 + count_probe, 61 + count_probe, 63 + count_probe, 65 + count_probe, 67 + count_probe, 69 + count_probe, 71 + count_probe, 73 + count_probe, 75 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("=") = True Then
                                            ' In this case the k will be divided by ratio. "p8y", "p9y", or "p10y"
                                            ' The different rows will be stored as m(j).Split("=")(0) & "=" & Format((m(j).Split("=")(1)) / ratio, "0.00").Replace(",", ".") & " and excludes all reamaining x values the m list
                                            aryText(j) = m(j).Split("=")(0) & "=" & Format((Val(m(j).Split("=")(1)) / ratio), "0.00").Replace(",", ".")
                                        End If
                                        aryText_digit(j) = m(j)
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' Third block of scaled entries, handled like the second one.
                                Case 87 + count_probe, 89 + count_probe, 91 + count_probe, 93 + count_probe, 95 + count_probe, 97 + count_probe, 99 + count_probe, 101 + count_probe, 103 + count_probe, 105 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("=") = True Then
                                            ' In this case the k will be divided by ratio. "p8y", "p9y", or "p10y"
                                            ' The different rows will be stored as m(j).Split("=")(0) & "=" & Format((m(j).Split("=")(1)) / ratio, "0.00").Replace(",", ".") & " and excludes all reamaining x values the m list
                                            aryText(j) = m(j).Split("=")(0) & "=" & Format((Val(m(j).Split("=")(1)) / ratio), "0.00").Replace(",", ".")
                                        End If
                                        aryText_digit(j) = m(j)
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' The digital cal file gets CalType=3 here. The following cases
                                ' pair it with the fixed x points -20, 0 and 20 and with converted
                                ' y values, while the CSV keeps the originals. Two offsets per
                                ' case cover two blocks with this layout.
                                Case 112 + count_probe, 137 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j) ' added 
                                        aryText(j) = "CalType=3"
                                    Else
                                        aryText(j) = m(j)
                                    End If

                                Case 113 + count_probe, 138 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p0x=-20"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 114 + count_probe, 139 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        ' The raw y value is mapped linearly and rounded to a
                                        ' whole number. Raw 1000 gives 1000 * 0.0517 + 2775 =
                                        ' 2826.7, written as "p0y=2827"; raw 0 gives 2775.
                                        aryText(j) = "p0y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 121 + count_probe, 146 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p1x=0"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 122 + count_probe, 147 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        ' Same linear mapping as p0y, for the middle point at x =
                                        ' 0.
                                        aryText(j) = "p1y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 129 + count_probe, 154 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p2x=20"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 130 + count_probe, 155 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        ' Same mapping, for the last point at x = 20.
                                        aryText(j) = "p2y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' Both outputs get the degree sign as their unit, replacing the
                                ' original unit entry.
                                Case 111 + count_probe, 136 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = "UnitStr=°"
                                        aryText(j) = "UnitStr=°"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' These positions lie between the fixed points. They are marked
                                ' "v", which the cal-file writers skip, while the CSV keeps their
                                ' original text.
                                Case 115 + count_probe, 116 + count_probe, 117 + count_probe, 118 + count_probe, 119 + count_probe, 120 + count_probe, 123 + count_probe, 124 + count_probe, 125 + count_probe, 126 + count_probe, 127 + count_probe, 128 + count_probe, 140 + count_probe, 141 + count_probe, 142 + count_probe, 143 + count_probe, 144 + count_probe, 145 + count_probe, 148 + count_probe, 149 + count_probe, 150 + count_probe, 151 + count_probe, 152 + count_probe, 153 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "v"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' Any entry not at a fixed position is copied unchanged to both
                                ' outputs at the end of this branch. Before that, it is checked
                                ' for a Signal header, a p10x entry, or an inclination or
                                ' temperature header.
                                Case Else
                                    If m(j).Contains("Signal") = True Then
                                        ' The latest Signal header is remembered, so the next p10x
                                        ' entry knows which gain table to fill.
                                        cal_check = m(j)
                                    ElseIf m(j).Contains("p10x") = True Then
                                        ' A channel gain is the p10x value divided by the next
                                        ' entry's value: p10x=3000 followed by 1500 gives 2.
                                        ' Because Val returns Double, a zero divisor gives
                                        ' Infinity or NaN rather than an exception.
                                        gain_ch.Add(Val(m(j).Split("=")(1)) / Val(m(j + 1).Split("=")(1)))
                                        Try
                                            ' The ten points are read backwards from the p10x
                                            ' entry at j. Pair n has its x at j - 18 + 2(n - 1)
                                            ' and its y one entry later, so the last pair is m(j)
                                            ' and m(j + 1). For each pair, x goes to the steps
                                            ' list and zero/k to the gain table; x 600 and y 200
                                            ' give zero 200 and k 3. Without an earlier Signal
                                            ' header, cal_check is Nothing, ToLower throws and the
                                            ' Catch skips the whole block. An exception partway
                                            ' through keeps the pairs already added.
                                            Select Case cal_check.ToLower()
                                                Case "[signal1]" 'Wireline QC
                                                    zero = Val(m(j - 17).Split("=")(1))
                                                    k = Val(m(j - 18).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 18).Split("=")(1)))

                                                    zero = Val(m(j - 15).Split("=")(1))
                                                    k = Val(m(j - 16).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 16).Split("=")(1)))

                                                    zero = Val(m(j - 13).Split("=")(1))
                                                    k = Val(m(j - 14).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 14).Split("=")(1)))

                                                    zero = Val(m(j - 11).Split("=")(1))
                                                    k = Val(m(j - 12).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 12).Split("=")(1)))

                                                    zero = Val(m(j - 9).Split("=")(1))
                                                    k = Val(m(j - 10).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 10).Split("=")(1)))

                                                    zero = Val(m(j - 7).Split("=")(1))
                                                    k = Val(m(j - 8).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 8).Split("=")(1)))

                                                    zero = Val(m(j - 5).Split("=")(1))
                                                    k = Val(m(j - 6).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 6).Split("=")(1)))

                                                    zero = Val(m(j - 3).Split("=")(1))
                                                    k = Val(m(j - 4).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 4).Split("=")(1)))

                                                    zero = Val(m(j - 1).Split("=")(1))
                                                    k = Val(m(j - 2).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j - 2).Split("=")(1)))

                                                    zero = Val(m(j + 1).Split("=")(1))
                                                    k = Val(m(j).Split("=")(1)) / zero
                                                    WirelineQcGain.Add(zero, k)
                                                    WirelineQcSteps.Add(Val(m(j).Split("=")(1)))
                                                Case "[signal2]" 'FieldSonic        
                                                    zero = Val(m(j - 17).Split("=")(1))
                                                    k = Val(m(j - 18).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 18).Split("=")(1)))

                                                    zero = Val(m(j - 15).Split("=")(1))
                                                    k = Val(m(j - 16).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 16).Split("=")(1)))

                                                    zero = Val(m(j - 13).Split("=")(1))
                                                    k = Val(m(j - 14).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 14).Split("=")(1)))

                                                    zero = Val(m(j - 11).Split("=")(1))
                                                    k = Val(m(j - 12).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 12).Split("=")(1)))

                                                    zero = Val(m(j - 9).Split("=")(1))
                                                    k = Val(m(j - 10).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 10).Split("=")(1)))

                                                    zero = Val(m(j - 7).Split("=")(1))
                                                    k = Val(m(j - 8).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 8).Split("=")(1)))

                                                    zero = Val(m(j - 5).Split("=")(1))
                                                    k = Val(m(j - 6).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 6).Split("=")(1)))

                                                    zero = Val(m(j - 3).Split("=")(1))
                                                    k = Val(m(j - 4).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 4).Split("=")(1)))

                                                    zero = Val(m(j - 1).Split("=")(1))
                                                    k = Val(m(j - 2).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j - 2).Split("=")(1)))

                                                    zero = Val(m(j + 1).Split("=")(1))
                                                    k = Val(m(j).Split("=")(1)) / zero
                                                    WirelineFsGain.Add(zero, k)
                                                    WirelineFsSteps.Add(Val(m(j).Split("=")(1)))
                                                Case "[signal3]" 'U2
                                                    zero = Val(m(j - 17).Split("=")(1))
                                                    k = Val(m(j - 18).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 18).Split("=")(1)))

                                                    zero = Val(m(j - 15).Split("=")(1))
                                                    k = Val(m(j - 16).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 16).Split("=")(1)))

                                                    zero = Val(m(j - 13).Split("=")(1))
                                                    k = Val(m(j - 14).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 14).Split("=")(1)))

                                                    zero = Val(m(j - 11).Split("=")(1))
                                                    k = Val(m(j - 12).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 12).Split("=")(1)))

                                                    zero = Val(m(j - 9).Split("=")(1))
                                                    k = Val(m(j - 10).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 10).Split("=")(1)))

                                                    zero = Val(m(j - 7).Split("=")(1))
                                                    k = Val(m(j - 8).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 8).Split("=")(1)))

                                                    zero = Val(m(j - 5).Split("=")(1))
                                                    k = Val(m(j - 6).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 6).Split("=")(1)))

                                                    zero = Val(m(j - 3).Split("=")(1))
                                                    k = Val(m(j - 4).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 4).Split("=")(1)))

                                                    zero = Val(m(j - 1).Split("=")(1))
                                                    k = Val(m(j - 2).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j - 2).Split("=")(1)))

                                                    zero = Val(m(j + 1).Split("=")(1))
                                                    k = Val(m(j).Split("=")(1)) / zero
                                                    WirelineU2Gain.Add(zero, k)
                                                    WirelineU2Steps.Add(Val(m(j).Split("=")(1)))
                                                ' Headers not listed in this Select leave all four
                                                ' gain tables untouched, even though gain_ch was
                                                ' already updated for this channel.
                                                Case "[signal6]" 'T (temp)
                                                    zero = Val(m(j - 17).Split("=")(1))
                                                    k = Val(m(j - 18).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 18).Split("=")(1)))

                                                    zero = Val(m(j - 15).Split("=")(1))
                                                    k = Val(m(j - 16).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 16).Split("=")(1)))

                                                    zero = Val(m(j - 13).Split("=")(1))
                                                    k = Val(m(j - 14).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 14).Split("=")(1)))

                                                    zero = Val(m(j - 11).Split("=")(1))
                                                    k = Val(m(j - 12).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 12).Split("=")(1)))

                                                    zero = Val(m(j - 9).Split("=")(1))
                                                    k = Val(m(j - 10).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 10).Split("=")(1)))

                                                    zero = Val(m(j - 7).Split("=")(1))
                                                    k = Val(m(j - 8).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 8).Split("=")(1)))

                                                    zero = Val(m(j - 5).Split("=")(1))
                                                    k = Val(m(j - 6).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 6).Split("=")(1)))

                                                    zero = Val(m(j - 3).Split("=")(1))
                                                    k = Val(m(j - 4).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 4).Split("=")(1)))

                                                    zero = Val(m(j - 1).Split("=")(1))
                                                    k = Val(m(j - 2).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j - 2).Split("=")(1)))

                                                    zero = Val(m(j + 1).Split("=")(1))
                                                    k = Val(m(j).Split("=")(1)) / zero
                                                    WirelineTGain.Add(zero, k)
                                                    WirelineTSteps.Add(Val(m(j).Split("=")(1)))
                                            End Select
                                        Catch ex As Exception
                                        End Try

                                    ElseIf m(j).Contains("Inclination x") = True Then
                                        ' The inclination zero is the value 14 entries after the
                                        ' header. k_ixiy is 20 divided by that value minus the
                                        ' value 6 entries after the header: 2000 and 1000 give 20
                                        ' / 1000 = 0.02. Index 0 holds x and index 1 holds y.
                                        zero_ixiy(0) = Val(m(j + 14).Split("=")(1))
                                        k_ixiy(0) = 20 / (Val(m(j + 14).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    ElseIf m(j).Contains("Inclination y") = True Then
                                        zero_ixiy(1) = Val(m(j + 14).Split("=")(1))
                                        k_ixiy(1) = 20 / (Val(m(j + 14).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    ElseIf m(j).Contains("Temperature") = True Then
                                        ' zero_temperature is the value 7 entries on, times 0.1.
                                        ' k_temperature is ten times the value 26 entries on,
                                        ' divided by the difference between the values 27 and 7
                                        ' entries on. For example, 250, 2 and 450 give 25 and 20 /
                                        ' 200 = 0.1.
                                        zero_temperature = Val(m(j + 7).Split("=")(1)) * 0.1
                                        k_temperature = Val(m(j + 26).Split("=")(1)) * 10 / (Val(m(j + 27).Split("=")(1)) - Val(m(j + 7).Split("=")(1)))
                                    End If
                                    aryText(j) = m(j)
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                    End If
                            End Select
                        Else
                            'printercheck is False
                            If m(j).Contains("Count") = True Then
                                ' Without printing the shift becomes Count minus 4, replacing the
                                ' value set at the top of the loop, so "Count=4" keeps these base
                                ' indices.
                                count_probe = Val(m(j).Split("=")(1)) - 4
                            End If
                            Select Case j
                                ' This layout has only two zero slots; the padding after this
                                ' Select supplies the third value. Non-digital jobs, and entries
                                ' that are not ZeroValue entries, keep their original text.
                                Case 19 + count_probe, 50 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("ZeroValue") = True Then
                                            aryText(j) = m(j).Split("=")(0) & "=0"
                                            aryText_digit(j) = m(j)
                                            Select Case p_nr
                                                Case 1
                                                    zero_list_1.Add(Val(m(j).Split("=")(1)))
                                                Case 2
                                                    zero_list_2.Add(Val(m(j).Split("=")(1)))
                                                Case 3
                                                    zero_list_3.Add(Val(m(j).Split("=")(1)))
                                                Case 4
                                                    zero_list_4.Add(Val(m(j).Split("=")(1)))
                                                Case 5
                                                    zero_list_5.Add(Val(m(j).Split("=")(1)))
                                                Case 6
                                                    zero_list_6.Add(Val(m(j).Split("=")(1)))
                                                Case 7
                                                    zero_list_7.Add(Val(m(j).Split("=")(1)))
                                                Case 8
                                                    zero_list_8.Add(Val(m(j).Split("=")(1)))
                                                Case 9
                                                    zero_list_9.Add(Val(m(j).Split("=")(1)))
                                                Case 10
                                                    zero_list_10.Add(Val(m(j).Split("=")(1)))
                                                Case 11
                                                    zero_list_11.Add(Val(m(j).Split("=")(1)))
                                                Case 12
                                                    zero_list_12.Add(Val(m(j).Split("=")(1)))
                                                Case 13
                                                    zero_list_13.Add(Val(m(j).Split("=")(1)))
                                                Case 14
                                                    zero_list_14.Add(Val(m(j).Split("=")(1)))
                                                Case 15
                                                    zero_list_15.Add(Val(m(j).Split("=")(1)))
                                                Case 16
                                                    zero_list_16.Add(Val(m(j).Split("=")(1)))
                                            End Select
                                        Else
                                            aryText(j) = m(j)
                                        End If
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' The two scaled blocks sit at odd offsets 25 to 43 and even
                                ' offsets 56 to 74. Digital jobs divide them by ratio as in the
                                ' printing layout, so with ratio 300 "p2y=900" becomes "p2y=3.00".
                                Case 25 + count_probe, 27 + count_probe, 29 + count_probe, 31 + count_probe, 33 + count_probe, 35 + count_probe, 37 + count_probe, 39 + count_probe, 41 + count_probe, 43 + count_probe, 56 + count_probe, 58 + count_probe, 60 + count_probe, 62 + count_probe, 64 + count_probe, 66 + count_probe, 68 + count_probe, 70 + count_probe, 72 + count_probe, 74 + count_probe
                                    If is_digital = True Then
                                        If m(j).Contains("=") = True Then
                                            aryText(j) = m(j).Split("=")(0) & "=" & Format((Val(m(j).Split("=")(1)) / ratio), "0.00").Replace(",", ".")
                                            aryText_digit(j) = m(j)
                                        End If
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                ' From here on, the fixed points, mapped y values, degree unit and
                                ' "v" placeholders match the printing layout, with base indices 31
                                ' lower.
                                Case 81 + count_probe, 106 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j) ' added 
                                        aryText(j) = "CalType=3"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 82 + count_probe, 107 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p0x=-20"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 83 + count_probe, 108 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p0y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 90 + count_probe, 115 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p1x=0"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 91 + count_probe, 116 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p1y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 98 + count_probe, 123 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p2x=20"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 99 + count_probe, 124 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "p2y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 80 + count_probe, 105 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = "UnitStr=°"
                                        aryText(j) = "UnitStr=°"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case 84 + count_probe, 85 + count_probe, 86 + count_probe, 87 + count_probe, 88 + count_probe, 89 + count_probe, 92 + count_probe, 93 + count_probe, 94 + count_probe, 95 + count_probe, 96 + count_probe, 97 + count_probe, 109 + count_probe, 110 + count_probe, 111 + count_probe, 112 + count_probe, 113 + count_probe, 114 + count_probe, 117 + count_probe, 118 + count_probe, 119 + count_probe, 120 + count_probe, 121 + count_probe, 122 + count_probe
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                        aryText(j) = "v"
                                    Else
                                        aryText(j) = m(j)
                                    End If
                                Case Else
                                    ' No signal gain tables are filled in this layout; only
                                    ' gain_ch receives the p10x ratio.
                                    If m(j).Contains("p10x") = True Then
                                        gain_ch.Add(Val(m(j).Split("=")(1)) / Val(m(j + 1).Split("=")(1)))
                                    End If
                                    ' In digital dumps the inclination zero is 14 entries after
                                    ' the header, in others 8; the slope always uses the entry 6
                                    ' after it. For a non-digital dump with values 1600 and 1200
                                    ' at those places, k = 20 / 400 = 0.05.
                                    If m(j).Contains("Inclination x") = True Then
                                        If is_digital = True Then
                                            incl_offset = 14
                                        Else
                                            incl_offset = 8
                                        End If

                                        zero_ixiy(0) = Val(m(j + incl_offset).Split("=")(1))
                                        k_ixiy(0) = 20 / (Val(m(j + incl_offset).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    End If
                                    If m(j).Contains("Inclination y") = True Then
                                        If is_digital = True Then
                                            incl_offset = 14
                                        Else
                                            incl_offset = 8
                                        End If

                                        zero_ixiy(1) = Val(m(j + incl_offset).Split("=")(1))
                                        k_ixiy(1) = 20 / (Val(m(j + incl_offset).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    End If
                                    ' Same temperature factors as in the printing layout.
                                    If m(j).Contains("Temperature") = True Then
                                        zero_temperature = Val(m(j + 7).Split("=")(1)) * 0.1
                                        k_temperature = Val(m(j + 26).Split("=")(1)) * 10 / (Val(m(j + 27).Split("=")(1)) - Val(m(j + 7).Split("=")(1)))
                                    End If
                                    aryText(j) = m(j)
                                    If is_digital = True Then
                                        aryText_digit(j) = m(j)
                                    End If
                            End Select
                            ' Runs after every entry. As soon as the channel's zero list holds
                            ' exactly two values, a 0 is appended, so the list carries three
                            ' values like in the printing layout. The lists are not cleared here,
                            ' so values from earlier calls count toward the two.
                            If is_digital = True Then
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
                        ' On the plate load cone path every entry is first copied as is, so a slot
                        ' matched by no case below keeps its original text. p_check and is_digital
                        ' are not consulted by this conversion.
                        aryText(j) = m(j)
                        If m(j).Contains("Count") = True Then
                            ' The shift is Count minus 4 here as well.
                            count_probe = Val(m(j).Split("=")(1)) - 4
                        End If
                        Select Case j
                            ' Single zero slot. Its value goes to the channel list, but the
                            ' printer table is not filled on this path.
                            Case 19 + count_probe
                                If m(j).Contains("ZeroValue") = True Then
                                    aryText(j) = m(j).Split("=")(0) & "=0"
                                    aryText_digit(j) = m(j)
                                    Select Case p_nr
                                        Case 1
                                            zero_list_1.Add(Val(m(j).Split("=")(1)))
                                        Case 2
                                            zero_list_2.Add(Val(m(j).Split("=")(1)))
                                        Case 3
                                            zero_list_3.Add(Val(m(j).Split("=")(1)))
                                        Case 4
                                            zero_list_4.Add(Val(m(j).Split("=")(1)))
                                        Case 5
                                            zero_list_5.Add(Val(m(j).Split("=")(1)))
                                        Case 6
                                            zero_list_6.Add(Val(m(j).Split("=")(1)))
                                        Case 7
                                            zero_list_7.Add(Val(m(j).Split("=")(1)))
                                        Case 8
                                            zero_list_8.Add(Val(m(j).Split("=")(1)))
                                        Case 9
                                            zero_list_9.Add(Val(m(j).Split("=")(1)))
                                        Case 10
                                            zero_list_10.Add(Val(m(j).Split("=")(1)))
                                        Case 11
                                            zero_list_11.Add(Val(m(j).Split("=")(1)))
                                        Case 12
                                            zero_list_12.Add(Val(m(j).Split("=")(1)))
                                        Case 13
                                            zero_list_13.Add(Val(m(j).Split("=")(1)))
                                        Case 14
                                            zero_list_14.Add(Val(m(j).Split("=")(1)))
                                        Case 15
                                            zero_list_15.Add(Val(m(j).Split("=")(1)))
                                        Case 16
                                            zero_list_16.Add(Val(m(j).Split("=")(1)))
                                    End Select
                                Else
                                    aryText(j) = m(j)
                                End If
                            ' Only the odd offsets 25 to 43 are scaled by ratio here. For example,
                            ' with ratio 300 the sample p1y=270.7371 becomes "0.90".
                            Case 25 + count_probe, 27 + count_probe, 29 + count_probe, 31 + count_probe, 33 + count_probe, 35 + count_probe, 37 + count_probe, 39 + count_probe, 41 + count_probe, 43 + count_probe
                                ' p0x=0
                                ' p0y=373
                                ' p1x=6.2656
                                ' p1y=270.7371
                                ' p2x=55.0926
                                ' p2y=2676.7371
                                If m(j).Contains("=") = True Then
                                    ' In this case the k will be divided by ratio. "p1x", "p1y", "p2x", or "p2y"
                                    aryText(j) = m(j).Split("=")(0) & "=" & Format((Val(m(j).Split("=")(1)) / ratio), "0.00").Replace(",", ".")
                                    aryText_digit(j) = m(j)
                                End If
                            ' This layout carries four point groups. The groups at 51 and 76 get x
                            ' at -20, 0 and 20 with y divided by 3. The groups at 101 and 126 get
                            ' x at -20, 0 and 20 with the linear y mapping, and CalType=3 is
                            ' written just before each of them.
                            Case 100 + count_probe, 125 + count_probe
                                aryText_digit(j) = m(j) ' added 
                                aryText(j) = "CalType=3"
                            Case 51 + count_probe, 76 + count_probe, 101 + count_probe, 126 + count_probe ' p0x=-20
                                aryText_digit(j) = m(j)
                                aryText(j) = "p0x=-20"
                            Case 52 + count_probe, 77 + count_probe ' p0y=373
                                aryText_digit(j) = m(j)
                                ' Division by 3 with two decimals: the sample p0y=373 becomes
                                ' "p0y=124.33".
                                aryText(j) = "p0y=" + Format(Val(m(j).Split("=")(1)) / 3, "0.00").Replace(",", ".")
                            Case 102 + count_probe, 127 + count_probe
                                aryText_digit(j) = m(j)
                                aryText(j) = "p0y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                            Case 59 + count_probe, 84 + count_probe, 109 + count_probe, 134 + count_probe ' p1x=6.2656
                                aryText_digit(j) = m(j)
                                aryText(j) = "p1x=0"
                            Case 60 + count_probe, 85 + count_probe ' p1y=270.7371
                                aryText_digit(j) = m(j)
                                ' The sample p1y=270.7371 gives 90.2457, written as "p1y=90.25".
                                aryText(j) = "p1y=" + Format(Val(m(j).Split("=")(1)) / 3, "0.00").Replace(",", ".")
                            Case 110 + count_probe, 135 + count_probe
                                aryText_digit(j) = m(j)
                                aryText(j) = "p1y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                            Case 67 + count_probe, 92 + count_probe, 117 + count_probe, 142 + count_probe ' p2x=55.0926
                                aryText_digit(j) = m(j)
                                aryText(j) = "p2x=20"
                            Case 68 + count_probe, 93 + count_probe ' p2y=2676.7371
                                aryText_digit(j) = m(j)
                                ' The sample p2y=2676.7371 gives 892.2457, written as
                                ' "p2y=892.25".
                                aryText(j) = "p2y=" + Format(Val(m(j).Split("=")(1)) / 3, "0.00").Replace(",", ".")
                            Case 118 + count_probe, 143 + count_probe
                                aryText_digit(j) = m(j)
                                aryText(j) = "p2y=" + Format(Val(m(j).Split("=")(1)) * 0.0517 + 2775, "0")
                            Case 99 + count_probe, 124 + count_probe
                                aryText_digit(j) = "UnitStr=°"
                                aryText(j) = "UnitStr=°"
                            ' These positions lie between the fixed points. The cal-file writers
                            ' drop them, and the CSV keeps their original text.
                            Case 53 + count_probe, 54 + count_probe, 55 + count_probe, 56 + count_probe, 57 + count_probe, 58 + count_probe, 61 + count_probe, 62 + count_probe, 63 + count_probe, 64 + count_probe, 65 + count_probe, 66 + count_probe, 78 + count_probe, 79 + count_probe, 80 + count_probe, 81 + count_probe, 82 + count_probe, 83 + count_probe, 86 + count_probe, 87 + count_probe, 88 + count_probe, 89 + count_probe, 90 + count_probe, 91 + count_probe, 103 + count_probe, 104 + count_probe, 105 + count_probe, 106 + count_probe, 107 + count_probe, 108 + count_probe, 111 + count_probe, 112 + count_probe, 113 + count_probe, 114 + count_probe, 115 + count_probe, 116 + count_probe, 128 + count_probe, 129 + count_probe, 130 + count_probe, 131 + count_probe, 132 + count_probe, 133 + count_probe, 136 + count_probe, 137 + count_probe, 138 + count_probe, 139 + count_probe, 140 + count_probe, 141 + count_probe
                                aryText_digit(j) = m(j)
                                aryText(j) = "v"
                            ' The literal 144 carries no shift, so the loop stops at entry 144
                            ' only when no earlier Case matches that index. Later entries are then
                            ' neither converted nor copied into aryText_digit.
                            Case 144
                                Exit For
                            Case Else ' all other parameters
                                If m(j).Contains("p10x") = True Then
                                    gain_ch.Add(Val(m(j).Split("=")(1)) / Val(m(j + 1).Split("=")(1)))
                                End If
                                ' Inclination factors are computed as in the other layouts, always
                                ' with the 14-entry offset.
                                If m(j).Contains("Inclination x") = True Then
                                    zero_ixiy(0) = Val(m(j + 14).Split("=")(1))
                                    k_ixiy(0) = 20 / (Val(m(j + 14).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    aryText(j + 6) = Format(Val(m(j + 6).Split("=")(1)) * 0.0517 + 2775, "0")
                                End If
                                If m(j).Contains("Inclination y") = True Then
                                    zero_ixiy(1) = Val(m(j + 14).Split("=")(1))
                                    k_ixiy(1) = 20 / (Val(m(j + 14).Split("=")(1)) - Val(m(j + 6).Split("=")(1)))
                                    aryText(j + 6) = Format(Val(m(j + 6).Split("=")(1)) * 0.0517 + 2775, "0")
                                End If
                                ' In this layout the CSV copy is made only here and in the cases
                                ' above, while aryText was filled before the Select.
                                aryText_digit(j) = m(j)
                        End Select
                    End If
                Next
                ' The next statement matches the different zero lists with the channel number. Write (when channel is selected) the zerovalues of the selected channel into channel_zero_list
                If PlateLoadCone = False Then
                    ' Plate load cone runs skip this step, so AddCalValues only receives zero
                    ' lists built by the printing or non-printing layouts.
                    Select Case p_nr
                        Case 1
                            printer_cal_list = zero_list_1
                        Case 2
                            printer_cal_list = zero_list_2
                        Case 3
                            printer_cal_list = zero_list_3
                        Case 4
                            printer_cal_list = zero_list_4
                        Case 5
                            printer_cal_list = zero_list_5
                        Case 6
                            printer_cal_list = zero_list_6
                        Case 7
                            printer_cal_list = zero_list_7
                        Case 8
                            printer_cal_list = zero_list_8
                        Case 9
                            printer_cal_list = zero_list_9
                        Case 10
                            printer_cal_list = zero_list_10
                        Case 11
                            printer_cal_list = zero_list_11
                        Case 12
                            printer_cal_list = zero_list_12
                        Case 13
                            printer_cal_list = zero_list_13
                        Case 14
                            printer_cal_list = zero_list_14
                        Case 15
                            printer_cal_list = zero_list_15
                        Case 16
                            printer_cal_list = zero_list_16
                    End Select
                    ' print_list is indexed from 0, so channel p_nr maps to print_list(p_nr - 1).
                    ' The channel's whole accumulated zero list is passed, including values from
                    ' earlier calls.
                    MemoDevices.AddCalValues(print_list(p_nr - 1), printer_cal_list) ' Fills the tables from print_list in Mainform with the zero list values and selects the correct table from the column named printer
                End If
            End If
            ' With auto True the cal file is written straight to the default name without asking.
            ' Otherwise the same name is offered in a dialog, and nothing is written unless the
            ' user confirms. Both CalType=0 copies and converted dumps arrive here.
            If auto = True Then
                ' Bij het printen wordt een string naar auto save cal encoderCalFileCalArray gezonden. Deze string bestaat uit de hex waarden aangepast naar ascii op het moment van printen (input)
                ' Ook wordt de printernummer en de je zit in de eencoded string opgenomen als string d

                ' cal values are auto saved
                ' auto save cal file
                ' variables: format of cal_path is setup, serial number, .cal (cal_path + cal_file2 + ".cal")
                Dim SaveFile2 As New SaveFileDialog
                ' Same naming as on the ADbox path: the folder, the last path segment of entry 6's
                ' value, then ".cal".
                SaveFile2.FileName = cal_path & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal"
                SaveFile2.Filter = ""

                Dim FileOpen2 As SaveFileDialog = SaveFile2


                Dim saveFile As New StreamWriter(FileOpen2.FileName, False)
                Try
                ' Writes from entry 1 up to the first entry containing "endcal", skipping "v"
                ' placeholders. A unit entry reading "UnitStr=?" is replaced by the degree sign in
                ' aryText itself before it is written.
                For j = 1 To aryText.Length - 1
                    If aryText(j) = "UnitStr=?" Then
                        aryText(j) = "UnitStr=°"
                    End If

                    If aryText(j).Contains("endcal") = True Then Exit For
                    If Not aryText(j) = "v" Then : saveFile.WriteLine(aryText(j)) : End If
                Next

                saveFile.WriteLine("Print version " & print_v)
                ' After the file is closed, the whole decoded text (not the converted array) is
                ' passed to CheckDeviceToDataBaseWithCal; this happens only for automatic saves.
                Finally
                    saveFile.Close()
                End Try
                ' A search function will be performed to check the path of the digital cal values
                CheckDeviceToDataBaseWithCal(cal_input)
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) & "Cal file is automatically stored at: " & SaveFile2.FileName & vbCrLf)
            Else
                Dim SaveFile2 As New SaveFileDialog
                SaveFile2.FileName = cal_path & Path.GetFileName(aryText(6).Split("=")(1)) & ".cal"
                SaveFile2.Filter = ""

                Dim FileOpen2 As SaveFileDialog = SaveFile2
                ' Cancelling leaves no cal file and no log entry, but for digital jobs the CSV
                ' below is still written.
                If FileOpen2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Pas hier wordt het gevraagd een filenaam voor de het te printen cal file bestand wordt gevraagd PLUS bestandslocatie
                    Dim saveFile As New StreamWriter(FileOpen2.FileName, False)
                    ' There is asked for a filename description and path (This will be used to store the chillib input and cal values)
                    ' Save the cal value in a save location if OK is activated

                    For j = 1 To aryText.Length - 1
                        ' Same unit replacement, "endcal" stop and "v" filtering as the automatic
                        ' save.
                        If aryText(j) = "UnitStr=?" Then
                            aryText(j) = "UnitStr=°"
                        End If
                        If aryText(j).Contains("endcal") = True Then Exit For
                        If Not aryText(j) = "v" Then : saveFile.WriteLine(aryText(j)) : End If
                    Next

                    saveFile.WriteLine("Print version " & print_v)
                    saveFile.Close()
                    ' The log names the file the user picked, which may differ from the suggested
                    ' one.
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) & "Cal file is saved at: " & FileOpen2.FileName & vbCrLf)
                End If
            End If

            ' For digital jobs the original entries are always written to "<name>_digit.csv" in
            ' the same folder without a dialog, including after a cancelled cal-file dialog.
            If is_digital = True Then
                Dim SaveFile2 As New SaveFileDialog
                SaveFile2.FileName = cal_path & Path.GetFileName(aryText(6).Split("=")(1)) & "_digit.csv"
                SaveFile2.Filter = ""

                Dim FileOpen2 As SaveFileDialog = SaveFile2


                Dim saveFile As New StreamWriter(FileOpen2.FileName, False)
                ' Unlike the cal file, the "v" slots hold original text here and are all written.
                ' The loop stops only at an entry equal to "endcal", not at one that merely
                ' contains it.
                For j = 1 To aryText_digit.Length - 1
                    If aryText_digit(j) = "UnitStr=?" Then
                        aryText_digit(j) = "UnitStr=°"
                    End If
                    If aryText_digit(j) = "endcal" Then
                        Exit For
                    End If
                    saveFile.WriteLine(aryText_digit(j))
                Next

                ' The CSV ends with the same print-version trailer as the cal file.
                saveFile.WriteLine("Print version " & print_v)
                saveFile.Close()
            End If
        End If
    End Sub


#End Region
End Class
