' Turns a delimited CSV log into an Excel workbook with calculated columns and charts, using Excel
' through COM interop. Post_cal copies the CSV to a .txt sibling and opens that copy in a new
' Excel instance. It splits column A on tab and pipe, and writes offset-and-scale formulas from
' row 11 down to the last data row. It then adds a Chart sheet whose five scatter charts read
' those formula columns, saves the result as _calc.xlsx, quits Excel and offers to open the file.
' The is_force_lc flag decides whether column H is labelled and charted as a load cell in kN or a
' pressure sensor in bar.
Imports System.IO
Imports GeomilMemo
Imports SpreadsheetLight
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Reflection

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Input may name the CSV with or without its extension. Both the Excel work and the final
    ''' prompt derive their paths from it.
    ''' </summary>
    Friend Shared Sub Post_cal(ByVal Input As String)
        Dim f1 = Path.GetFullPath(Input)

        ' The test looks for ".csv" anywhere in the lower-cased path and appends the extension
        ' only when it is absent, so "C:\data\run1" becomes "C:\data\run1.csv".
        If f1.ToLower.Contains(".csv") = False Then f1 = f1 & ".csv"
        ' Text comparison makes the replacement case-insensitive and covers every occurrence, so
        ' "run1.CSV" becomes "run1.txt". Excel then works on this copy while the original CSV is
        ' left as it was.
        Dim txt_f1 = Microsoft.VisualBasic.Strings.Replace(f1, ".csv", ".txt", Compare:=CompareMethod.Text)
        If (File.Exists(txt_f1) = False) Then
            ' The empty file is disposed at once so no open handle is held on the path the copy
            ' writes to next.
            Dim myFile As FileStream = File.Create(txt_f1)
            myFile.Dispose()

        End If
        ' The copy goes through the shell file operation. Only error dialogs are shown, and a user
        ' cancel is ignored rather than raised as an exception.
        My.Computer.FileSystem.CopyFile(
                    f1,
                    txt_f1,
                    FileIO.UIOption.OnlyErrorDialogs,
                    FileIO.UICancelOption.DoNothing)
        ' This starts a separate Excel process. The Finally block below quits it whether or not
        ' the workbook steps succeed.
        Dim xlApp = New Microsoft.Office.Interop.Excel.Application
        Dim xlWorkBook As Workbook
        Dim last_row As Long = 0
        Dim dres As DialogResult
        Try
        xlWorkBook = xlApp.Workbooks.Open(txt_f1)
        ' FieldInfo pairs each column number with an XlColumnDataType. Both pairs use 2
        ' (xlTextFormat), so columns 1 and 2 are imported as text rather than converted.
        Dim cell_array(0 To 1, 0 To 1) As Integer
        cell_array(0, 0) = 1
        cell_array(0, 1) = 2
        cell_array(1, 0) = 2
        cell_array(1, 1) = 2
        With xlWorkBook
            ' The first sheet holds the imported rows. Rows 1 to 9 carry the header block whose
            ' column B cells the formulas below use as offsets and scales.
            Dim raw_sheet As Excel.Worksheet = CType(.Worksheets(1), Excel.Worksheet)
            With raw_sheet
                .Name = "Raw"
                Dim vm_bar_fac As Double
                Dim kn_fac As Double
                'Define textwizard settings:
                .Columns(1).TextToColumns(Destination:=.Cells(1, 1),
                                   DataType:=XlTextParsingType.xlDelimited,
                                   TextQualifier:=XlTextQualifier.xlTextQualifierDoubleQuote,
                                   ConsecutiveDelimiter:=False,
                                   TAB:=True,
                                   Semicolon:=False,
                                   Comma:=False,
                                   Space:=False,
                                   Other:=True,
                                   OtherChar:="|",
                                   FieldInfo:=cell_array,
                                   TrailingMinusNumbers:=False)

                ' Searching up from the sheet's bottom row to the last filled cell in column A
                ' gives the last data row. An empty column A after row 1 gives 1.
                last_row = .Range("A" & CType(.Rows.Count, String)).End(XlDirection.xlUp).Row
                ' B1 to B9 are printed to the console, which is the same header block referenced
                ' as $B$2 to $B$9 below.
                For a = 1 To 9 Step 1
                    Console.WriteLine(.Range("b" & a.ToString).Value2)
                Next


                ' Both factors are fixed at 1 and only written to D1 and E1. None of the formulas
                ' here refers to those cells.
                vm_bar_fac = 1
                kn_fac = 1
                .Range("D1").Value2 = vm_bar_fac
                .Range("E1").Value2 = kn_fac


                ' Writing D1 and E1 leaves column A unchanged, so this recomputation returns the
                ' same row as before.
                last_row = .Range("A" & CType(.Rows.Count, String)).End(XlDirection.xlUp).Row

                ' The H10 header matches the branch used later for the chart titles and series
                ' names, so both should change together.
                If is_force_lc = True Then
                    .Range("h10").Value2 = "lc_kn"
                Else
                    .Range("h10").Value2 = "lc_bar"

                End If





                ' Each block formula is entered once and its relative row shifts down the range,
                ' so row 12 gets =(A12-$B$8)*$B$9. For example, A11=105, B8=5 and B9=0.5 give
                ' H11=50.
                .Range("h11:h" & last_row.ToString).Formula = "=(A11-$B$8)*$B$9"
                .Range("i10").Value2 = "qc_kN"
                ' Columns I, J and K follow the same pattern of subtracting a zero from B and
                ' multiplying by a scale from B, reading columns B, C and D respectively.
                .Range("i11:i" & last_row.ToString).Formula = "=(b11-$B$2)*$B$3"
                .Range("j10").Value2 = "fs_kN"
                .Range("j11:j" & last_row.ToString).Formula = "=(c11-$B$4)*$B$5"
                .Range("k10").Value2 = "u2_bar"
                .Range("k11:k" & last_row.ToString).Formula = "=(D11-$B$6)*$B$7"
                .Range("g10").Value2 = "Incl combined[degree]"
                ' Column G is the vector magnitude of E and F, so E=3 and F=4 give 5.
                .Range("g11:g" & last_row.ToString).Formula = "=SQRT(E11^2+F11^2)"

            End With
            '***********************************************************************
            'Make a sheet for the report
            .Worksheets.Add(, .Worksheets(1))
            ' The new sheet was inserted after Raw, so it is index 2 here.
            With CType(.Worksheets(2), Excel.Worksheet)
                .Name = "Chart"


                Dim chartsheet = CType(.ChartObjects(), Excel.ChartObjects)
                ' The arguments are left, top, width and height in points. They lay out a
                ' two-by-two grid of 400x200 charts, with Co4 centred in a third row at top 410.
                Dim mychart = chartsheet.Add(0, 10, 400, 200)
                Dim mychart2 = chartsheet.Add(400, 10, 400, 200)
                Dim mychart3 = chartsheet.Add(400, 210, 400, 200)
                Dim mychart4 = chartsheet.Add(0, 210, 400, 200)
                Dim Co4 As Excel.Chart = chartsheet.Add(200, 410, 400, 200).Chart
                Dim Co As Excel.Chart = mychart2.Chart
                Dim Cob As Excel.Chart = mychart.Chart
                Dim Co3 As Excel.Chart = mychart3.Chart
                Dim Co_b As Excel.Chart = mychart4.Chart
                Cob.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
                Co4.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
                Co.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
                Co3.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
                Co_b.ChartType = Excel.XlChartType.xlXYScatterSmoothNoMarkers
                ' Cob, Co and Co_b each get two series up front. The branch below deletes the one
                ' that does not fit the sensor type.
                Dim series_col = CType(Cob.SeriesCollection(), Excel.SeriesCollection)
                Dim newseries = series_col.NewSeries
                Dim newseries2 = series_col.NewSeries

                Dim series_col2 = CType(Co.SeriesCollection(), Excel.SeriesCollection)
                Dim newseries3 = series_col2.NewSeries
                Dim newseries3b = series_col2.NewSeries

                Dim newseries4 = CType(Co3.SeriesCollection(), Excel.SeriesCollection).NewSeries
                Dim newseries4b = CType(Co4.SeriesCollection(), Excel.SeriesCollection).NewSeries
                Dim series_col_b = CType(Co_b.SeriesCollection(), Excel.SeriesCollection)
                Dim newseries_b = series_col_b.NewSeries
                Dim newseries_bb = series_col_b.NewSeries

                With newseries
                    .Name = "qc"
                    ' The range is written bottom-to-top, but Excel normalises it to rows 11 to
                    ' last_row. No XValues are set, so the x axis is the point index, which the
                    ' captions call time in 100 ms steps.
                    .Values = raw_sheet.Range("i" & last_row.ToString & ":i11")
                    .Format.Line.ForeColor.RGB = RGB(0, 0, 255)
                End With


                ' With a load cell, column H is overlaid on the qc and fs charts and Co_b's spare
                ' series is removed. Otherwise those overlays are removed and H is drawn beside u2
                ' on Co_b as the pressure sensor.
                If is_force_lc = True Then
                    With newseries4b
                        .Name = "LC kN"
                    End With
                    With newseries2
                        .Name = "Load cell"
                        .Values = raw_sheet.Range("h" & last_row.ToString & ":h11")
                        .Format.Line.ForeColor.RGB = RGB(255, 128, 0)
                    End With

                    With newseries3b
                        .Name = "Load cell"
                        .Values = raw_sheet.Range("h" & last_row.ToString & ":h11")
                        .Format.Line.ForeColor.RGB = RGB(255, 128, 0)
                    End With
                    newseries_bb.Delete()

                Else
                    With newseries4b
                        .Name = "LC bar"
                    End With
                    newseries2.Delete()
                    newseries3b.Delete()

                    With newseries_bb
                        .Name = "Pressure sensor"
                        .Values = raw_sheet.Range("h" & last_row.ToString & ":h11")
                        .Format.Line.ForeColor.RGB = RGB(255, 128, 0)
                    End With


                End If
                ' Co4 plots column H in both cases; only its name and chart title differ.
                newseries4b.Values = raw_sheet.Range("h" & last_row.ToString & ":h11")
                newseries4b.Format.Line.ForeColor.RGB = RGB(255, 128, 0)


                With newseries3
                    .Name = "fs"
                    .Values = raw_sheet.Range("j" & last_row.ToString & ":j11")
                    .Format.Line.ForeColor.RGB = RGB(255, 0, 0)
                End With


                With newseries4
                    .Name = "Inclination [degree]"
                    .Values = raw_sheet.Range("g" & last_row.ToString & ":g11")
                    .Format.Line.ForeColor.RGB = RGB(153, 0, 153)
                End With

                With newseries_b
                    .Name = "u2 [bar]"
                    .Values = raw_sheet.Range("k" & last_row.ToString & ":k11")
                    .Format.Line.ForeColor.RGB = RGB(0, 255, 0)
                End With

                ' All five charts get auto-scaled axes and the same time caption. Legends are
                ' turned on only for Cob, Co and Co_b, the charts that can hold two series.
                With Cob
                    .HasTitle = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "cone tip qc [kN]"
                    .ChartTitle.Font.Size = 12


                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = True
                End With

                With Co
                    .HasTitle = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "cone sleeve fs [kN]"
                    .ChartTitle.Font.Size = 12


                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"

                    .HasLegend = True
                End With

                With Co4
                    .HasTitle = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasTitle = True
                    ' The title and the value-axis caption follow the same flag as the H10 header.
                    If is_force_lc = True Then
                        .ChartTitle.Text = "Load cell [kN]"
                    Else
                        .ChartTitle.Text = "Pressure sensor load cell [bar]"
                    End If


                    .ChartTitle.Font.Size = 12


                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    If is_force_lc = True Then
                        .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[kN]"
                    Else
                        .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[bar]"
                    End If

                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"
                    .HasLegend = False
                End With

                With Co3
                    .HasTitle = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "Inclination [degree]"
                    .ChartTitle.Font.Size = 12


                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[degree]"
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"

                    .HasLegend = False
                End With

                With Co_b
                    .HasTitle = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).HasTitle = True
                    .ChartTitle.Text = "Pore pressure [bar]"
                    .ChartTitle.Font.Size = 12


                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MinimumScaleIsAuto = True
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).MaximumScaleIsAuto = True
                    .Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Caption = "[bar]"
                    .Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary).AxisTitle.Caption = "Time[x100ms]"

                    .HasLegend = True
                End With


                ' Zoom must be False for the FitToPages settings to apply. This prints the chart
                ' sheet on one landscape A4 page.
                With .PageSetup
                    .Zoom = False
                    .FitToPagesTall = 1
                    .FitToPagesWide = 1
                    .Orientation = Excel.XlPageOrientation.xlLandscape
                    .PaperSize = Excel.XlPaperSize.xlPaperA4
                End With
                ' The value of Raw!B1 is copied to N40, with the current long date written just
                ' above it in N39.
                .Cells(40, 14) = raw_sheet.Cells(1, 2)
                .Cells(39, 14) = Date.Now.ToLongDateString


            End With


            ' Format 51 is xlOpenXMLWorkbook. The case-sensitive replace matches because txt_f1
            ' was built with a lower-case ".txt", so C:\data\run1.txt is saved as
            ' C:\data\run1_calc.xlsx.
            .SaveAs(txt_f1.Replace(".txt", "_calc.xlsx"), 51)
            ' Closing with True saves again to the .xlsx path just written.
            .Close(True)

        End With

        Finally
        'Excel Clean up
        xlApp.DisplayAlerts = False
        ' With alerts off, Quit raises no save prompts.
        xlApp.Quit()
        ' Quit closes this Excel instance and discards any workbook left open by an error above.
        xlApp = Nothing
        End Try


        ' The Try above has no Catch, so an Excel failure propagates after cleanup and this prompt
        ' is reached only on success.
        dres = MessageBox.Show("Data is ready, do you want to open it?", "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

        Try
            Console.WriteLine(Input)
            Dim xl_exe = ""
            ' The path is rebuilt from the original Input, not the full path, so a relative Input
            ' is checked against the current directory. "run1" and "run1.CSV" both map to
            ' "run1_calc.xlsx", matching the saved name.
            If Input.ToLower.Contains(".csv") = True Then
                xl_exe = Microsoft.VisualBasic.Strings.Replace(Input, ".csv", "_calc.xlsx", Compare:=CompareMethod.Text)
            Else
                xl_exe = Input & "_calc.xlsx"
            End If
            Console.WriteLine(xl_exe)
            If dres = DialogResult.Yes Then
                If File.Exists(xl_exe) Then
                    ' The .xlsx path is started through the shell, so whichever program is
                    ' registered for .xlsx opens it.
                    System.Diagnostics.Process.Start(xl_exe, "EXCEL.EXE")
                Else
                    MessageBox.Show("File does Not exist")
                End If


            End If
        Catch ex As Exception
            ' The handler only guards the path building and the open step. Excel conversion errors
            ' escape earlier.
            Console.WriteLine("Excel error2:")
            MessageBox.Show(ex.Message)


        End Try

    End Sub

End Class
