Imports GeomilMemo
Imports System.IO

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Post_cal turns a measurement file into "&lt;name&gt;_calc.xlsx" beside it. It works on a
    ''' .txt copy, splits the lines on the "Raw" sheet, adds calibrated formula columns, builds five
    ''' charts on a "Chart" sheet and saves. After that it asks whether to open the result. The
    ''' extension check here is case-insensitive, so "run1" becomes "run1.csv" while "run1.CSV" is
    ''' kept as given.
    ''' </summary>
    Friend Shared Sub Post_cal(Input As String)
        Dim fin As String = System.IO.Path.GetFullPath(Input)
        If (Not fin.ToLower.Contains(".csv")) Then fin &= ".csv"

        ' The workbook is opened from a .txt copy that sits beside the source, so the source .csv
        ' itself is never opened or written by Excel; the saved name later comes from this .txt
        ' path.
        Dim ftemp As String = System.Text.RegularExpressions.Regex.Replace(fin, "\.csv", ".txt", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        ' An empty .txt is created first when none exists, and the .csv content is then copied
        ' onto that path.
        If (Not System.IO.File.Exists(ftemp)) Then
            System.IO.File.Create(ftemp).Dispose()
        End If
        My.Computer.FileSystem.CopyFile(fin, ftemp, True)

        Dim exapp As New Microsoft.Office.Interop.Excel.Application
        Try
        Dim exbook As Microsoft.Office.Interop.Excel.Workbook
        Dim exsheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim chartsheet As Microsoft.Office.Interop.Excel.Worksheet

        Dim last As Long = 0
        ' Once the workbook is open, the file's rows sit in its first worksheet, which is renamed
        ' "Raw" below.
        exbook = exapp.Workbooks.Open(ftemp)

        ' FieldInfo pairs of (field number, column data type); fields 1 and 2 both get type 2,
        ' which Excel's XlColumnDataType defines as text.
        Dim column_pos(,) As Integer = {{1, 2}, {2, 2}}

        With exbook
            exsheet = .Worksheets(1)
            exsheet.Name = "Raw"
            With exsheet
                ' Splits every cell of column A at tab or "|" characters, writing the pieces
                ' across the row from A1 onward. The log's lines start with the field "E" and its
                ' samples with the time; both are removed below, so the header values land in
                ' column B rows 1 to 9 and the samples spread over columns A to F.
                .Columns(1).TextToColumns(.Cells(1, 1), Microsoft.Office.Interop.Excel.XlTextParsingType.xlDelimited, _
                             Microsoft.Office.Interop.Excel.XlTextQualifier.xlTextQualifierDoubleQuote, _
                                          False, True, False, False, False, True, "|", column_pos, False)
                ' Finds the last used row by jumping up from the sheet's bottom row in column A;
                ' every formula and chart range below runs from row 11 to this row.
                last = .Range("A" & .Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
                .Range("A1:A" & last.ToString).Delete(Shift:=Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                .Range("A11:A" & last.ToString).Delete(Shift:=Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                ' Writes the header values in B1:B9 to the console; B2 to B9 are the offsets and
                ' factors that the formulas below read.
                For i = 1 To 9
                    Console.WriteLine(exsheet.Range("b" & i.ToString).Value2)
                Next

                Dim Conv_slope_qc As Double = 1
                Dim Conv_slope_fs As Double = 1

                ' Both slopes are fixed at 1 and stored in D1 and E1; none of the formulas below
                ' refer to these cells.
                .Range("D1").Value2 = Conv_slope_qc
                .Range("E1").Value2 = Conv_slope_fs
                ' Computed again after D1 and E1 are written; those cells are outside column A, so
                ' the row found is the same.
                last = .Range("A" & .Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

                ' is_force_lc picks whether column H is labelled as a force in kN or a pressure in
                ' bar; the formula is the same either way.
                If (is_force_lc) Then
                    .Range("h10").Value2() = "lc_kn"
                Else
                    .Range("h10").Value2() = "lc_bar"
                End If
                ' Each calibrated column is (raw − offset) × factor, filled from row 11 to the
                ' last row. The raw reference is relative and follows the row, while the $B$ cells
                ' stay fixed. Example: A11=120, B8=20, B9=0.5 gives H11=(120−20)×0.5=50.
                .Range("h11:h" & last.ToString).Formula() = "=(A11-$B$8)*$B$9"
                .Range("i10").Value2() = "qc_kN"
                ' Tip reads raw column B with offset B2 and factor B3, sleeve reads C with B4/B5,
                ' and pore pressure reads D with B6/B7.
                .Range("i11:i" & last.ToString).Formula = "=(b11-$B$2)*$B$3"
                .Range("j10").Value2() = "fs_kN"
                .Range("j11:j" & last.ToString).Formula = "=(c11-$B$4)*$B$5"
                .Range("k10").Value2() = "u2_bar"
                .Range("k11:k" & last.ToString).Formula = "=(D11-$B$6)*$B$7"
                .Range("g10").Value2() = "Incl combined[degree]"
                ' Combined inclination is the vector sum of the two tilt columns E and F; for
                ' example E=3 and F=4 give 5 degrees.
                .Range("g11:g" & last.ToString).Formula() = "=SQRT(E11^2+F11^2)"
            End With
            ' The new sheet is inserted right after "Raw", so index 2 refers to it.
            .Worksheets.Add(After:=.Worksheets(1))
            chartsheet = .Worksheets(2)
            chartsheet.Name = "Chart"
            With chartsheet
                Dim charts As Microsoft.Office.Interop.Excel.ChartObjects = .ChartObjects
                ' Arguments are left, top, width and height in points. The first four charts form
                ' a 2×2 grid of 400×200 tiles, and the fifth is centred beneath them at left 200,
                ' top 410.
                Dim chartqc As Microsoft.Office.Interop.Excel.ChartObject = charts.Add(0, 10, 400, 200)
                Dim chartlc As Microsoft.Office.Interop.Excel.ChartObject = charts.Add(400, 10, 400, 200)
                Dim chartpw As Microsoft.Office.Interop.Excel.ChartObject = charts.Add(400, 210, 400, 200)
                Dim chartfs As Microsoft.Office.Interop.Excel.ChartObject = charts.Add(0, 210, 400, 200)
                Dim chartincl As Microsoft.Office.Interop.Excel.ChartObject = charts.Add(200, 410, 400, 200)

                ' Chart variables follow the placement: c3 is top-left, c2 top-right, c5
                ' bottom-left, c4 bottom-right and c1 bottom-centre. The titles set further down
                ' follow the same mapping.
                Dim c1 As Microsoft.Office.Interop.Excel.Chart = chartincl.Chart
                Dim c2 As Microsoft.Office.Interop.Excel.Chart = chartlc.Chart
                Dim c3 As Microsoft.Office.Interop.Excel.Chart = chartqc.Chart
                Dim c4 As Microsoft.Office.Interop.Excel.Chart = chartpw.Chart
                Dim c5 As Microsoft.Office.Interop.Excel.Chart = chartfs.Chart

                c3.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterSmoothNoMarkers
                c1.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterSmoothNoMarkers
                c2.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterSmoothNoMarkers
                c4.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterSmoothNoMarkers
                c5.ChartType = Microsoft.Office.Interop.Excel.XlChartType.xlXYScatterSmoothNoMarkers

                ' Two series are created on the top-left and top-right charts and two on the bottom-left
                ' chart, so a load-cell trace can share a plot with tip, sleeve or pore pressure.
                Dim series1 As Microsoft.Office.Interop.Excel.Series = c3.SeriesCollection.NewSeries()
                Dim series3 As Microsoft.Office.Interop.Excel.Series = c3.SeriesCollection.NewSeries()
                Dim series2 As Microsoft.Office.Interop.Excel.Series = c2.SeriesCollection.NewSeries()
                Dim series4 As Microsoft.Office.Interop.Excel.Series = c2.SeriesCollection.NewSeries()
                Dim series5 As Microsoft.Office.Interop.Excel.Series = c4.SeriesCollection.NewSeries()
                Dim series6 As Microsoft.Office.Interop.Excel.Series = c1.SeriesCollection.NewSeries()
                Dim cells As Microsoft.Office.Interop.Excel.SeriesCollection = c5.SeriesCollection
                Dim series7 As Microsoft.Office.Interop.Excel.Series = cells.NewSeries
                Dim series8 As Microsoft.Office.Interop.Excel.Series = cells.NewSeries


                series1.Name = "qc"
                ' Only Values is set, never XValues, so each sample is plotted against its index
                ' 1, 2, 3…; this is why the category axis is titled in steps of 100 ms. Excel
                ' reorders the reversed address, so rows run from 11 downward.
                series1.Values = exsheet.Range("i" & last.ToString & ":i" & "11")
                series1.Format.Line.ForeColor.RGB = RGB(0, 0, 255)

                ' With a force load cell, column H is overlaid on both the tip and the sleeve
                ' charts. Otherwise it is drawn as "Pressure sensor" on the pore-pressure chart
                ' instead.
                If (is_force_lc) Then
                    series6.Name = "LC kN"
                    series3.Name = "Load cell"
                    series3.Values = exsheet.Range("h" & last.ToString & ":h" & "11")
                    series3.Format.Line.ForeColor.RGB = RGB(255, 128, 0)

                    series4.Name = "Load cell"
                    series4.Values = exsheet.Range("h" & last.ToString & ":h" & "11")
                    series4.Format.Line.ForeColor.RGB = RGB(255, 128, 0)
                    series8.Delete()
                Else
                    series6.Name = "LC bar"
                    series8.Name = "Pressure sensor"
                    series8.Values = exsheet.Range("h" & last.ToString & ":h" & "11")
                    series8.Format.Line.ForeColor.RGB = RGB(255, 128, 0)
                    series3.Delete()
                    series4.Delete()
                End If
                ' Column H always feeds the bottom-centre chart, whatever the load-cell mode.
                series6.Values = exsheet.Range("h" & last.ToString & ":h" & "11")
                series6.Format.Line.ForeColor.RGB = RGB(255, 128, 0)

                series2.Name = "fs"
                series2.Values = exsheet.Range("j" & last.ToString & ":j" & "11")
                series2.Format.Line.ForeColor.RGB = RGB(255, 0, 0)

                series5.Name = "Inclination [degree]"
                ' Inclination goes on the bottom-right chart, and u2 on the bottom-left chart
                ' below.
                series5.Values = exsheet.Range("g" & last.ToString & ":g" & "11")
                series5.Format.Line.ForeColor.RGB = RGB(153, 0, 153)

                series7.Name = "u2 [bar]"
                series7.Values = exsheet.Range("k" & last.ToString & ":k" & "11")
                series7.Format.Line.ForeColor.RGB = RGB(0, 255, 0)

                ' Every chart gets the same layout: a title, titled axes with automatic minimum
                ' and maximum on both axes, and a time category axis. AxisTitle can only be set
                ' after HasTitle is True on that axis.
                With c3
                    .HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "cone tip qc [kN]"
                    .ChartTitle.Font.Size = 12
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                      Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                          Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                     Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
               Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = True
                End With

                With c2
                    .HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "cone sleeve fs [kN]"
                    .ChartTitle.Font.Size = 12
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                      Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                          Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                     Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
               Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = True
                End With

                With c1
                    .HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    ' The title and the value-axis unit follow is_force_lc, matching the header
                    ' written to H10. This chart carries a single series, so its legend is turned
                    ' off.
                    If (is_force_lc) Then .ChartTitle.Text = "Load cell [kN]" Else .ChartTitle.Text = "Pressure sensor load cell [bar]"
                    .ChartTitle.Font.Size = 12
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                      Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                          Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                     Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    If (is_force_lc) Then
                        .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
            Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    Else
                        .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[bar]"
                    End If
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
               Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    ' The bottom-centre and bottom-right charts each hold one series and have no
                    ' legend. The three charts that can hold two series keep theirs.
                    .HasLegend = False
                End With

                With c4
                    .HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "Inclination [degree]"
                    .ChartTitle.Font.Size = 12
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                      Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
                          Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
                     Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, _
        Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[degree]"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, _
               Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = False
                End With

                With c5
                    .HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "Pore pressure [bar]"
                    .ChartTitle.Font.Size = 12
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlValue, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "[bar]"
                    .Axes(Microsoft.Office.Interop.Excel.XlAxisType.xlCategory, Microsoft.Office.Interop.Excel.XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = True
                End With
                ' Zoom must be False for FitToPagesTall and FitToPagesWide to take effect. The
                ' whole chart sheet then prints on one landscape A4 page.
                With .PageSetup
                    .Zoom = False
                    .FitToPagesTall = 1
                    .FitToPagesWide = 1
                    .Orientation = Microsoft.Office.Interop.Excel.XlPageOrientation.xlLandscape
                    .PaperSize = Microsoft.Office.Interop.Excel.XlPaperSize.xlPaperA4
                End With

                'Add print
                .Cells(40, 14) = exsheet.Cells(1, 2)
                ' The current date goes in N39, and the line above copies the value of Raw!B1 into
                ' N40 so it appears near the charts.
                .Cells(39, 14) = DateTime.Now.ToLongDateString
            End With
            ' Format 51 is Excel's xlOpenXMLWorkbook, so the file is saved as .xlsx;
            ' "C:\d\run1.txt" becomes "C:\d\run1_calc.xlsx". The .txt copy stays on disk.
            .SaveAs(ftemp.Replace(".txt", "_calc.xlsx"), FileFormat:=51, ReadOnlyRecommended:=False)
            .Close(SaveChanges:=True)
        End With
        Catch
            exapp.DisplayAlerts = False
            exapp.Quit()
            Throw
        End Try

        ' On success Excel is quit after the workbook has been saved and closed; the reference is then
        ' dropped.
        exapp.Quit()
        exapp = Nothing

        ' The question comes after the file has been written, so saving does not depend on the
        ' answer. The answer is only checked inside the block below.
        Dim result = MessageBox.Show("Data is ready, do you want to open it?", "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)


        ' Only the path building and the opening of the result are guarded; an exception from the
        ' Excel work above reaches the caller of Post_cal.
        Try
            Console.WriteLine(Input)
            Dim f As String = ""
            ' The output name is rebuilt from Input as given rather than from the full path, so a
            ' relative Input is resolved against the current directory. Both "run1" and "run1.csv"
            ' lead to "run1_calc.xlsx".
            If (Input.ToLower.Contains(".csv")) Then
                f = System.Text.RegularExpressions.Regex.Replace(Input, "\.csv", "_calc.xlsx", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Else
                f = Input & "_calc.xlsx"
            End If
            Console.WriteLine(f)
            If (result = DialogResult.Yes) Then
                ' The existence check guards against a name that differs from the one saved above,
                ' and reports that case instead of starting a process.
                If File.Exists(f) Then
                    ' The workbook path goes to the shell, which opens it with the program
                    ' registered for .xlsx; the second string is passed as that program's argument
                    ' string.
                    Process.Start(f, "EXCEL.EXE")
                Else
                    MessageBox.Show("File does Not exist")
                End If
            End If

        Catch ex As Exception
            ' Any failure while opening is shown to the user and not rethrown, so Post_cal still
            ' returns normally.
            Console.WriteLine("Excel error2:")
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
