' Stands in for the .xlsx writing of SpreadsheetLight and Excel: both stand-ins hand their cells to DocumentFormat.OpenXml here.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace StubXlsx
    ''' <summary>
    ''' Cells are kept per sheet in a dictionary keyed row * 100000 + column; a String that starts
    ''' with "=" is a formula, other Strings are text and everything else is a number.
    ''' </summary>
    Friend Module XlsxFile
        Friend Function Key(row As Integer, col As Integer) As Long
            Return row * 100000L + col
        End Function

        Friend Function ColName(col As Integer) As String
            Dim s As String = ""
            While col > 0
                s = Chr(65 + (col - 1) Mod 26) & s
                col = (col - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>"B12" or "$B$12" gives row 12, column 2.</summary>
        Friend Sub Parse(ref As String, ByRef row As Integer, ByRef col As Integer)
            Dim m As Match = Regex.Match(ref.Trim(), "^\$?([A-Za-z]{1,3})\$?([0-9]+)$")
            If Not m.Success Then Throw New ArgumentException("Not a cell reference: " & ref)
            col = 0
            For Each ch As Char In m.Groups(1).Value.ToUpperInvariant()
                col = col * 26 + Asc(ch) - 64
            Next
            row = CInt(m.Groups(2).Value)
        End Sub

        Friend Sub Save(path As String, names As IList(Of String), sheets As IList(Of Dictionary(Of Long, Object)))
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
                Dim wbp As WorkbookPart = doc.AddWorkbookPart()
                wbp.Workbook = New Workbook(New Sheets())
                For i As Integer = 0 To names.Count - 1
                    Dim data As New SheetData()
                    Dim row As Row = Nothing
                    For Each k As Long In sheets(i).Keys.OrderBy(Function(x) x)
                        Dim r As UInteger = CUInt(k \ 100000)
                        If row Is Nothing OrElse row.RowIndex.Value <> r Then
                            row = New Row() With {.RowIndex = r}
                            data.Append(row)
                        End If
                        row.Append(MakeCell(ColName(CInt(k Mod 100000)) & r, sheets(i)(k)))
                    Next
                    Dim wsp As WorksheetPart = wbp.AddNewPart(Of WorksheetPart)()
                    wsp.Worksheet = New Worksheet(data)
                    wbp.Workbook.Sheets.Append(New Sheet() With {.Name = names(i), .SheetId = CUInt(i + 1), .Id = wbp.GetIdOfPart(wsp)})
                Next
                ' Formulas are written without results; Excel calculates them when it opens the file.
                wbp.Workbook.Append(New CalculationProperties() With {.FullCalculationOnLoad = True})
            End Using
        End Sub

        Private Function MakeCell(ref As String, v As Object) As Cell
            Dim cell As New Cell() With {.CellReference = ref}
            Dim s As String = TryCast(v, String)
            If s Is Nothing Then
                cell.CellValue = New CellValue(Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture))
            ElseIf s.StartsWith("=") Then
                cell.CellFormula = New CellFormula(s.Substring(1))
            Else
                cell.DataType = CellValues.InlineString
                cell.InlineString = New InlineString(New Text(s) With {.Space = SpaceProcessingModeValues.Preserve})
            End If
            Return cell
        End Function
    End Module
End Namespace
