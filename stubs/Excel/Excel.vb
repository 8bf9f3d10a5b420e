' Stands in for Microsoft Excel driven through Microsoft.Office.Interop.Excel: workbooks live in memory, SaveAs writes .xlsx through DocumentFormat.OpenXml.
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports StubXlsx

Namespace Microsoft.Office.Interop.Excel
    ''' <summary>
    ''' The Excel program. New Application and CreateObject("Excel.Application") both give one;
    ''' it shows no window and Quit only lets it go.
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        Public Property DisplayAlerts As Boolean = True

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' Opens a text file as Excel does: one row per line, split at tabs (commas for .csv),
        ''' numbers as numbers. The single sheet is named after the file.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook
            Dim ws As Worksheet = wb.Worksheets.Add()
            ws.Name = Left(Path.GetFileNameWithoutExtension(Filename), 31)
            Dim delim As String = If(Path.GetExtension(Filename).ToLowerInvariant() = ".csv", ",", vbTab)
            Dim lines As String() = File.ReadAllLines(Filename)
            For i As Integer = 0 To lines.Length - 1
                Dim parts As List(Of String) = Range.SplitText(lines(i), delim, True, False)
                For k As Integer = 0 To parts.Count - 1
                    ws.SetCell(i + 1, k + 1, Range.General(parts(k)))
                Next
            Next
            Return wb
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets
        Private savedAs As String

        ''' <summary>Always writes an .xlsx (FileFormat 51, the only one the program asks for).</summary>
        Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            savedAs = CStr(Filename)
            XlsxFile.Save(savedAs, Worksheets.List.Select(Function(s) s.Name).ToList(), Worksheets.List.Select(Function(s) s.Data).ToList())
        End Sub

        ''' <summary>Closing with SaveChanges writes the workbook again to the file it was saved as.</summary>
        Public Sub Close(Optional SaveChanges As Object = False)
            If CBool(SaveChanges) AndAlso savedAs IsNot Nothing Then SaveAs(savedAs)
        End Sub
    End Class

    ''' <summary>The worksheets of a workbook, counted from 1.</summary>
    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)
        Private added As Integer

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Inserts a new sheet "SheetN" after the given one, or first.</summary>
        Public Function Add(Optional After As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            added += 1
            Dim ws As New Worksheet With {.Name = "Sheet" & added}
            List.Insert(If(After Is Nothing, 0, List.IndexOf(DirectCast(After, Worksheet)) + 1), ws)
            Return ws
        End Function
    End Class

    ''' <summary>
    ''' A sheet's cells (see StubXlsx.XlsxFile for the keys) and the rows an AutoFilter hides.
    ''' Charts and page setup are accepted and change nothing.
    ''' </summary>
    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
        Friend ReadOnly Data As New Dictionary(Of Long, Object)
        Friend ReadOnly Hidden As New HashSet(Of Integer)

        Public Property Name As String
        Public ReadOnly Property ChartObjects As New ChartObjects
        Public ReadOnly Property PageSetup As New Decor

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, "r"c)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, "k"c)
            End Get
        End Property

        ''' <summary>"B7" or "a2:e40"; the corners may come in either order.</summary>
        Public ReadOnly Property Range(Cell1 As String) As Range
            Get
                Dim p As String() = Cell1.Split(":"c)
                Dim r1, c1, r2, c2 As Integer
                XlsxFile.Parse(p(0), r1, c1)
                XlsxFile.Parse(p(p.Length - 1), r2, c2)
                Return New Range(Me, r1, c1, r2, c2)
            End Get
        End Property

        ''' <summary>Setting it False shows the rows an AutoFilter hid.</summary>
        Public Property AutoFilterMode As Boolean
            Get
                Return Hidden.Count > 0
            End Get
            Set(value As Boolean)
                If Not value Then Hidden.Clear()
            End Set
        End Property

        Friend Function GetCell(r As Integer, c As Integer) As Object
            Dim v As Object = Nothing
            Data.TryGetValue(XlsxFile.Key(r, c), v)
            Return v
        End Function

        ''' <summary>
        ''' A cell's value. Formulas are kept but not calculated, so asking for a formula's value
        ''' fails rather than giving a wrong one.
        ''' </summary>
        Friend Function ValueAt(r As Integer, c As Integer) As Object
            Dim v As Object = GetCell(r, c)
            If TypeOf v Is String AndAlso CStr(v).StartsWith("=") Then Throw New NotSupportedException("The Excel stand-in does not calculate formulas: " & ColName(c) & r & " holds " & CStr(v))
            Return v
        End Function

        Friend Sub SetCell(r As Integer, c As Integer, v As Object)
            If v Is Nothing OrElse "".Equals(v) Then Data.Remove(XlsxFile.Key(r, c)) Else Data(XlsxFile.Key(r, c)) = v
        End Sub
    End Class

    ''' <summary>
    ''' A rectangle of cells R1:C1 to R2:C2 on a sheet. Kind is "c" for cells, "r" for the Rows and
    ''' "k" for the Columns of a sheet or range.
    ''' </summary>
    Public Class Range
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Private ReadOnly Kind As Char
        Private Shared clip As List(Of Object())

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, Optional r2 As Integer = 0, Optional c2 As Integer = 0, Optional kind As Char = "c"c)
            If r2 = 0 Then r2 = r1
            If c2 = 0 Then c2 = c1
            Me.Sheet = sheet : Me.Kind = kind
            Me.R1 = Math.Min(r1, r2) : Me.R2 = Math.Max(r1, r2) : Me.C1 = Math.Min(c1, c2) : Me.C2 = Math.Max(c1, c2)
        End Sub

        ''' <summary>Cells(row, column) is one cell of the range; Columns(n) with one index is its n-th column.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If ColumnIndex Is Nothing Then Return New Range(Sheet, R1, C1 + CInt(RowIndex) - 1, R2, C1 + CInt(RowIndex) - 1, "k"c)
                Return New Range(Sheet, R1 + CInt(RowIndex) - 1, C1 + CInt(ColumnIndex) - 1)
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value2 = value
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(Kind = "r"c, R2 - R1 + 1, If(Kind = "k"c, C2 - C1 + 1, (R2 - R1 + 1) * (C2 - C1 + 1)))
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, "k"c)
            End Get
        End Property

        ''' <summary>
        ''' Reading gives the first cell; writing fills every cell. Text is read as Excel reads
        ''' typed input (numbers become numbers) and a text starting with "=" is a formula whose
        ''' relative references follow each cell, as when Excel fills a range.
        ''' </summary>
        Public Property Value2 As Object
            Get
                Return Sheet.ValueAt(R1, C1)
            End Get
            Set(value As Object)
                If TypeOf value Is Range Then value = DirectCast(value, Range).Value2
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        Dim s As String = TryCast(value, String)
                        Sheet.SetCell(r, c, If(s Is Nothing, value, If(s.StartsWith("="), Shift(s, r - R1, c - C1), General(s))))
                    Next
                Next
            End Set
        End Property

        Public Property Value As Object
            Get
                Return Value2
            End Get
            Set(value As Object)
                Value2 = value
            End Set
        End Property

        Public Property Formula As Object
            Get
                Return Sheet.GetCell(R1, C1)
            End Get
            Set(value As Object)
                Value2 = value
            End Set
        End Property

        ''' <summary>From below the data, the last filled visible cell of the column (row 1 when none).</summary>
        Public Function [End](Direction As XlDirection) As Range
            Dim rows As List(Of Integer) = Sheet.Data.Keys.Where(Function(k) k Mod 100000 = C1 AndAlso k \ 100000 < R1).Select(Function(k) CInt(k \ 100000)).Where(Function(r) Not Sheet.Hidden.Contains(r)).ToList()
            Return New Range(Sheet, If(rows.Count > 0, rows.Max(), 1), C1)
        End Function

        ''' <summary>
        ''' Splits the text of the range's first column at the chosen delimiters and writes the
        ''' pieces across from Destination. FieldInfo pairs (field, 2) keep that field as text;
        ''' the others become numbers where they read as numbers.
        ''' </summary>
        Public Sub TextToColumns(Optional Destination As Object = Nothing, Optional DataType As Object = XlTextParsingType.xlDelimited,
                                 Optional TextQualifier As Object = XlTextQualifier.xlTextQualifierDoubleQuote, Optional ConsecutiveDelimiter As Object = False,
                                 Optional Tab As Object = False, Optional Semicolon As Object = False, Optional Comma As Object = False, Optional Space As Object = False,
                                 Optional Other As Object = False, Optional OtherChar As Object = Nothing, Optional FieldInfo As Object = Nothing, Optional TrailingMinusNumbers As Object = Nothing)
            Dim dest As Range = If(Destination Is Nothing, Me, DirectCast(Destination, Range))
            Dim delims As String = If(CBool(Tab), vbTab, "") & If(CBool(Semicolon), ";", "") & If(CBool(Comma), ",", "") & If(CBool(Space), " ", "") & If(CBool(Other), CStr(OtherChar), "")
            Dim asText As New HashSet(Of Integer)
            Dim fi As Array = TryCast(FieldInfo, Array)
            If fi IsNot Nothing Then
                For i As Integer = 0 To fi.GetLength(0) - 1
                    If CInt(fi.GetValue(i, 1)) = 2 Then asText.Add(CInt(fi.GetValue(i, 0)))
                Next
            End If
            Dim rows As List(Of Integer) = Sheet.Data.Keys.Where(Function(k) k Mod 100000 = C1 AndAlso k \ 100000 >= R1 AndAlso k \ 100000 <= R2).Select(Function(k) CInt(k \ 100000)).ToList()
            For Each r As Integer In rows
                Dim parts As List(Of String) = SplitText(CStr(Sheet.GetCell(r, C1)), delims, CInt(TextQualifier) = XlTextQualifier.xlTextQualifierDoubleQuote, CBool(ConsecutiveDelimiter))
                For k As Integer = 0 To parts.Count - 1
                    dest.Sheet.SetCell(dest.R1 + r - R1, dest.C1 + k, If(asText.Contains(k + 1), parts(k), General(parts(k))))
                Next
            Next
        End Sub

        ''' <summary>Hides the rows under the first one whose value in column Field differs from Criteria1 ("=value").</summary>
        Public Sub AutoFilter(Optional Field As Object = 1, Optional Criteria1 As Object = Nothing, Optional [Operator] As Object = Nothing)
            Dim want As String = CStr(Criteria1).TrimStart("="c)
            For r As Integer = R1 + 1 To R2
                If Not String.Equals(CStr(Sheet.ValueAt(r, C1 + CInt(Field) - 1)), want, StringComparison.OrdinalIgnoreCase) Then Sheet.Hidden.Add(r)
            Next
        End Sub

        ''' <summary>Removes the visible cells of the range and moves the cells below up, or those to the right left.</summary>
        Public Sub Delete(Optional Shift As Object = XlDeleteShiftDirection.xlShiftUp)
            Dim gone As New HashSet(Of Integer)(Enumerable.Range(R1, R2 - R1 + 1).Where(Function(r) Not Sheet.Hidden.Contains(r)))
            Dim toLeft As Boolean = CInt(Shift) = XlDeleteShiftDirection.xlShiftToLeft
            Dim moved = Sheet.Data.Where(Function(kv) If(toLeft, gone.Contains(CInt(kv.Key \ 100000)) AndAlso kv.Key Mod 100000 >= C1,
                                                         kv.Key Mod 100000 >= C1 AndAlso kv.Key Mod 100000 <= C2 AndAlso kv.Key \ 100000 >= R1)).ToList()
            For Each kv In moved
                Sheet.Data.Remove(kv.Key)
            Next
            For Each kv In moved
                Dim r As Integer = CInt(kv.Key \ 100000), c As Integer = CInt(kv.Key Mod 100000)
                If toLeft AndAlso c > C2 Then Sheet.SetCell(r, c - (C2 - C1 + 1), kv.Value)
                If Not toLeft AndAlso Not gone.Contains(r) Then Sheet.SetCell(r - gone.Where(Function(g) g < r).Count(), c, kv.Value)
            Next
        End Sub

        ''' <summary>Copy and PasteSpecial already leave out the rows a filter hides, so the range itself is the visible cells.</summary>
        Public Function SpecialCells(Type As XlCellType) As Range
            Return Me
        End Function

        ''' <summary>Takes the values of the visible rows; with a Destination they are pasted there at once.</summary>
        Public Sub Copy(Optional Destination As Object = Nothing)
            clip = New List(Of Object())
            For r As Integer = R1 To R2
                If Sheet.Hidden.Contains(r) Then Continue For
                Dim line(C2 - C1) As Object
                For c As Integer = C1 To C2
                    line(c - C1) = Sheet.ValueAt(r, c)
                Next
                clip.Add(line)
            Next
            If Destination IsNot Nothing Then DirectCast(Destination, Range).PasteSpecial()
        End Sub

        ''' <summary>Writes the copied values from the range's first cell on.</summary>
        Public Sub PasteSpecial(Optional Paste As Object = XlPasteType.xlPasteValues, Optional Operation As Object = Nothing, Optional SkipBlanks As Object = False, Optional Transpose As Object = False)
            For i As Integer = 0 To clip.Count - 1
                For j As Integer = 0 To clip(i).Length - 1
                    Sheet.SetCell(R1 + i, C1 + j, clip(i)(j))
                Next
            Next
        End Sub

        Public Sub AutoFit()
        End Sub

        Public ReadOnly Property Interior As New Decor
        Public ReadOnly Property Font As New Decor

        Public Function Borders(Optional Index As Object = Nothing) As Decor
            Return New Decor
        End Function

        ''' <summary>Excel's reading of typed text: a number becomes a Double, anything else stays text.</summary>
        Friend Shared Function General(s As String) As Object
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
            Return s
        End Function

        ''' <summary>Splits at any of delims; with quote a "..." piece may hold delimiters; merge drops empty pieces.</summary>
        Friend Shared Function SplitText(s As String, delims As String, quote As Boolean, merge As Boolean) As List(Of String)
            Dim parts As New List(Of String)
            Dim cur As New StringBuilder
            Dim inQuote As Boolean = False
            For Each ch As Char In s
                If quote AndAlso ch = """"c Then
                    inQuote = Not inQuote
                ElseIf Not inQuote AndAlso delims.IndexOf(ch) >= 0 Then
                    parts.Add(cur.ToString()) : cur.Clear()
                Else
                    cur.Append(ch)
                End If
            Next
            parts.Add(cur.ToString())
            If merge Then parts.RemoveAll(Function(p) p = "")
            Return parts
        End Function

        ''' <summary>Moves the relative references of a formula by rows and columns: "=(A11-$B$8)" one row down is "=(A12-$B$8)".</summary>
        Friend Shared Function Shift(f As String, dr As Integer, dc As Integer) As String
            Return Regex.Replace(f, "(?<![A-Za-z0-9_.])(\$?)([A-Za-z]{1,3})(\$?)([0-9]+)(?![A-Za-z0-9_(!])",
                Function(m)
                    Dim r, c As Integer
                    XlsxFile.Parse(m.Groups(2).Value & m.Groups(4).Value, r, c)
                    Return m.Groups(1).Value & ColName(If(m.Groups(1).Value = "", c + dc, c)) & m.Groups(3).Value & If(m.Groups(3).Value = "", r + dr, r)
                End Function)
        End Function
    End Class

    Public Class ChartObjects
        Public Function Add(Left As Double, Top As Double, Width As Double, Height As Double) As ChartObject
            Return New ChartObject
        End Function
    End Class

    Public Class ChartObject
        Public ReadOnly Property Chart As New Chart
    End Class

    Public Class Chart
        Inherits Decor
        Public ReadOnly Property SeriesCollection As New SeriesCollection
    End Class

    Public Class SeriesCollection
        Public Function NewSeries() As Series
            Return New Series
        End Function
    End Class

    Public Class Series
        Inherits Decor

        Public Sub Delete()
        End Sub
    End Class

    ''' <summary>
    ''' Chart, series, axis, title, font, border and page-setup settings: accepted and kept, used
    ''' by nothing. Its parts (ChartTitle, Axes, Format.Line.ForeColor, ...) are the object itself.
    ''' </summary>
    Public Class Decor
        Public Property ChartType As Object
        Public Property Name As Object
        Public Property Values As Object
        Public Property XValues As Object
        Public Property HasTitle As Object
        Public Property HasLegend As Object
        Public Property Text As Object
        Public Property Caption As Object
        Public Property Size As Object
        Public Property Bold As Object
        Public Property Color As Object
        Public Property RGB As Object
        Public Property LineStyle As Object
        Public Property MinimumScale As Object
        Public Property MinimumScaleIsAuto As Object
        Public Property MaximumScaleIsAuto As Object
        Public Property Zoom As Object
        Public Property FitToPagesTall As Object
        Public Property FitToPagesWide As Object
        Public Property Orientation As Object
        Public Property PaperSize As Object

        Public Function Axes(Optional Type As Object = Nothing, Optional AxisGroup As Object = Nothing) As Decor
            Return Me
        End Function
        Public Function ChartTitle() As Decor
            Return Me
        End Function
        Public Function AxisTitle() As Decor
            Return Me
        End Function
        Public Function Font() As Decor
            Return Me
        End Function
        Public Function Format() As Decor
            Return Me
        End Function
        Public Function Line() As Decor
            Return Me
        End Function
        Public Function ForeColor() As Decor
            Return Me
        End Function
        Public Function Trendlines() As Decor
            Return Me
        End Function

        Public Sub Add(Optional Type As Object = Nothing, Optional Order As Object = Nothing, Optional Period As Object = Nothing, Optional Forward As Object = Nothing, Optional Backward As Object = Nothing,
                       Optional Intercept As Object = Nothing, Optional DisplayEquation As Object = Nothing, Optional DisplayRSquared As Object = Nothing, Optional Name As Object = Nothing)
        End Sub
    End Class
End Namespace
