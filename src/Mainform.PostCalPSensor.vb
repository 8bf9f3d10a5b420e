Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports GeomilMemo
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel
Imports SpreadsheetLight

Partial Friend Class Mainform
    Inherits Form


#Region "Cycle Test Method"

    ''' <summary>
    ''' Turns one calibration log into the five-sheet workbook (Raw, Raw2digits, Zero_reading,
    ''' loading, report) in a single pass through one Excel instance. Each sheet is built from the
    ''' one before it, and the row numbers found on Raw2digits (T_start, auto_load_start,
    ''' pre_auto_load_Base) decide which rows later sheets copy. Every "Error" branch shows a
    ''' message and leaves with Exit Sub, so no workbook is saved on those paths.
    ''' </summary>
    Friend Shared Sub Post_cal_psensor(Input As String)
        ' Input may come with or without the extension: "C:\log\run1" becomes "C:\log\run1.csv",
        ' and "run1.csv" resolved against the current directory keeps its name. The test ignores
        ' case, and so does the Replace below.
        Dim FullFilePath As String = System.IO.Path.GetFullPath(Input)

        If Not FullFilePath.ToLower().Contains(".csv") Then
            FullFilePath = FullFilePath + ".csv"
        End If
        ' The .txt twin sits next to the log and is the file Excel opens, so the .csv itself is
        ' only ever read by the copy below.
        Dim FullFilePath2 As String = Microsoft.VisualBasic.Strings.Replace(FullFilePath, ".csv", ".txt", Compare:=Microsoft.VisualBasic.CompareMethod.Text)

        ' Creates an empty placeholder and disposes the returned FileStream at once, so no open
        ' handle is left on the path the copy writes to.
        If Not File.Exists(FullFilePath2) Then

            File.Create(FullFilePath2).Dispose()
        End If

        My.Computer.FileSystem.CopyFile(FullFilePath, FullFilePath2,
                          Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs,
                         Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        'Excel.Application() need reference Microsoft.Office.Interop.Excel.dll
        Dim xlApp As New Excel.Application()
        Dim xlWorkBook As Excel.Workbook
        Dim xlWorkSheet As Excel.Worksheet
        Dim xlWorkSheet2 As Excel.Worksheet
        Dim xlWorkSheet3 As Excel.Worksheet
        Dim xlWorkSheet4 As Excel.Worksheet
        Dim xlWorkSheet5 As Excel.Worksheet
        ' TextLine is a running "last used row" cursor, recomputed with End(xlUp) after every
        ' filter, delete or paste, because each of those changes where the data ends.
        Dim TextLine As Long = 0


        ' Opening the .txt puts the imported log on sheet 1, which becomes "Raw"; sheets 2 to 5
        ' are inserted after it later, each by index.
        Try
        xlWorkBook = xlApp.Workbooks.Open(FullFilePath2)
        ' Each pair is a column number and an Excel column data type, where 2 is xlTextFormat, so
        ' the first two split columns stay as text and the hex records and IDs are not turned into
        ' numbers.
        Dim TextFileFormat(,) As Integer = {{1, 2}, {2, 2}}
        xlWorkSheet = xlWorkBook.Worksheets(1)
        xlWorkSheet.Name = "Raw"


        With xlWorkSheet
            ' Splits column A on tab and on "|" (Other), with double quotes as text qualifier;
            ' consecutive delimiters are not merged, so empty fields keep their columns.
            .Columns(1).TextToColumns(Destination:=.Cells(1, 1), DataType:=Excel.XlTextParsingType.xlDelimited, _
                                  TextQualifier:=Excel.XlTextQualifier.xlTextQualifierDoubleQuote, ConsecutiveDelimiter:=False, TAB:=True, _
                                      Semicolon:=False, Comma:=False, Space:=False, Other:=True, OtherChar:="|", FieldInfo:=TextFileFormat, TrailingMinusNumbers:=False)

            ' End(xlUp) from the sheet's last row lands on the last non-empty cell of column A,
            ' giving the number of log rows.
            TextLine = xlWorkSheet.Range("A" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        End With


        Dim ConeType As New List(Of String)

        ' Rows whose column A equals "Block" are filtered, then A2 down to TextLine is deleted
        ' with shift-up; only column A cells are inside the deleted range.
        xlWorkSheet.Range("A1:A" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=Block", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        TextLine = xlWorkSheet.Range("A" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        xlWorkSheet.Range("A2:A" & TextLine.ToString).Delete(Excel.XlDeleteShiftDirection.xlShiftUp)
        xlWorkSheet.AutoFilterMode = "False"


        TextLine = xlWorkSheet.Range("A" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' The helper flag starts at row 15, so the header rows above can never be flagged; a row
        ' gets 1 when its column A text equals the next row's, and the filtered 1-rows are then
        ' deleted from column A.
        xlWorkSheet.Range("c15:c" & TextLine.ToString).Formula = "=IF(a15=a16,1,0)"
        xlWorkSheet.Range("c1:c" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=1", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        xlWorkSheet.Range("A2:A" & TextLine.ToString).Delete(Excel.XlDeleteShiftDirection.xlShiftUp)
        xlWorkSheet.AutoFilterMode = "False"

        TextLine = xlWorkSheet.Range("A" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Removes the helper flags by shifting cells left, so column C holds no formula before the
        ' later steps read the sheet.
        xlWorkSheet.Range("c2:c" & TextLine.ToString).Delete(Excel.XlDeleteShiftDirection.xlShiftToLeft)

        ' Stays "not identified" when none of the six markers appears in the first 30 rows; the
        ' value ends up in report!B1.
        Dim CPT_files_type = "not identified"
        For i = 1 To 30 Step 1
            Try
                ' Markers are tried in this order per row, so a row holding both DS15 and DC10
                ' yields the DS15 text. The first matching row wins. Empty cells make the
                ' late-bound Contains call throw, and the swallowed exception just moves on to the
                ' next row.
                If xlWorkSheet.Cells(i, 1).Value.Contains("DS15") Then

                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DS15")
                    ' Takes 17 characters starting at the marker: for a cell whose marker begins
                    ' at index 5, characters 5 to 21 are kept. If fewer than 17 remain, Substring
                    ' throws, and that row is skipped like an empty one.
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)

                    Exit For


                ElseIf xlWorkSheet.Cells(i, 1).Value.Contains("DS10") Then
                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DS10")
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)
                    Exit For

                ElseIf xlWorkSheet.Cells(i, 1).Value.Contains("DC10") Then
                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DC10")
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)
                    Exit For

                ElseIf xlWorkSheet.Cells(i, 1).Value.Contains("DS05") Then
                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DS05")
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)
                    Exit For

                ElseIf xlWorkSheet.Cells(i, 1).Value.Contains("DC05") Then
                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DC05")
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)
                    Exit For

                ElseIf xlWorkSheet.Cells(i, 1).Value.Contains("DC15") Then
                    Dim startindex As Object = xlWorkSheet.Cells(i, 1).Value.Indexof("DC15")
                    CPT_files_type = xlWorkSheet.Cells(i, 1).Value.Substring(startindex, 17)
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next

        ' pressure_zero keeps 8399550 only when no row mentions "zero"; the same constant is also
        ' written into the report's column F formula.
        Dim pressure_load_id = ""
        Dim pressure_load_gain = 0.0
        Dim pressure_zero = 8399550

        ' The load cell ID is the text after the first backslash on the first row of rows 1 to 30
        ' whose column A contains "loadcell geobus" in any case. Without a backslash, element 1
        ' does not exist and the Try reports the ID as missing.
        For i = 1 To 30 Step 1

            If Convert.ToString(xlWorkSheet.Cells(i, 1).Value2).ToLower().Contains("loadcell geobus") Then


                Try
                    Console.WriteLine("Loadcel geobus ID is :" + xlWorkSheet.Cells(i, 1).Value2.Split("\")(1))

                    pressure_load_id = xlWorkSheet.Cells(i, 1).Value2.Split("\")(1)


                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell geobus ID is found")
                    Exit Sub
                End Try

                Exit For
            ElseIf i = 30 And pressure_load_id = "" Then
                MessageBox.Show("Error - No pressure load cell geobus ID is found")

                Exit Sub
            End If

        Next

        For i = 1 To 30 Step 1

            ' When no row contains "gain", pressure_load_gain stays 0.0, and every p-sensor bar
            ' value on Raw2digits then evaluates to 0.
            If Convert.ToString(xlWorkSheet.Cells(i, 1).Value2).ToLower().Contains("gain") Then
                Try
                    Console.WriteLine("Loadcel gain :" + xlWorkSheet.Cells(i, 1).Value2.Split("\")(1))

                    pressure_load_gain = Convert.ToDouble(xlWorkSheet.Cells(i, 1).Value2.Split("\")(1))

                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell gain is found")
                    Exit Sub
                End Try

                Exit For

            End If

        Next


        For i = 1 To 30 Step 1

            If Convert.ToString(xlWorkSheet.Cells(i, 1).Value2).ToLower().Contains("zero") Then
                Try
                    Console.WriteLine("Loadcel zero :" + xlWorkSheet.Cells(i, 1).Value2.Split("\")(1))

                    ' The split text is converted implicitly into the Integer, so a decimal value
                    ' is rounded and non-numeric text throws into the Catch.
                    pressure_zero = xlWorkSheet.Cells(i, 1).Value2.Split("\")(1)

                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell zero value is found")
                    Exit Sub
                End Try

                Exit For

            End If

        Next


        For i = 1 To 30 Step 1


            ' The cone ID is the first column B value in rows 1 to 30 that differs from the load
            ' cell ID and is exactly 8 characters long. Convert.ToString turns an empty cell into
            ' "" (length 0), so blank rows are passed over.
            If xlWorkSheet.Cells(i, 2).Value <> pressure_load_id And Convert.ToString(xlWorkSheet.Cells(i, 2).Value).Length = 8 Then
                ConeType.Add(xlWorkSheet.Cells(i, 2).Value)
                Exit For
            ElseIf i = 30 Then
                MessageBox.Show("Error - No valid cone geobus ID is found")

                Exit Sub
            End If

        Next
        Dim ConeList As New List(Of String)

        ' ConeType gets at most one entry in the loop above, so the distinct list holds exactly
        ' that ID here.
        ConeList = ConeType.Distinct().ToList()
        Dim ConeId As String

        If ConeList.Count() = 1 Then

            ConeId = ConeList(0)

        Else
            MessageBox.Show("no cone id is found")
            Exit Sub

        End If

        ' Filters Raw on column B equal to the cone ID. TextLine is re-read on column B so that
        ' the copy below stops at the last visible cone row.
        xlWorkSheet.Range("b1:b" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=" & ConeId, Operator:=Excel.XlAutoFilterOperator.xlFilterValues)

        TextLine = xlWorkSheet.Range("b" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row

        ' Only the visible cells are taken, so the cone's raw records are gathered without the
        ' load cell rows between them.
        Dim RawCell As Excel.Range = xlWorkSheet.Range("a2:a" & TextLine.ToString).SpecialCells(Excel.XlCellType.xlCellTypeVisible)

        ' Add with After:=1 puts the new sheet at index 2, which is why Worksheets(2) is fetched
        ' straight after.
        xlWorkBook.Worksheets.Add(After:=xlWorkBook.Worksheets(1))
        xlWorkSheet2 = xlWorkBook.Worksheets(2)
        xlWorkSheet2.Name = "Raw2digits"
        xlWorkSheet2.Cells(1, 1) = "P-loadcell " & pressure_load_id
        xlWorkSheet2.Cells(1, 2) = "Cone " & ConeId

        RawCell.Copy(xlWorkSheet2.Range("b2"))

        xlWorkSheet.AutoFilterMode = "False"
        ' The filter is cleared first and then reapplied on the load cell ID, because only one
        ' AutoFilter can exist per sheet.
        xlWorkSheet.Range("b1:b" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=" & pressure_load_id, Operator:=Excel.XlAutoFilterOperator.xlFilterValues)

        TextLine = xlWorkSheet.Range("b" & xlWorkSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row

        xlWorkSheet.Range("a2:a" & TextLine.ToString).SpecialCells(Excel.XlCellType.xlCellTypeVisible).Copy(xlWorkSheet2.Range("a2"))
        xlWorkSheet.AutoFilterMode = "False"

        xlWorkSheet.Range("a1:z20").Columns.AutoFit()


        xlWorkSheet2.Cells(1, 3) = "p-sensor digits"
        xlWorkSheet2.Cells(1, 4) = "p-sensor bar"
        xlWorkSheet2.Cells(1, 5) = "qc_digits"
        xlWorkSheet2.Cells(1, 6) = "fs_digits"
        xlWorkSheet2.Cells(1, 7) = "u2_digits"
        xlWorkSheet2.Range("a1:z20").Columns.AutoFit()

        TextLine = xlWorkSheet2.Range("A" & xlWorkSheet2.Rows.Count).End(Excel.XlDirection.xlUp).Row

        ' The 8 hex characters at positions 17 to 24 of the load cell record become its digit
        ' count. Eight hex digits always fit HEX2DEC's positive range, up to 4294967295.
        xlWorkSheet2.Range("c2:c" & TextLine.ToString).Formula = "=HEX2DEC(MID(A2,17,8))"
        Console.WriteLine("=(C2-" + pressure_zero.ToString + ")*" + pressure_load_gain.ToString)
        ' The formula text must use "." as decimal separator, but Double.ToString follows the
        ' current culture. A gain printed "0,0125" is therefore rewritten to "0.0125", giving
        ' "=(C2-8399550)*0.0125" with the default zero.
        xlWorkSheet2.Range("d2:d" & TextLine.ToString).Formula = "=(C2-" + pressure_zero.ToString + ")*" + pressure_load_gain.ToString.Replace(",", ".")
        ' The cone record carries three readings, one after another, at character positions 17, 25
        ' and 33. Each is 8 hex characters, and they go to qc, fs and u2 digits.
        xlWorkSheet2.Range("e2:e" & TextLine.ToString).Formula = "=HEX2DEC(MID(B2,17,8))"
        xlWorkSheet2.Range("f2:f" & TextLine.ToString).Formula = "=HEX2DEC(MID(B2,25,8))"
        xlWorkSheet2.Range("g2:g" & TextLine.ToString).Formula = "=HEX2DEC(MID(B2,33,8))"
        ' Marks TRUE where the pressure changes by less than 0.01 bar to the next row. Nothing
        ' later reads column I.
        xlWorkSheet2.Range("i2:i" & TextLine.ToString).Formula = "=IF(ABS(D3-D2)<0.01,TRUE,FALSE)"

        ' pre_auto_load_Base keeps the last data row of Raw2digits; it bounds both the after-load
        ' zero marking and the unloading copy.
        Dim pre_auto_load_Base As Integer = CInt(TextLine)
        ' K holds the row number wherever pressure exceeds 190 bar and FALSE elsewhere. MAX and
        ' MIN ignore logical values in a range, so L1 and L2 become the last and first such rows.
        xlWorkSheet2.Range("k2:k" & TextLine.ToString).Formula = "=IF(d2>190,Row(k2),False)"

        ' A row qualifies when it is above 192 bar and the row 100 below is under 1 bar. For
        ' example, rows 500 to 520 above 192 with rows 600 to 620 near zero give T_start = 520.
        ' Blank cells past the data read as 0, so a row above 192 within the last 100 rows also
        ' qualifies. MAX returns 0 when no row qualifies.
        xlWorkSheet2.Range("M2:M" & TextLine.ToString).Formula = "=IF(And(D2>192,D102<1),ROW(D2),FALSE)"
        xlWorkSheet2.Range("m1").Formula = "=MAX(m2:m" & TextLine.ToString & ")"
        ' The value is read back right after the formula is written, so it depends on Excel having
        ' calculated the formula on assignment.
        Dim T_start As Integer = CInt(xlWorkSheet2.Range("m1").Value2)
        If T_start = 0 Then
            MessageBox.Show("Error - No pressure cycle start is found")
            Exit Sub
        End If
        ' The range starts at row 3, so row 2 never counts. auto_load_start is the last row above
        ' 190 bar (MAX) and auto_load_end the first (MIN); auto_load_end is only printed.
        xlWorkSheet2.Range("l1").Formula = "=MAX(k3:K" & TextLine.ToString & ")"
        xlWorkSheet2.Range("l2").Formula = "=MIN(k3:K" & TextLine.ToString & ")"
        Dim auto_load_start As Integer = CInt(xlWorkSheet2.Range("l1").Value2)
        Dim auto_load_end As Integer = CInt(xlWorkSheet2.Range("l2").Value2)

        ' Relative references make each row test its own pressure. Rows between T_start and
        ' auto_load_start under 0.01 bar get 1 (pre-load zero readings), and the rest get 0.
        xlWorkSheet2.Range("h" & T_start.ToString & ":h" & auto_load_start.ToString).Formula = "=IF(d" & T_start.ToString & "<0.01,1,0)"
        ' Rows from auto_load_start to the end under 0.01 bar get 2 (after-load zeros). This range
        ' starts on the last row of the one above, so that row takes this formula.
        xlWorkSheet2.Range("h" & auto_load_start.ToString & ":h" & pre_auto_load_Base.ToString).Formula = "=IF(d" & auto_load_start.ToString & "<0.01,2,0)"
        Console.WriteLine(auto_load_start.ToString)
        Console.WriteLine(auto_load_end.ToString)
        ' Copying a filtered range takes only the visible rows, so C to G of the rows marked 1 go
        ' to the clipboard for the paste below.
        xlWorkSheet2.Range("h1:h" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=1", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        TextLine = xlWorkSheet2.Range("A" & xlWorkSheet2.Rows.Count).End(Excel.XlDirection.xlUp).Row
        xlWorkSheet2.Range("c2:g" & TextLine.ToString).Copy
        xlWorkBook.Worksheets.Add(After:=xlWorkBook.Worksheets(2), Type:=Type.Missing)
        xlWorkSheet3 = xlWorkBook.Worksheets(3)
        xlWorkSheet3.Name = "Zero_reading"
        xlWorkSheet3.Cells(1, 1) = "Average"
        xlWorkSheet3.Cells(3, 1) = "pre-load"
        xlWorkSheet3.Cells(3, 2) = "p-sensor digits"
        xlWorkSheet3.Cells(3, 3) = "p-sensor bar"
        xlWorkSheet3.Cells(3, 4) = "qc_digits"
        xlWorkSheet3.Cells(3, 5) = "fs_digits"
        xlWorkSheet3.Cells(3, 6) = "u2_digits"

        xlWorkSheet3.Cells(1, 9) = "Average"
        xlWorkSheet3.Cells(3, 9) = "after-load"
        xlWorkSheet3.Cells(3, 10) = "p-sensor digits"
        xlWorkSheet3.Cells(3, 11) = "p-sensor bar"
        xlWorkSheet3.Cells(3, 12) = "qc_digits"
        xlWorkSheet3.Cells(3, 13) = "fs_digits"
        xlWorkSheet3.Cells(3, 14) = "u2_digits"

        ' Pasted as values, so the zero readings no longer depend on Raw2digits formulas. B to F
        ' line up with p-sensor digits, p-sensor bar, qc, fs and u2.
        xlWorkSheet3.Range("b4:j" & TextLine.ToString).PasteSpecial(Paste:=Excel.XlPasteType.xlPasteValues, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, SkipBlanks:=False, Transpose:=False)
        xlWorkSheet2.AutoFilterMode = "False"
        TextLine = xlWorkSheet2.Range("A" & xlWorkSheet2.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' The same filter-and-copy is repeated for the rows marked 2, and they are pasted into J
        ' to N beside the pre-load block.
        xlWorkSheet2.Range("h1:h" & TextLine.ToString).AutoFilter(Field:=1, Criteria1:="=2", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        TextLine = xlWorkSheet2.Range("A" & xlWorkSheet2.Rows.Count).End(Excel.XlDirection.xlUp).Row
        xlWorkSheet2.Range("c2:g" & TextLine.ToString).Copy
        xlWorkSheet3.Range("j4:j" & TextLine.ToString).PasteSpecial(Paste:=Excel.XlPasteType.xlPasteValues, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, SkipBlanks:=False, Transpose:=False)
        xlWorkSheet2.AutoFilterMode = "False"

        ' Each block's last row is found separately because the two filters can return different
        ' row counts; row 1 then holds each column's average.
        TextLine = xlWorkSheet3.Range("b" & xlWorkSheet3.Rows.Count).End(Excel.XlDirection.xlUp).Row
        xlWorkSheet3.Range("B1").Formula = "=AVERAGE(B4:B" & TextLine.ToString & ")"
        xlWorkSheet3.Range("c1").Formula = "=AVERAGE(c4:c" & TextLine.ToString & ")"
        xlWorkSheet3.Range("d1").Formula = "=AVERAGE(d4:d" & TextLine.ToString & ")"
        xlWorkSheet3.Range("e1").Formula = "=AVERAGE(e4:e" & TextLine.ToString & ")"
        xlWorkSheet3.Range("f1").Formula = "=AVERAGE(f4:f" & TextLine.ToString & ")"
        TextLine = xlWorkSheet3.Range("j" & xlWorkSheet3.Rows.Count).End(Excel.XlDirection.xlUp).Row
        xlWorkSheet3.Range("j1").Formula = "=AVERAGE(j4:j" & TextLine.ToString & ")"
        xlWorkSheet3.Range("k1").Formula = "=AVERAGE(k4:k" & TextLine.ToString & ")"
        xlWorkSheet3.Range("l1").Formula = "=AVERAGE(l4:l" & TextLine.ToString & ")"
        xlWorkSheet3.Range("m1").Formula = "=AVERAGE(m4:m" & TextLine.ToString & ")"
        xlWorkSheet3.Range("n1").Formula = "=AVERAGE(n4:n" & TextLine.ToString & ")"
        xlWorkBook.Worksheets.Add(After:=xlWorkBook.Worksheets(3), Type:=Type.Missing)
        xlWorkSheet4 = xlWorkBook.Worksheets(4)
        xlWorkSheet4.Name = "loading"

        ' The loading branch runs from 100 rows after T_start up to auto_load_start. With T_start
        ' 520 and auto_load_start 3000, rows 620 to 3000 become loading rows 2 to 2382, with A to
        ' E holding p digits, p bar, qc, fs and u2.
        xlWorkSheet2.Range("c" & (T_start + 100).ToString & ":g" & auto_load_start.ToString).Copy
        xlWorkSheet4.Range("a2:e" & auto_load_start.ToString).PasteSpecial(Paste:=Excel.XlPasteType.xlPasteValues, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, SkipBlanks:=False, Transpose:=False)
        TextLine = xlWorkSheet4.Range("A" & xlWorkSheet4.Rows.Count).End(Excel.XlDirection.xlUp).Row


        ' p_up_end is the last loading row and closes every loading-branch range below.
        Dim p_up_end As Integer = CInt(TextLine)


        xlWorkSheet4.Cells(1, 8) = "polynoimal constants for loading"

        ' LINEST with x^{1,2,3} returns coefficients in the order x^3, x^2, x, constant. INDEX row
        ' 1, columns 1 to 4 puts A, B, C, D of "y_up=A*x^3+B*x^2+C*x+D" into H2:H5, fitting u2
        ' digits (E) against p-sensor digits (A).
        xlWorkSheet4.Range("H2").Formula = "=INDEX(LINEST(E2:E" & p_up_end.ToString & ",A2:A" & p_up_end.ToString & "^{1,2,3}),1)"
        xlWorkSheet4.Range("H3").Formula = "=INDEX(LINEST(E2:E" & p_up_end.ToString & ",A2:A" & p_up_end.ToString & "^{1,2,3}),1,2)"
        xlWorkSheet4.Range("H4").Formula = "=INDEX(LINEST(E2:E" & p_up_end.ToString & ",A2:A" & p_up_end.ToString & "^{1,2,3}),1,3)"
        xlWorkSheet4.Range("H5").Formula = "=INDEX(LINEST(E2:E" & p_up_end.ToString & ",A2:A" & p_up_end.ToString & "^{1,2,3}),1,4)"


        ' The unloading branch starts 100 rows before auto_load_start, so it repeats the last 101
        ' rows of the loading branch, and it runs to the end of the data.
        xlWorkSheet2.Range("c" & (auto_load_start - 100).ToString & ":g" & pre_auto_load_Base.ToString).Copy
        Dim second_part_start As Integer = CInt(p_up_end + 2)
        ' The start leaves one blank row after the loading block. The end is the start plus the
        ' copied row count minus one: with pre_auto_load_Base 4000, auto_load_start 3000 and
        ' p_up_end 2382, rows 2900 to 4000 (1101 rows) fill 2384 to 3484.
        Dim second_part_end As Integer = CInt(pre_auto_load_Base - auto_load_start + 100 + p_up_end + 2)

        xlWorkSheet4.Range("a" & second_part_start.ToString & ":e" & second_part_end.ToString).PasteSpecial(Paste:=Excel.XlPasteType.xlPasteValues, Operation:=Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, SkipBlanks:=False, Transpose:=False)
        xlWorkSheet4.Cells(1, 9) = "polynoimal constants for unloading"

        ' The same cubic fit applied to the unloading rows only, giving the report's a to d in
        ' I2:I5.
        xlWorkSheet4.Range("i2").Formula = "=INDEX(LINEST(E" & second_part_start.ToString & ":E" & second_part_end.ToString & ",A" & second_part_start.ToString & ":A" & second_part_end.ToString & "^{1,2,3}),1)"
        xlWorkSheet4.Range("i3").Formula = "=INDEX(LINEST(E" & second_part_start.ToString & ":E" & second_part_end.ToString & ",A" & second_part_start.ToString & ":A" & second_part_end.ToString & "^{1,2,3}),1,2)"
        xlWorkSheet4.Range("i4").Formula = "=INDEX(LINEST(E" & second_part_start.ToString & ":E" & second_part_end.ToString & ",A" & second_part_start.ToString & ":A" & second_part_end.ToString & "^{1,2,3}),1,3)"
        xlWorkSheet4.Range("i5").Formula = "=INDEX(LINEST(E" & second_part_start.ToString & ":E" & second_part_end.ToString & ",A" & second_part_start.ToString & ":A" & second_part_end.ToString & "^{1,2,3}),1,4)"

        xlWorkSheet4.Cells(1, 10) = "perfect linear trend"

        ' The straight line is fitted over both branches together. SLOPE and INTERCEPT ignore the
        ' empty separator row, so it does not distort k and C.
        xlWorkSheet4.Range("j2").Formula = "=SLOPE(E2:E" & second_part_end.ToString & ",A2:A" & second_part_end.ToString & ")"
        xlWorkSheet4.Range("j3").Formula = "=INTERCEPT(E2:E" & second_part_end.ToString & ",A2:A" & second_part_end.ToString & ")"


        xlWorkSheet4.Range("a1:z20").Columns.AutoFit()

        xlWorkBook.Worksheets.Add(After:=xlWorkBook.Worksheets(4), Type:=Type.Missing)
        xlWorkSheet5 = xlWorkBook.Worksheets(5)
        xlWorkSheet5.Name = "report"
        xlWorkSheet5.Cells(1, 1) = "Calibrated cone:"
        xlWorkSheet5.Cells(2, 1) = "Cone print id:"
        xlWorkSheet5.Cells(3, 1) = "Max load [bar]:"
        xlWorkSheet5.Cells(4, 1) = "poly up:"
        xlWorkSheet5.Cells(5, 1) = "A:"
        xlWorkSheet5.Cells(6, 1) = "B:"
        xlWorkSheet5.Cells(7, 1) = "C:"
        xlWorkSheet5.Cells(8, 1) = "D:"

        xlWorkSheet5.Cells(9, 1) = "poly down:"
        xlWorkSheet5.Cells(10, 1) = "a:"
        xlWorkSheet5.Cells(11, 1) = "b:"
        xlWorkSheet5.Cells(12, 1) = "c:"
        xlWorkSheet5.Cells(13, 1) = "d:"
        xlWorkSheet5.Cells(14, 1) = "linear:"
        xlWorkSheet5.Cells(15, 1) = "k:"
        xlWorkSheet5.Cells(16, 1) = "C:"
        xlWorkSheet5.Cells(17, 1) = " "
        xlWorkSheet5.Cells(18, 1) = "zero prior loading: "
        xlWorkSheet5.Cells(19, 1) = "zero post loading: "
        xlWorkSheet5.Cells(20, 1) = " "
        xlWorkSheet5.Cells(21, 1) = "maximum non - linearity [%]"
        xlWorkSheet5.Cells(22, 1) = "maximum hysterysis [%]"
        xlWorkSheet5.Cells(23, 1) = "zero error [%]"

        xlWorkSheet5.Cells(1, 2) = CPT_files_type
        xlWorkSheet5.Cells(2, 2) = ConeId


        ' B3 sets the load steps below: one tenth of it per step up and per step down.
        xlWorkSheet5.Cells(3, 2) = "200"
        xlWorkSheet5.Cells(4, 2) = "y_up=A*x^3+B*x^2+C*x+D"
        ' These cells are live references, so the report follows any recalculation of the fits on
        ' the loading sheet.
        xlWorkSheet5.Cells(5, 2) = "=loading!H2"
        xlWorkSheet5.Cells(6, 2) = "=loading!H3"
        xlWorkSheet5.Cells(7, 2) = "=loading!H4"
        xlWorkSheet5.Cells(8, 2) = "=loading!H5"
        xlWorkSheet5.Cells(10, 2) = "=loading!i2"
        xlWorkSheet5.Cells(11, 2) = "=loading!i3"
        xlWorkSheet5.Cells(12, 2) = "=loading!i4"
        xlWorkSheet5.Cells(13, 2) = "=loading!i5"
        xlWorkSheet5.Cells(15, 2) = "=loading!j2"
        xlWorkSheet5.Cells(16, 2) = "=loading!j3"
        ' Both zeros are averaged u2 digits (Zero_reading F1 for pre-load and N1 for after-load)
        ' and are the baselines for the zero error and the cptool steps.
        xlWorkSheet5.Cells(18, 2) = "=Zero_reading!F1"
        xlWorkSheet5.Cells(19, 2) = "=Zero_reading!n1"

        xlWorkSheet5.Cells(1, 4) = "Load [mpa]"
        xlWorkSheet5.Cells(1, 5) = "Load [bar]"
        xlWorkSheet5.Cells(1, 6) = "Reference value [Dec]"
        xlWorkSheet5.Cells(1, 7) = "Pore pressure value [Dec]"
        xlWorkSheet5.Cells(1, 8) = "Linear value [Dec]"
        xlWorkSheet5.Cells(1, 9) = "Non linearity [Dec]"
        xlWorkSheet5.Cells(1, 10) = "Hysterysis [%]"
        xlWorkSheet5.Cells(1, 11) = "Step for cptool [%]"

        ' E2 is 0 and E3:E12 climb by B3/10 to 200 over ten steps. E13:E22 then fall from 180 back
        ' to 0, and D is the same load divided by 10.
        xlWorkSheet5.Range("e2").Formula = "0"

        xlWorkSheet5.Range("d2:d12").Formula = "=e2/10"
        xlWorkSheet5.Range("e3:e12").Formula = "=E2+$B$3/10"
        xlWorkSheet5.Range("e13:e22").Formula = "=E12-$B$3/10"
        xlWorkSheet5.Range("d13:d22").Formula = "=E13/10"
        ' Converts each load step to p-sensor digits with fixed constants. E = 0 gives exactly
        ' 8399550, and E = 200 gives about 10546604.
        xlWorkSheet5.Range("f2:f22").Formula = "=E2/2/200*9.998*128/5000*2^24+8399550"
        ' The 0-bar point takes the measured pre-load zero instead of the polynomial value.
        xlWorkSheet5.Range("g2").Formula = "=b18"

        ' The up steps use the loading coefficients (B5 to B8) and the down steps the unloading
        ' ones (B10 to B13), each evaluated at the step's p-sensor digits.
        xlWorkSheet5.Range("g3:g12").Formula = "=F3^3*$B$5+F3^2*$B$6+F3*$B$7+$B$8"

        xlWorkSheet5.Range("g13:g22").Formula = "=F13^3*$B$10+F13^2*$B$11+F13*$B$12+$B$13"
        ' H is the linear-fit u2 digits at each step. H12 minus H2, the linear span from 0 to 200
        ' bar, is the denominator of every percentage below.
        xlWorkSheet5.Range("h2:h22").Formula = "=F2*$B$15+$B$16"
        ' Non-linearity is the gap between fitted and linear value as a percentage of that span: a
        ' gap of 500 digits over a 100000-digit span gives 0.5.
        xlWorkSheet5.Range("i2:i12").Formula = "=ROUND(ABS(H2-G2)/($H$12-$H$2)*100,3)"
        xlWorkSheet5.Range("i13:i22").Formula = "=ROUND(ABS(H13-G13)/($H$12-$H$2)*100,3)"

        For i As Integer = 0 To 9 Step 1

            ' Pairs each up step with the down step at the same load: i = 0 compares G2 with G22
            ' (both 0 bar), and i = 9 compares G11 with G13 (both 180 bar). The 200-bar row has no
            ' partner and gets no hysteresis value.
            xlWorkSheet5.Range("j" & (2 + i).ToString).Formula = "=ROUND(ABS(G" + (2 + i).ToString + "-G" + (22 - i).ToString + ")/($H$12-$H$2)*100,3)"

        Next


        ' K gives each step's u2 digits above the pre-load zero, rounded to whole digits; the
        ' 0-bar step is fixed at 0.
        xlWorkSheet5.Range("k2").Formula = "0"
        xlWorkSheet5.Range("k3:k22").Formula = "=ROUND((G3-$B$18),0)"

        ' MAX skips the header text in I1 and J1. Non-linearity covers all steps to the final 0-bar
        ' down step in row 22; hysteresis has values in rows 2 to 11 only.
        xlWorkSheet5.Range("b21").Formula = "=MAX(I1:I22)"
        xlWorkSheet5.Range("b22").Formula = "=MAX(j1:j21)"
        ' Zero error is the drift between the after-load and pre-load zeros over the same linear
        ' span.
        xlWorkSheet5.Range("b23").Formula = "=ROUND(ABS(B19-B18)/($H$12-$H$2)*100,3)"

        xlWorkSheet5.Range("a1:z50").Columns.AutoFit()
        xlWorkSheet5.Range("d1:k1").Interior.Color = Color.LightGray
        xlWorkSheet5.Range("d1:k1").Font.Bold = True

        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous

        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous

        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlInsideHorizontal).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlInsideVertical).LineStyle = Excel.XlLineStyle.xlContinuous

        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeBottom).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeTop).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.XlLineStyle.xlContinuous
        xlWorkSheet5.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.XlLineStyle.xlContinuous

        ' The cell values are read back as already calculated numbers. Pass limits are below 2.5
        ' for non-linearity and below 0.5 for hysteresis and zero error, and reaching the limit
        ' exactly colours the cell red.
        If Convert.ToDouble(xlWorkSheet5.Cells(21, 2).Value) < 2.5 Then
            xlWorkSheet5.Range("b21").Interior.Color = Color.LightGreen

        Else
            xlWorkSheet5.Range("b21").Interior.Color = Color.Red

        End If
        If Convert.ToDouble(xlWorkSheet5.Cells(22, 2).Value) < 0.5 Then
            xlWorkSheet5.Range("b22").Interior.Color = Color.LightGreen

        Else
            xlWorkSheet5.Range("b22").Interior.Color = Color.Red
        End If

        If Convert.ToDouble(xlWorkSheet5.Cells(23, 2).Value) < 0.5 Then
            xlWorkSheet5.Range("b23").Interior.Color = Color.LightGreen

        Else
            xlWorkSheet5.Range("b23").Interior.Color = Color.Red
        End If

        xlWorkSheet5.Range("k2:k22").Interior.Color = Color.LightBlue

        xlWorkSheet5.Range("A21:a23").Font.Bold = True

        ' Add takes left, top, width and height in points, so the three 200-point-high charts
        ' stack on the left and the 600-point square chart sits beside them.
        Dim PlotG As Excel.ChartObjects = xlWorkSheet5.ChartObjects
        Dim ActualPressurecharts1 As Excel.ChartObject = PlotG.Add(0, 400, 600, 200)
        Dim ActualPressurecharts2 As Excel.ChartObject = PlotG.Add(600, 400, 600, 600)
        Dim ActualPressurecharts4 As Excel.ChartObject = PlotG.Add(0, 600, 600, 200)

        Dim active_plot As Excel.Chart = PlotG.Add(0, 800, 600, 200).Chart

        Dim ActualPressureChar2 As Excel.Chart = ActualPressurecharts4.Chart
        Dim ActualPressureChar As Excel.Chart = ActualPressurecharts1.Chart

        Dim ActualPressureChar3 As Excel.Chart = ActualPressurecharts2.Chart

        ActualPressureChar.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
        active_plot.ChartType = Excel.XlChartType.xlXYScatter
        ActualPressureChar2.ChartType = Excel.XlChartType.xlXYScatter
        ActualPressureChar3.ChartType = Excel.XlChartType.xlXYScatter


        ' Both variables refer to the same collection, so the two NewSeries calls give each chart
        ' exactly two series.
        Dim ActualPres_series_col As Excel.SeriesCollection = ActualPressureChar.SeriesCollection()
        Dim ActualPres_series_col2 As Excel.SeriesCollection = ActualPressureChar.SeriesCollection()
        Dim ActualPres_seriesu2 As Excel.Series = ActualPres_series_col.NewSeries()
        Dim Actual_Pres_series As Excel.Series = ActualPres_series_col2.NewSeries()

        Dim ActualPres_series2_col As Excel.SeriesCollection = ActualPressureChar2.SeriesCollection()
        Dim ActualPres_series2_col2 As Excel.SeriesCollection = ActualPressureChar2.SeriesCollection()
        Dim ActualPres_series2u2 As Excel.Series = ActualPres_series2_col.NewSeries()
        Dim Actual_Pres_series2 As Excel.Series = ActualPres_series2_col2.NewSeries()

        Dim ActualPres_series3_col As Excel.SeriesCollection = ActualPressureChar3.SeriesCollection()
        Dim ActualPres_series3_col2 As Excel.SeriesCollection = ActualPressureChar3.SeriesCollection()
        Dim ActualPres_series3u2 As Excel.Series = ActualPres_series3_col.NewSeries()
        Dim Actual_Pres_series3 As Excel.Series = ActualPres_series3_col2.NewSeries()

        Dim ActualPres_series4_col As Excel.SeriesCollection = active_plot.SeriesCollection()
        Dim ActualPres_series4_col2 As Excel.SeriesCollection = active_plot.SeriesCollection()
        Dim ActualPres_series4u2 As Excel.Series = ActualPres_series4_col.NewSeries()
        Dim Actual_Pres_series4 As Excel.Series = ActualPres_series4_col2.NewSeries()
        ' The overall-cycle chart runs to the last cone record, found through column B of
        ' Raw2digits.
        TextLine = xlWorkSheet2.Range("b" & xlWorkSheet2.Rows.Count).End(Excel.XlDirection.xlUp).Row

        ActualPres_seriesu2.Name = "u2"

        Actual_Pres_series.Name = "P-load cell"

        ' No XValues are set, so each point is plotted against its index. The range runs from the
        ' last row up to row 2.
        ActualPres_seriesu2.Values = xlWorkSheet2.Range("g" & TextLine.ToString & ":g2")

        Actual_Pres_series.Values = xlWorkSheet2.Range("c" & TextLine.ToString & ":c2")
        ActualPres_series2u2.Name = "u2"
        Actual_Pres_series2.Name = "P-load cell"

        ' The upgoing chart shows u2 digits (E) and p-sensor digits (A) of the loading branch
        ' only, rows 2 to p_up_end.
        ActualPres_series2u2.Values = xlWorkSheet4.Range("e" & (p_up_end).ToString & ":e2")
        Actual_Pres_series2.Values = xlWorkSheet4.Range("a" & (p_up_end).ToString & ":a2")


        ActualPres_series4u2.Name = "qc"
        Actual_Pres_series4.Name = "Load cell"

        ' The range runs from row pre_auto_load_Base of the loading sheet up to the first
        ' unloading row.
        ActualPres_series4u2.Values = xlWorkSheet4.Range("e" & (pre_auto_load_Base).ToString & ":e" & (p_up_end + 2).ToString)

        Actual_Pres_series4.Values = xlWorkSheet4.Range("a" & (pre_auto_load_Base).ToString & ":a" & (p_up_end + 2).ToString)
        ActualPres_series3u2.Name = "up"
        ' Both curves include row 12, the 200-bar step, so the up and down lines meet at the peak.
        ActualPres_series3u2.Values = xlWorkSheet5.Range("g2:g12")
        ActualPres_series3u2.XValues = xlWorkSheet5.Range("f2:f12")
        Actual_Pres_series3.Name = "down"
        Actual_Pres_series3.Values = xlWorkSheet5.Range("g12:g22")
        Actual_Pres_series3.XValues = xlWorkSheet5.Range("f12:f22")
        With ActualPressureChar
            .HasTitle = True

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .ChartTitle.Text = "Overal cycle"
            .ChartTitle.Font.Size = 12

            ' The value axis starts at 7000000 digits and only the maximum is automatic, so
            ' readings below that start are cut off the plot.
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True


            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[digits]"

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "time[x100 ms]"




        End With
        With ActualPressureChar2
            .HasTitle = True

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .ChartTitle.Text = "Upgoing digits"
            .ChartTitle.Font.Size = 12

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True


            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "qc [digits]"

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "time[x100 ms]"




        End With

        With active_plot
            .HasTitle = True

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .ChartTitle.Text = "Downgoing digits"
            .ChartTitle.Font.Size = 12

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True


            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "qc [digits]"

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "time[x100 ms]"




        End With

        With ActualPressureChar3
            .HasTitle = True

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .ChartTitle.Text = "qc vs Loadcell"
            .ChartTitle.Font.Size = 12

            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True


            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "qc [digits]"

            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Load cell [digits]"




        End With


        ' The arguments are type, order 3, then Period, Forward, Backward and Intercept left
        ' empty, then no equation, no R squared and the trendline's name.
        ActualPres_series3u2.Trendlines.Add(Excel.XlTrendlineType.xlPolynomial, 3, , , , , False, False, "up going")

        Actual_Pres_series3.Trendlines.Add(Excel.XlTrendlineType.xlPolynomial, 3, , , , , False, False, "down going")

        ' 51 is Excel's xlOpenXMLWorkbook format, matching the .xlsx name derived from the .txt
        ' path.
        xlApp.DisplayAlerts = False
        xlWorkBook.SaveAs(FullFilePath2.Replace(".txt", "_calc.xlsx"), 51, CreateBackup:=False)

        ' Close(True) saves once more under the new name before the Excel instance is quit.
        xlWorkBook.Close(True)
        xlWorkBook = Nothing
        Finally
            If xlWorkBook IsNot Nothing Then
                xlWorkBook.Close(False)
            End If
        xlApp.Quit()
        xlApp = Nothing
        End Try

        Dim user_ans As DialogResult = MessageBox.Show("Data is ready, do you want to open it?", "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        Try

            Console.WriteLine(Input)
            Dim re_file_name = ""
            ' The name is rebuilt from Input rather than from the saved path, so a relative input
            ' is checked against the current directory: "run1" and "run1.csv" both give
            ' "run1_calc.xlsx".
            If Input.ToLower.Contains(".csv") Then
                re_file_name = Microsoft.VisualBasic.Strings.Replace(Input, ".csv", "_calc.xlsx", Compare:=Microsoft.VisualBasic.CompareMethod.Text)

            Else
                re_file_name = Input + "_calc.xlsx"

            End If
            Console.WriteLine(re_file_name)

            If user_ans = DialogResult.Yes Then

                If File.Exists(re_file_name) Then
                    ' The workbook path is started through the shell's file association, with
                    ' "EXCEL.EXE" passed as the argument string.
                    Process.Start(re_file_name, "EXCEL.EXE")

                Else
                    MessageBox.Show("File does Not exist")

                End If

            End If
        Catch ex As Exception
            ' Only failures while building the name or opening the file land here; the Excel steps
            ' above have no handler of their own.
            Console.WriteLine("Excel error:")

            MessageBox.Show(ex.Message)
        End Try

    End Sub
#End Region

End Class
