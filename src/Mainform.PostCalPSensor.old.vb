' Turns a delimited pressure-calibration log into an Excel workbook with fitted calibration
' curves, error figures and charts, by driving Excel through COM interop. Post_cal_psensor copies
' the input to a .txt working file and opens it in Excel. It then cleans the raw lines and reads
' the load-cell ID, gain, zero and cone ID from the header rows. Next it splits the readings by
' device and builds, in order, the sheets Raw, Raw2digits, Zero_reading, loading and report. Later
' steps address these sheets by position (oSheets(1) to oSheets(5)), so the order in which they
' are added must stay as it is.
Imports System.IO
Imports System.Management
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports System.Text
Imports GeomilMemo
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Win32


Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole calibration in one pass and saves the result next to the input as
    ''' "&lt;name&gt;_calc.xlsx". Excel must be installed. Exceptions raised inside the main Try
    ''' block are not caught here; the Finally block closes Excel and the exception reaches the
    ''' caller. Every Exit Sub inside that block also runs the Finally block, so the workbook is
    ''' closed unsaved and the "Data is ready" prompt is never shown.
    ''' </summary>
    Friend Shared Sub Post_cal_psensor(Input As String)
        ' Input may be relative; GetFullPath resolves it against the current directory before
        ' ".csv" is appended when the text does not contain it anywhere (case-insensitive).
        Dim filename As String = IO.Path.GetFullPath(Input)
        If filename.ToLower.Contains(".csv") = False Then
            filename = filename & ".csv"
        End If
        ' The replacement ignores case, so "DATA.CSV" becomes "DATA.txt". The _calc.xlsx name at
        ' the end of the method is derived from this path.
        Dim filename2 As String = Microsoft.VisualBasic.Strings.Replace(filename, ".csv", ".txt", Compare:=Microsoft.VisualBasic.CompareMethod.Text)
        ' The empty file is created only when none exists; the copy below then fills it, leaving
        ' the original .csv untouched while Excel works on the .txt copy.
        If IO.File.Exists(filename2) = False Then
            IO.File.Create(filename2).Dispose()
        End If
        My.Computer.FileSystem.CopyFile(filename, filename2, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
        Dim xlsx As Excel.Application = New Excel.Application
        Dim oBooks As Excel.Workbooks
        Dim oBook As Excel.Workbook
        Dim oSheets As Excel.Sheets
        Dim oSheet As Excel.Worksheet
        Dim nrec As Long = 0
        Dim oRange As Excel.Range

        oBooks = xlsx.Workbooks
        Dim Answer As System.Windows.Forms.DialogResult
        Try
        oBook = oBooks.Open(filename2)
        ' TextToColumns FieldInfo pairs of (column, format); format 2 is Excel's text format, so
        ' columns 1 and 2 keep hex strings and IDs as text instead of letting Excel turn them into
        ' numbers.
        Dim destinationArray(,) As Integer = New Integer(1, 1) {{1, 2}, {2, 2}}
        oSheets = oBook.Worksheets
        oSheet = oSheets(1)
        oSheet.Name = "Raw"
        ' Splits column A on tab or "|" into separate columns, writing back from A1; after this,
        ' column A holds the payload and column B the device ID used by the filters below.
        oSheet.Columns(1).TextToColumns(Destination:=oSheet.Cells(1, 1), DataType:=Excel.XlTextParsingType.xlDelimited, TextQualifier:=Excel.XlTextQualifier.xlTextQualifierDoubleQuote, ConsecutiveDelimiter:=False, TAB:=True, Semicolon:=False, Comma:=False, Space:=False, Other:=True, OtherChar:="|", FieldInfo:=destinationArray, TrailingMinusNumbers:=False)

        ' nrec is refreshed after every filter or delete by jumping up from the last sheet row in
        ' column A, so it always names the current last used, or last visible, row.
        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        Dim list_of_cone_ID As New List(Of String)
        ' Filters column A for cells equal to "Block" and deletes them from row 2 down while the
        ' filter is active, so the delete applies to the matching rows; row 1 is kept.
        oSheet.Range("A1:A" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=Block", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        oSheet.Range("A2:A" & nrec.ToString).Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftUp)
        ' Clears the filter so the next End(xlUp) lookup sees every row again.
        oSheet.AutoFilterMode = CType("False", Boolean)

        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Helper column C marks a row with 1 when its column A text equals the next row's.
        ' Filtering on 1 and deleting then removes repeated lines and keeps the last of each run.
        ' Rows 1 to 14 get no formula and so are never removed this way.
        oSheet.Range("c15:c" & nrec.ToString).Formula = "=IF(a15=a16,1,0)"
        oSheet.Range("c1:c" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=1", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        oSheet.Range("A2:A" & nrec.ToString).Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftUp)
        oSheet.AutoFilterMode = CType("False", Boolean)

        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Deletes the helper formulas with a left shift so the columns to the right move back into
        ' place.
        oSheet.Range("c2:c" & nrec.ToString).Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftToLeft)

        ' Stays "not identified" when no marker is found in the first 30 rows; this text then
        ' appears as "Calibrated cone" in the report.
        Dim ConeSerial As String = "not identified"
        ' Scans rows 1 to 30 through late-bound calls on the cell value. Empty cells and lines
        ' shorter than 17 characters after the marker throw, and the empty Catch just moves on to
        ' the next row.
        For a As Integer = 1 To 30
            Try
                If oSheet.Cells(a, 1).Value.Contains("DS15") Then
                    Dim position As Object = oSheet.Cells(a, 1).Value.Indexof("DS15")
                    ' Takes 17 characters starting at the marker, e.g. a marker at index 5 yields
                    ' characters 5 to 21 of the cell text.
                    ConeSerial = oSheet.Cells(a, 1).Value.Substring(position, 17)
                    Exit For
                ElseIf oSheet.Cells(a, 1).Value.Contains("DS10") Then
                    Dim position As Object = oSheet.Cells(a, 1).Value.Indexof("DS10")
                    ConeSerial = oSheet.Cells(a, 1).Value.Substring(position, 17)
                    Exit For
                ElseIf oSheet.Cells(a, 1).Value.Contains("DC10") Then
                    Dim position As Object = oSheet.Cells(a, 1).Value.Indexof("DC10")
                    ConeSerial = oSheet.Cells(a, 1).Value.Substring(position, 17)
                    Exit For
                ElseIf oSheet.Cells(a, 1).Value.Contains("DS10") Then
                    Dim position As Object = oSheet.Cells(a, 1).Value.Indexof("DC10")
                    ConeSerial = oSheet.Cells(a, 1).Value.Substring(position, 17)
                    Exit For
                End If
            Catch ex As Exception

            End Try
        Next a
        ' The three loops below each take the text after the first backslash of the first header
        ' row (1 to 30) containing "loadcell geobus", "gain" or "zero", compared in lower case.
        Dim Ploadcellid As String = ""
        Dim gain As Double = 0
        ' Default used when no row contains "zero"; a missing gain row leaves gain at 0 without
        ' any message, which makes every bar value below 0.
        Dim Zero As Integer = 8399550
        For i As Integer = 1 To 30
            If Convert.ToString(oSheet.Cells(i, 1).Value2).ToLower.Contains("loadcell geobus") Then
                Try
                    Console.WriteLine("Loadcel geobus ID is :" + oSheet.Cells(i, 1).Value2.Split("\")(1))
                    Ploadcellid = oSheet.Cells(i, 1).Value2.Split("\")(1)
                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell geobus ID is found")
                    Exit Sub
                End Try
                Exit For
            Else
                ' Reaching row 30 with no ID ends the method; a header row without a backslash
                ' ends it through the Catch instead.
                If i = 30 And Ploadcellid = "" Then
                    MessageBox.Show("Error - No pressure load cell geobus ID is found")
                    Exit Sub
                End If
            End If
        Next
        For i As Integer = 1 To 30
            If Convert.ToString(oSheet.Cells(i, 1).Value2).ToLower.Contains("gain") Then
                Try
                    Console.WriteLine("Loadcel gain :" + oSheet.Cells(i, 1).Value2.Split("\")(1))
                    gain = System.Convert.ToDouble(oSheet.Cells(i, 1).Value2.Split("\")(1))
                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell gain is found")
                    Exit Sub
                End Try
                Exit For
            End If
        Next
        For i As Integer = 1 To 30
            If Convert.ToString(oSheet.Cells(i, 1).Value2).ToLower.Contains("zero") Then
                Try
                    Console.WriteLine("Loadcel zero :" + oSheet.Cells(i, 1).Value2.Split("\")(1))
                    ' CInt rounds a fractional text value and throws on non-numeric text, which
                    ' shows the zero-value error and ends the method.
                    Zero = CInt(oSheet.Cells(i, 1).Value2.Split("\")(1))
                Catch ex As Exception
                    MessageBox.Show("Error - No pressure load cell zero value is found")
                    Exit Sub
                End Try
                Exit For
            End If
        Next
        For a As Integer = 1 To 30
            ' The cone ID is the first column B value in rows 1 to 30 that differs from the
            ' load-cell ID and is exactly 8 characters long; only one value can be added before
            ' Exit For.
            If oSheet.Cells(a, 2).Value <> Ploadcellid And System.Convert.ToString(oSheet.Cells(a, 2).Value).Length = 8 Then
                list_of_cone_ID.Add(oSheet.Cells(a, 2).Value)
                Exit For
            ElseIf a = 30 Then
                Windows.Forms.MessageBox.Show("Error - No valid cone geobus ID is found")
                Exit Sub
            End If
        Next

        Dim cleanlist As New List(Of String)
        cleanlist = list_of_cone_ID.Distinct.ToList()
        Dim Coneid As String
        ' Exactly one distinct ID is required; with the loop above this fails only when nothing
        ' was added, and that case has already exited at row 30.
        If cleanlist.Count = 1 Then
            Coneid = cleanlist(0)
        Else
            Windows.Forms.MessageBox.Show("no cone id is found")
            Exit Sub
        End If
        ' Filters column B on the cone ID. nrec still holds the row count from the clean-up above,
        ' so the filter covers all remaining data rows.
        oSheet.Range("b1:b" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=" & Coneid, Operator:=Excel.XlAutoFilterOperator.xlFilterValues)

        nrec = oSheet.Range("b" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' SpecialCells(visible) keeps only the filtered cone rows; it throws when no row is
        ' visible, and that exception leaves through the Finally block.
        oRange = oSheet.Range("a2:a" & nrec.ToString).SpecialCells(Excel.XlCellType.xlCellTypeVisible)
        ' The new sheet is inserted after Raw, so it becomes index 2 and keeps that index for
        ' every later oSheets(2) reference.
        oSheets.Add(After:=oSheets(1))
        oSheet = oSheets(2)
        oSheet.Name = "Raw2digits"
        oSheet.Cells(1, 1) = "P-loadcell " & Ploadcellid
        oSheet.Cells(1, 2) = "Cone " & Coneid
        ' Cone lines go to column B from row 2, and load-cell lines go to column A below. Rows are
        ' paired only by their order in the log, not by timestamp.
        oRange.Copy(oSheet.Range("b2"))
        oSheets(1).AutoFilterMode = CType("False", Boolean)

        oSheets(1).Range("b1:b" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=" & Ploadcellid, Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        nrec = oSheets(1).Range("b" & oSheets(1).Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Copies only the visible load-cell rows, so column A gets one row per load-cell reading,
        ' packed without gaps.
        oSheets(1).Range("a2:a" & nrec.ToString).SpecialCells(Excel.XlCellType.xlCellTypeVisible).Copy(oSheet.Range("a2"))
        oSheets(1).AutoFilterMode = CType("False", Boolean)

        oSheets(1).Range("a1:z20").Columns.AutoFit()
        oSheet.Cells(1, 3) = "p-sensor digits"
        oSheet.Cells(1, 4) = "p-sensor bar"
        oSheet.Cells(1, 5) = "qc_digits"
        oSheet.Cells(1, 6) = "fs_digits"
        oSheet.Cells(1, 7) = "u2_digits"
        oSheet.Range("a1:z20").Columns.AutoFit()

        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Converts the 8 hex characters at positions 17 to 24 of each load-cell line to decimal,
        ' e.g. "00802A3C" at that spot gives 8399420.
        oSheet.Range("c2:c" & nrec.ToString).Formula = "=HEX2DEC(MID(A2,17,8))"
        Console.WriteLine("=(C2-" & Zero.ToString & ")*" & gain.ToString)
        ' Bar value is (digits − Zero) × gain. The gain text has its comma replaced because
        ' Formula uses English syntax, while ToString follows the current culture, e.g. "0,0005"
        ' becomes "0.0005".
        oSheet.Range("d2:d" & nrec.ToString).Formula = "=(C2-" & Zero.ToString & ")*" & gain.ToString.Replace(",", ".")
        ' The cone line carries three 8-hex-digit fields at positions 17, 25 and 33, read here as
        ' qc, fs and u2 digits.
        oSheet.Range("e2:e" & nrec.ToString).Formula = "=HEX2DEC(MID(B2,17,8))"
        oSheet.Range("f2:f" & nrec.ToString).Formula = "=HEX2DEC(MID(B2,25,8))"
        oSheet.Range("g2:g" & nrec.ToString).Formula = "=HEX2DEC(MID(B2,33,8))"
        ' Flags a row TRUE when the bar value changes by less than 0.01 to the next row.
        oSheet.Range("i2:i" & nrec.ToString).Formula = "=IF(ABS(D3-D2)<0.01,TRUE,FALSE)"

        ' u2start keeps the last data row of Raw2digits; it is the end of the unloading window and
        ' of the after-load zero range.
        Dim u2start As Integer = nrec
        ' Column K holds a row's own number when its pressure is above 190 bar, otherwise FALSE,
        ' so MAX and MIN over K give the last and first such rows.
        oSheet.Range("k2:k" & nrec.ToString).Formula = "=IF(d2>190,Row(k2),False)"

        ' Column M marks rows above 192 bar whose value 100 rows later is below 1 bar; mymax is
        ' the last such row. If no row qualifies, MAX is 0 and the method stops.
        oSheet.Range("M2:M" & nrec.ToString).Formula = "=IF(And(D2>192,D102<1),ROW(D2),FALSE)"
        oSheet.Range("m1").Formula = "=MAX(m2:m" & nrec.ToString & ")"
        Dim mymax As Integer = CType(oSheet.Range("m1").Value2, Integer)
        If mymax = 0 Then
            MessageBox.Show("Error - No pressure cycle start is found")
            Exit Sub
        End If

        ' max is the last row above 190 bar and min the first; min is only printed to the console.
        oSheet.Range("l1").Formula = "=MAX(k3:K" & nrec.ToString & ")"
        oSheet.Range("l2").Formula = "=MIN(k3:K" & nrec.ToString & ")"
        Dim max As Integer = CType(oSheet.Range("l1").Value2, Integer)
        Dim min As Integer = CType(oSheet.Range("l2").Value2, Integer)
        ' The relative reference shifts per row, so each row from mymax to max tests its own bar
        ' value and is labelled 1 when below 0.01 bar; rows from max to the end get 2 instead. Row
        ' max is written twice, and the second formula wins.
        oSheet.Range("h" & mymax.ToString & ":h" & max.ToString).Formula = "=IF(d" & mymax.ToString & "<0.01,1,0)"
        oSheet.Range("h" & max.ToString & ":h" & u2start.ToString).Formula = "=IF(d" & max.ToString & "<0.01,2,0)"

        Console.WriteLine(max.ToString)
        Console.WriteLine(min.ToString)
        ' Filtering H = 1 leaves only the near-zero rows of the first range; copying a filtered
        ' range copies only its visible rows.
        oSheet.Range("h1:h" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=1", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)

        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        oSheet.Range("c2:g" & nrec.ToString).Copy()
        ' Added after Raw2digits, this becomes sheet index 3 and the active target for the zero
        ' averages.
        oSheets.Add(After:=oSheets(2))
        oSheet = oSheets(3)
        oSheet.Name = "Zero_reading"
        oSheet.Cells(1, 1) = "Average"
        oSheet.Cells(3, 1) = "pre-load"
        oSheet.Cells(3, 2) = "p-sensor digits"
        oSheet.Cells(3, 3) = "p-sensor bar"
        oSheet.Cells(3, 4) = "qc_digits"
        oSheet.Cells(3, 5) = "fs_digits"
        oSheet.Cells(3, 6) = "u2_digits"
        oSheet.Cells(1, 9) = "Average"
        oSheet.Cells(3, 9) = "after-load"
        oSheet.Cells(3, 10) = "p-sensor digits"
        oSheet.Cells(3, 11) = "p-sensor bar"
        oSheet.Cells(3, 12) = "qc_digits"
        oSheet.Cells(3, 13) = "fs_digits"
        oSheet.Cells(3, 14) = "u2_digits"


        ' Pastes values only, so the averages do not depend on Raw2digits formulas. The five
        ' copied columns C to G land in B to F.
        oSheet.Range("b4:j" & nrec.ToString).PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, False, False)
        oSheets(2).AutoFilterMode = CType("False", Boolean)


        nrec = oSheets(2).Range("A" & oSheets(2).Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Same extraction for the rows labelled 2 (near zero after the load), placed in columns J
        ' to N beside the first set.
        oSheets(2).Range("h1:h" & nrec.ToString).AutoFilter(Field:=1, Criteria1:="=2", Operator:=Excel.XlAutoFilterOperator.xlFilterValues)
        nrec = oSheets(2).Range("A" & oSheets(2).Rows.Count).End(Excel.XlDirection.xlUp).Row
        oSheets(2).Range("c2:g" & nrec.ToString).Copy()

        oSheet.Range("j4:j" & nrec.ToString).PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, False, False)
        oSheets(2).AutoFilterMode = CType("False", Boolean)

        nrec = oSheet.Range("b" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Row 1 averages each column from row 4 down to its own last filled row; F1 and N1 (u2
        ' digits before and after) feed the report's two zero lines.
        oSheet.Range("B1").Formula = "=AVERAGE(B4:B" & nrec.ToString & ")"
        oSheet.Range("c1").Formula = "=AVERAGE(c4:c" & nrec.ToString & ")"
        oSheet.Range("d1").Formula = "=AVERAGE(d4:d" & nrec.ToString & ")"
        oSheet.Range("e1").Formula = "=AVERAGE(e4:e" & nrec.ToString & ")"
        oSheet.Range("f1").Formula = "=AVERAGE(f4:f" & nrec.ToString & ")"
        nrec = oSheet.Range("j" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        oSheet.Range("j1").Formula = "=AVERAGE(j4:j" & nrec.ToString & ")"
        oSheet.Range("k1").Formula = "=AVERAGE(k4:k" & nrec.ToString & ")"
        oSheet.Range("l1").Formula = "=AVERAGE(l4:l" & nrec.ToString & ")"
        oSheet.Range("m1").Formula = "=AVERAGE(m4:m" & nrec.ToString & ")"
        oSheet.Range("n1").Formula = "=AVERAGE(n4:n" & nrec.ToString & ")"
        oSheets.Add(After:=oSheets(3))
        oSheet = oSheets(4)
        oSheet.Name = "loading"
        ' Loading window: Raw2digits rows from 100 past mymax up to max, i.e. from 100 rows after
        ' the last qualifying start up to the last row above 190 bar. Pasted as values into
        ' loading A to E (p-sensor digits, bar, qc, fs, u2).
        oSheets(2).Range("c" & (mymax + 100).ToString & ":g" & max.ToString).Copy()

        oSheet.Range("a2:e" & max.ToString).PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, False, False)
        nrec = oSheet.Range("A" & oSheet.Rows.Count).End(Excel.XlDirection.xlUp).Row
        ' Sx is the last filled row of the loading block and bounds its fit ranges and charts.
        Dim Sx As Integer = CInt(nrec)
        oSheet.Cells(1, 8) = "polynoimal constants for loading"
        ' LINEST of u2 digits (E) against p-sensor digits (A) raised to {1,2,3} fits a cubic. For
        ' a one-row result INDEX(...,1,n) picks the nth coefficient: x³, x², x, then the constant
        ' in H2 to H5.
        oSheet.Range("H2").Formula = "=INDEX(LINEST(E2:E" & Sx.ToString & ",A2:A" & Sx.ToString & "^{1,2,3}),1)"
        oSheet.Range("H3").Formula = "=INDEX(LINEST(E2:E" & Sx.ToString & ",A2:A" & Sx.ToString & "^{1,2,3}),1,2)"
        oSheet.Range("H4").Formula = "=INDEX(LINEST(E2:E" & Sx.ToString & ",A2:A" & Sx.ToString & "^{1,2,3}),1,3)"
        oSheet.Range("H5").Formula = "=INDEX(LINEST(E2:E" & Sx.ToString & ",A2:A" & Sx.ToString & "^{1,2,3}),1,4)"
        ' Unloading window: Raw2digits rows from 100 before max to the last row, placed below the
        ' loading block after one blank row.
        oSheets(2).Range("c" & (max - 100).ToString & ":g" & u2start.ToString).Copy()

        Dim Sx_2 As Integer = Sx + 2
        ' Sx1 is the last pasted row: the copy spans u2start − max + 101 rows starting at Sx + 2.
        ' E.g. Sx=500, max=1200, u2start=2000 gives rows 502 to 1402.
        Dim Sx1 As Integer = u2start - max + 100 + Sx + 2
        oSheet.Range("a" & Sx_2.ToString & ":e" & Sx1.ToString).PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, False, False)
        oSheet.Cells(1, 9) = "polynoimal constants for unloading"
        ' Same cubic fit as H2:H5, run on the unloading rows only.
        oSheet.Range("i2").Formula = "=INDEX(LINEST(E" & Sx_2.ToString & ":E" & Sx1.ToString & ",A" & Sx_2.ToString & ":A" & Sx1.ToString & "^{1,2,3}),1)"
        oSheet.Range("i3").Formula = "=INDEX(LINEST(E" & Sx_2.ToString & ":E" & Sx1.ToString & ",A" & Sx_2.ToString & ":A" & Sx1.ToString & "^{1,2,3}),1,2)"
        oSheet.Range("i4").Formula = "=INDEX(LINEST(E" & Sx_2.ToString & ":E" & Sx1.ToString & ",A" & Sx_2.ToString & ":A" & Sx1.ToString & "^{1,2,3}),1,3)"
        oSheet.Range("i5").Formula = "=INDEX(LINEST(E" & Sx_2.ToString & ":E" & Sx1.ToString & ",A" & Sx_2.ToString & ":A" & Sx1.ToString & "^{1,2,3}),1,4)"
        oSheet.Cells(1, 10) = "perfect linear trend"
        ' The straight-line fit spans rows 2 to Sx1, both loading and unloading blocks. The empty
        ' separator row at Sx+1 has no numbers, so SLOPE and INTERCEPT skip it.
        oSheet.Range("j2").Formula = "=SLOPE(E2:E" & Sx1.ToString & ",A2:A" & Sx1.ToString & ")"
        oSheet.Range("j3").Formula = "=INTERCEPT(E2:E" & Sx1.ToString & ",A2:A" & Sx1.ToString & ")"

        oSheet.Range("a1:z20").Columns.AutoFit()

        ' Fifth and last sheet; the fit cells it reads are referenced by sheet name, but the
        ' charts below still use oSheets(2) and oSheets(4) by index.
        oSheets.Add(After:=oSheets(4))
        oSheet = oSheets(5)
        oSheet.Name = "report"
        oSheet.Cells(1, 1) = "Calibrated cone:"
        oSheet.Cells(2, 1) = "Cone print id:"
        oSheet.Cells(3, 1) = "Max load [bar]:"
        oSheet.Cells(4, 1) = "poly up:"
        oSheet.Cells(5, 1) = "A:"
        oSheet.Cells(6, 1) = "B:"
        oSheet.Cells(7, 1) = "C:"
        oSheet.Cells(8, 1) = "D:"
        oSheet.Cells(9, 1) = "poly down:"
        oSheet.Cells(10, 1) = "a:"
        oSheet.Cells(11, 1) = "b:"
        oSheet.Cells(12, 1) = "c:"
        oSheet.Cells(13, 1) = "d:"
        oSheet.Cells(14, 1) = "linear:"
        oSheet.Cells(15, 1) = "k:"
        oSheet.Cells(16, 1) = "C:"
        oSheet.Cells(17, 1) = " "
        oSheet.Cells(18, 1) = "zero prior loading: "
        oSheet.Cells(19, 1) = "zero post loading: "
        oSheet.Cells(20, 1) = " "
        oSheet.Cells(21, 1) = "maximum non - linearity [%]"
        oSheet.Cells(22, 1) = "maximum hysterysis [%]"
        oSheet.Cells(23, 1) = "zero error [%]"

        oSheet.Cells(1, 2) = ConeSerial
        oSheet.Cells(2, 2) = Coneid
        ' B3 sets the full-scale load used by the step formulas below; changing it rescales the
        ' whole table.
        oSheet.Cells(3, 2) = "200"
        oSheet.Cells(4, 2) = "y_up=A*x^3+B*x^2+C*x+D"
        oSheet.Cells(5, 2) = "=loading!H2"
        oSheet.Cells(6, 2) = "=loading!H3"
        oSheet.Cells(7, 2) = "=loading!H4"
        oSheet.Cells(8, 2) = "=loading!H5"
        oSheet.Cells(10, 2) = "=loading!i2"
        oSheet.Cells(11, 2) = "=loading!i3"
        oSheet.Cells(12, 2) = "=loading!i4"
        oSheet.Cells(13, 2) = "=loading!i5"
        oSheet.Cells(15, 2) = "=loading!j2"
        oSheet.Cells(16, 2) = "=loading!j3"
        oSheet.Cells(18, 2) = "=Zero_reading!F1"
        oSheet.Cells(19, 2) = "=Zero_reading!n1"
        oSheet.Cells(1, 4) = "Load [mpa]"
        oSheet.Cells(1, 5) = "Load [bar]"
        oSheet.Cells(1, 6) = "Reference value [Dec]"
        oSheet.Cells(1, 7) = "Pore pressure value [Dec]"
        oSheet.Cells(1, 8) = "Linear value [Dec]"
        oSheet.Cells(1, 9) = "Non linearity [Dec]"
        oSheet.Cells(1, 10) = "Hysterysis [%]"
        oSheet.Cells(1, 11) = "Step for cptool [%]"

        ' Builds 21 load steps: E rises by B3/10 from 0 at E2 to 200 at E12, then falls back to 0
        ' at E22 (E21 = 20). Column D is E/10.
        oSheet.Range("e2").Formula = "0"
        oSheet.Range("d2:d12").Formula = "=e2/10"
        oSheet.Range("e3:e12").Formula = "=E2+$B$3/10"
        oSheet.Range("e13:e22").Formula = "=E12-$B$3/10"
        oSheet.Range("d13:d22").Formula = "=E13/10"

        ' Reference digits for each load step, computed from the bar value in E with fixed
        ' constants.
        oSheet.Range("f2:f22").Formula = "=E2/2/200*9.998*128/5000*2^24+8399550"
        ' The first up-step uses the measured pre-load zero instead of the cubic, so the curve
        ' starts at the observed u2 reading.
        oSheet.Range("g2").Formula = "=b18"
        ' The up rows apply the loading cubic (B5:B8) to the reference digits and the down rows
        ' apply the unloading cubic (B10:B13). $ anchors keep the coefficients fixed while the row
        ' shifts.
        oSheet.Range("g3:g12").Formula = "=F3^3*$B$5+F3^2*$B$6+F3*$B$7+$B$8"
        oSheet.Range("g13:g22").Formula = "=F13^3*$B$10+F13^2*$B$11+F13*$B$12+$B$13"
        oSheet.Range("h2:h22").Formula = "=F2*$B$15+$B$16"

        ' Non-linearity is the gap between the linear and cubic values as a percentage of the
        ' linear span H12 − H2 (0 to full load), rounded to 3 decimals.
        oSheet.Range("i2:i12").Formula = "=ROUND(ABS(H2-G2)/($H$12-$H$2)*100,3)"
        oSheet.Range("i13:i22").Formula = "=ROUND(ABS(H13-G13)/($H$12-$H$2)*100,3)"
        ' Hysteresis pairs each up row with the down row at the same load: a=0 compares G2 with
        ' G22 (both 0), a=1 compares G3 with G21 (both 20), up to G11 with G13.
        For a As Integer = 0 To 9
            oSheet.Range("j" & (2 + a).ToString).Formula = "=ROUND(ABS(G" & (2 + a).ToString & "-G" & (22 - a).ToString & ")/($H$12-$H$2)*100,3)"
        Next
        oSheet.Range("k2").Formula = "0"
        ' Column K gives each step's cubic value minus the pre-load zero, rounded to whole digits;
        ' K2 is fixed at 0.
        oSheet.Range("k3:k22").Formula = "=ROUND((G3-$B$18),0)"

        ' The maxima include the header row, which MAX ignores because it holds text. B23 is the
        ' zero shift before vs after loading, as a percentage of the same span.
        oSheet.Range("b21").Formula = "=MAX(I1:I22)"
        oSheet.Range("b22").Formula = "=MAX(j1:j21)"
        oSheet.Range("b23").Formula = "=ROUND(ABS(B19-B18)/($H$12-$H$2)*100,3)"
        oSheet.Range("a1:z50").Columns.AutoFit()
        With oSheet.Range("d1:k1").Interior : .Color = Color.LightGray : End With
        oSheet.Range("d1:k1").Font.Bold = True
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlInsideHorizontal) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlInsideVertical) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeBottom) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeTop) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeLeft) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("A1:B23").Borders(Excel.XlBordersIndex.xlEdgeRight) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With

        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlInsideHorizontal) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlInsideVertical) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeBottom) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeTop) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeLeft) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With
        With oSheet.Range("d1:k22").Borders(Excel.XlBordersIndex.xlEdgeRight) : .LineStyle = Excel.XlLineStyle.xlContinuous : End With

        ' Reading Value here returns Excel's calculated result. Thresholds are 2.5 % for
        ' non-linearity and 0.5 % for hysteresis and zero error; values at or above them turn red.
        If Convert.ToDouble(oSheet.Cells(21, 2).Value) < 2.5 Then
            With oSheet.Range("b21").Interior : .Color = Color.LightGreen : End With
        Else
            With oSheet.Range("b21").Interior : .Color = Color.Red : End With
        End If
        If Convert.ToDouble(oSheet.Cells(22, 2).Value) < 0.5 Then
            With oSheet.Range("b22").Interior : .Color = Color.LightGreen : End With
        Else
            With oSheet.Range("b22").Interior : .Color = Color.Red : End With
        End If
        If Convert.ToDouble(oSheet.Cells(23, 2).Value) < 0.5 Then
            With oSheet.Range("b23").Interior : .Color = Color.LightGreen : End With
        Else
            With oSheet.Range("b23").Interior : .Color = Color.Red : End With
        End If
        With oSheet.Range("k2:k22").Interior : .Color = Color.LightBlue : End With

        oSheet.Range("A21:a23").Font.Bold = True

        Dim chartobject1 As Excel.ChartObject
        Dim chartobject2 As Excel.ChartObject
        Dim chartobject3 As Excel.ChartObject
        Dim chartobject4 As Excel.ChartObject
        Dim chart1 As Excel.Chart
        Dim chart2 As Excel.Chart
        Dim chart3 As Excel.Chart
        Dim chart4 As Excel.Chart
        ' Arguments are left, top, width and height in points. The qc-vs-load-cell chart is 600
        ' points tall beside the three 200-point time charts stacked below the table.
        chartobject1 = oSheet.ChartObjects.Add(0.0, 400.0, 600.0, 200.0)
        chartobject2 = oSheet.ChartObjects.Add(600.0, 400.0, 600.0, 600.0)
        chartobject3 = oSheet.ChartObjects.Add(0.0, 600.0, 600.0, 200.0)
        chartobject4 = oSheet.ChartObjects.Add(0.0, 800.0, 600.0, 200.0)
        chart4 = chartobject4.Chart
        chart3 = chartobject3.Chart
        chart1 = chartobject1.Chart
        chart2 = chartobject2.Chart
        chart1.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
        chart4.ChartType = Excel.XlChartType.xlXYScatter
        chart3.ChartType = Excel.XlChartType.xlXYScatter
        chart2.ChartType = Excel.XlChartType.xlXYScatter

        ' Each pair of variables reads the same SeriesCollection, and each NewSeries call adds a
        ' separate series, so every chart gets two.
        Dim series1 As Excel.SeriesCollection = chart1.SeriesCollection
        Dim series1_2 As Excel.SeriesCollection = chart1.SeriesCollection
        Dim ser1 As Excel.Series = series1.NewSeries
        Dim ser1_2 As Excel.Series = series1_2.NewSeries
        Dim series2 As Excel.SeriesCollection = chart3.SeriesCollection
        Dim series2_2 As Excel.SeriesCollection = chart3.SeriesCollection
        Dim ser2 As Excel.Series = series2.NewSeries
        Dim ser2_2 As Excel.Series = series2_2.NewSeries
        Dim series2bis As Excel.SeriesCollection = chart2.SeriesCollection
        Dim series2bis_2 As Excel.SeriesCollection = chart2.SeriesCollection
        Dim ser2bis As Excel.Series = series2bis.NewSeries
        Dim ser2bis_2 As Excel.Series = series2bis_2.NewSeries
        Dim series3 As Excel.SeriesCollection = chart4.SeriesCollection
        Dim series3_2 As Excel.SeriesCollection = chart4.SeriesCollection
        Dim ser3 As Excel.Series = series3.NewSeries
        Dim ser3_2 As Excel.Series = series3_2.NewSeries
        ' nrec now comes from column B of Raw2digits (the cone rows), so the overall chart covers
        ' every cone reading from row 2 to the last.
        nrec = oSheets(2).Range("b" & oSheets(2).Rows.Count).End(Excel.XlDirection.xlUp).Row
        With ser1
            .Name = "u2"
            ' Ranges given bottom-to-top are normalised by Excel, so "g{nrec}:g2" plots in row
            ' order.
            .Values = oSheets(2).Range("g" & nrec.ToString & ":g2")
        End With

        With ser1_2
            .Name = "P-load cell"
            .Values = oSheets(2).Range("c" & nrec.ToString & ":c2")

        End With
        With ser2
            .Name = "u2"
            .Values = oSheets(4).Range("e" & Sx.ToString & ":e2")

        End With
        With ser2_2
            .Name = "P-load cell"
            .Values = oSheets(4).Range("a" & Sx.ToString & ":a2")
        End With
        With ser3
            .Name = "qc"
            ' Reaches from u2start down to row Sx + 2, where the unloading block of the loading
            ' sheet starts.
            .Values = oSheets(4).Range("e" & u2start.ToString & ":e" & (Sx + 2).ToString)
        End With
        With ser3_2
            .Name = "Load cell"
            .Values = oSheets(4).Range("a" & u2start.ToString & ":a" & (Sx + 2).ToString)
        End With
        With ser2bis
            .Name = "up"
            .Values = oSheet.Range("g2:g12")
            ' Up and down series share row 12, the full-load point, so the two curves meet at the
            ' top.
            .XValues = oSheet.Range("f2:f12")
        End With
        With ser2bis_2
            .Name = "down"
            .Values = oSheet.Range("g12:g22")
            .XValues = oSheet.Range("f12:f22")
        End With
        With chart1
            .HasTitle = True
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).HasTitle = True
            .ChartTitle.Text = "Overal cycle"
            .ChartTitle.Font.Size = 12
            ' Every value axis starts at 7,000,000 digits; the category axis of the
            ' qc-vs-load-cell chart starts there too, while the time axes scale themselves.
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MinimumScale = 7000000
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
            .Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[digits]"
            .Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "time[x100 ms]"
        End With
        With chart3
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

        With chart4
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

        With chart2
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

        ' Adds third-order polynomial trendlines to the up and down series, drawn from the plotted
        ' report points.
        ser2bis.Trendlines.Add(Excel.XlTrendlineType.xlPolynomial, 3, , , , , False, False, "up going")
        ser2bis_2.Trendlines.Add(Excel.XlTrendlineType.xlPolynomial, 3, , , , , False, False, "down going")


        oSheet = Nothing
        oSheets = Nothing
        ' Turning off alerts lets SaveAs overwrite an existing _calc.xlsx without a prompt. Format
        ' 51 is Excel's .xlsx workbook format.
        xlsx.DisplayAlerts = False
        oBook.SaveAs(Filename:=filename2.Replace(".txt", "_calc.xlsx"),
                    FileFormat:=51)
        ' oBook is cleared after the normal close, so the Finally block closes the workbook only
        ' when the method left early or failed.
        oBook.Close(SaveChanges:=True)
        oBook = Nothing
        Finally
            If oBook IsNot Nothing Then
                oBook.Close(False)
            End If
        ' Quit runs on every path out of the Try block, including each Exit Sub above, so no Excel
        ' instance is left running.
        xlsx.Quit()
        xlsx = Nothing
        End Try
        Answer = MessageBox.Show("Data is ready, do you want to open it?",
            "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        Try
            Console.WriteLine(Input)
            Dim Result As String = ""
            ' Rebuilds the output path from the original Input instead of filename2, using the
            ' same case-insensitive ".csv" replacement or suffix so it matches the name passed to
            ' SaveAs.
            If Input.ToLower.Contains(".csv") Then
                Result = Microsoft.VisualBasic.Strings.Replace(Input, ".csv", "_calc.xlsx", Compare:=Microsoft.VisualBasic.CompareMethod.Text)
            Else
                Result = Input & "_calc.xlsx"
            End If
            Console.WriteLine(Result)
            If Answer = System.Windows.Forms.DialogResult.Yes Then
                ' The existence check covers a save that did not produce the expected name.
                ' Process.Start opens the file with its associated application and passes
                ' "EXCEL.EXE" as the argument string.
                If IO.File.Exists(Result) Then
                    Process.Start(Result, "EXCEL.EXE")
                Else
                    MessageBox.Show("File does Not exist")
                End If

            End If
        Catch ex As Exception
            Console.WriteLine("Excel error:")
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
