' Stands in for SpreadsheetLight's SLDocument: one workbook in memory, saved as .xlsx through DocumentFormat.OpenXml.
Imports StubXlsx

Namespace SpreadsheetLight
    ''' <summary>
    ''' A new document holds one empty sheet, "Sheet1". SetCellValue writes into the current sheet;
    ''' a text starting with "=" is kept as a formula.
    ''' </summary>
    Public Class SLDocument
        Implements IDisposable

        Private ReadOnly names As New List(Of String) From {"Sheet1"}
        Private ReadOnly sheets As New List(Of Dictionary(Of Long, Object)) From {New Dictionary(Of Long, Object)}
        Private current As Integer = 0

        Public Function GetCurrentWorksheetName() As String
            Return names(current)
        End Function

        ''' <summary>False when no sheet has the old name.</summary>
        Public Function RenameWorksheet(CurrentWorksheetName As String, NewWorksheetName As String) As Boolean
            Dim i As Integer = names.FindIndex(Function(n) String.Equals(n, CurrentWorksheetName, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Return False
            names(i) = NewWorksheetName
            Return True
        End Function

        Public Sub SetCellValue(CellReference As String, Data As String)
            Put(CellReference, Data)
        End Sub

        Public Sub SetCellValue(CellReference As String, Data As Integer)
            Put(CellReference, Data)
        End Sub

        Public Sub SetCellValue(CellReference As String, Data As Double)
            Put(CellReference, Data)
        End Sub

        Private Sub Put(ref As String, v As Object)
            Dim r, c As Integer
            XlsxFile.Parse(ref, r, c)
            If v Is Nothing Then sheets(current).Remove(XlsxFile.Key(r, c)) Else sheets(current)(XlsxFile.Key(r, c)) = v
        End Sub

        Public Sub SaveAs(FileName As String)
            XlsxFile.Save(FileName, names, sheets)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
