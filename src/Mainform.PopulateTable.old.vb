' Builds one row per device found by a network scan: a two-row TableLayoutPanel on the first tab
' page, with headers in row 0 and the checkbox, ID and value or write-cal controls in row 1.
' Populate_table picks a layout from function_type and registers the new controls in form-level
' lists read by row index: tbl_list, cb_all_new, ld_list, data_all_list and display_all_list. Rows
' must be built in order, since each list is indexed with active_pl - 1 and active_pl only
' advances once a row is done. enable_write_cal swaps the live columns for Geobus ID and Get file;
' two wrappers forward the shared sheave zero buttons.
Imports System.IO
Imports System.IO.Path
Imports System.IO.Ports
Imports System.Management
Imports SpreadsheetLight


Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

#Region " Scan Network  "
    '----------------------------------------------------------------------------
    Private Sub Populate_table(function_type As String, sensor_type As String, sensor_id As String, num As Integer)
        ' Builds one two-row table for a scanned device and registers its controls in the
        ' form-level lists. Every list indexed with active_pl - 1 must already hold exactly one
        ' entry per earlier row, so that the entry added here lands at that index. active_pl is
        ' 1-based and only advances at the end of this method. num sets only the vertical position
        ' and the cone Tag. The table sits at y = (num - 1) * 80 + 221: num = 1 gives 221 and num
        ' = 3 gives 381. With a height of 70 this leaves a 10 px gap between rows.
        tbl_list.Add(New System.Windows.Forms.TableLayoutPanel() With {
                         .Location = New System.Drawing.Point(5, (num - 1) * 80 + 221),
                         .CellBorderStyle = TableLayoutPanelCellBorderStyle.Single,
                         .AutoSize = False
                         })
        ' Each panel gets its list of display labels with it; only engineering mode fills it.
        display_all_list.Add(New List(Of Label))
        ' Width of one value column. It is used for the table width estimates and matches the 95
        ' px column styles added for value columns.
        Dim data_length As Integer = 95
        ' The table just added sits at index active_pl - 1, which requires tbl_list.Count to equal
        ' active_pl at this point.
        tbl_list(active_pl - 1).Visible = True
        ' Layout stays suspended while the branch below adds column styles, row styles and
        ' controls one at a time, so the panel arranges its cells once when layout resumes rather
        ' than after every single Add.
        tbl_list(active_pl - 1).SuspendLayout()
        ' The row goes onto the first tab page, which must exist.
        TabControl1.TabPages(0).Controls.Add(tbl_list(active_pl - 1))
        ' The layout is chosen by exact string comparison with function_type. Cone and tcone share
        ' this branch and differ only in column count, width and how many value columns are built.
        ' A function_type that matches none of the branches leaves the new panel empty and adds
        ' nothing to cb_all_new, ld_list or data_all_list, while active_pl still advances at the
        ' end of the method.
        If function_type = "cone" Or function_type = "tcone" Then

            ' Name combines the sensor ID with " cone", and Tag holds the row position as text
            ' (num = 2 gives "2"). The click handler receives this box as sender, so both values
            ' are available to it.
            cb_all_new.Add(New CheckBox With {
                             .Name = sensor_id & " cone",
                             .Tag = num.ToString()
                             })
            ' cb_all_new.Count - 1 is the box just added. It equals active_pl - 1 only while
            ' cb_all_new has one entry per earlier row.
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            ' The panel is new, so these collections are already empty; clearing them makes the
            ' styles added below start at index 0. Each ColumnStyles.Add applies to the next
            ' column in order, the first to column 0 and the second to column 1, so the order of
            ' the Add calls decides which width a column gets, whatever cell the controls are
            ' placed in.
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            ' Row 0 holds the headers and row 1 the checkbox, the ID and the values; every cell
            ' argument below uses row 0 or row 1.
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                If function_type = "cone" Then
                    ' Eight columns for a cone: 0 Sensor, 1 ID, 2 the get button under "Cal.", and
                    ' 3 to 7 the five values qc, fs, u2, ix and iy. The tcone count of 10 adds
                    ' columns 8 and 9 for the PCB and body temperatures.
                    tbl_list(active_pl - 1).ColumnCount = 8
                    ' Cone: 300 + 35 + 5 * 95 = 810 px. The tcone width below adds two value
                    ' columns: 300 + 35 + 7 * 95 = 1000 px.
                    tbl_list(active_pl - 1).Width = 2 * 150 + 35 + 5 * data_length
                Else
                    tbl_list(active_pl - 1).ColumnCount = 10
                    tbl_list(active_pl - 1).Width = 2 * 150 + 35 + 7 * data_length
                End If
            Else
                ' Write-cal mode shows only four columns (sensor, ID, Geobus ID and the Get file
                ' button), whatever the device type.
                tbl_list(active_pl - 1).ColumnCount = 4
                ' Write-cal mode uses 450 px for its four columns, whose styles below add up to
                ' 110 + 150 + 100 + 75 = 435 px.
                tbl_list(active_pl - 1).Width = 3 * 150
            End If
            tbl_list(active_pl - 1).Height = 70

            ' Header for column 0, above the device checkbox that is placed in row 1 near the end
            ' of the branch. Headers are AutoSize with no anchor, so each sits centred in its cell
            ' at the width of its text.
            Dim clm_1 As New Label With {
                   .Text = "Sensor",
                   .Anchor = AnchorStyles.None,
                   .AutoSize = True,
                   .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                   .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                   }
            ' Header for column 1, above the sensor ID label that is added to ld_list at the end
            ' of the branch.
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
            ' First style, so it sets column 0 to 110 px; the next style sets column 1 to 150 px.
            ' Every device layout starts with this same pair.
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)

            ' Live-data layout: a get button in column 2 and one header plus one value cell per
            ' channel. The Else part replaces all of this with the two write-cal columns.
            If Not enable_write_cal Then
                ' Third style, 70 px, for column 2, which holds the "Cal." header and the get
                ' button beneath it.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The Integer converts to its decimal string, so Name holds the 1-based row
                ' number: the third row gets "3". This is how a click on "get" identifies its row.
                Dim btn_col_3 As New Button With {
                    .Font = New System.Drawing.Font("", 8, FontStyle.Regular),
                    .Text = "get",
                    .Name = active_pl,
                    .Anchor = AnchorStyles.None,
                    .Width = 50
                    }
                ' Download_cal_new receives this button as sender; its Name, the 1-based row
                ' number, is the only row information the button carries.
                AddHandler btn_col_3.Click, AddressOf Download_cal_new
                ' Placed in row 1 of column 2, directly under the "Cal." header that the loop
                ' below creates as i = 0.
                tbl_list(active_pl - 1).Controls.Add(btn_col_3, 2, 1)

                ' Both defaults are overwritten by the branch below; st is the last header index
                ' and ch_st the last value index.
                Dim st As Short = 5
                Dim ch_st As Short = 4
                ' A cone has five value channels and a tcone seven; st is always one more than
                ' ch_st because the header loop also places "Cal." at i = 0 before the channel
                ' headers.
                If function_type = "cone" Then
                    st = 5
                    ch_st = 4
                Else
                    st = 7
                    ch_st = 6
                End If
                ' For a cone, st = 5 gives six headers in columns 2..7: "Cal." above the get
                ' button, then qc, fs, u2, ix and iy. For a tcone, st = 7 adds PCB T and Body T in
                ' columns 8 and 9.
                For i = 0 To st Step 1
                    ' A fresh header label is made on every pass; only its Text and ForeColor
                    ' depend on the channel.
                    Dim cal_label As New Label With {
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                     }
                    ' i selects the header text: 0 is "Cal." and 1 to 7 are channels. The cone
                    ' loop stops at 5, so cases 6 and 7 are only reached when a tcone row is
                    ' built.
                    Select Case i
                        Case 0
                            cal_label.Text = "Cal."
                        Case 1
                            ' The unit in the header is fixed from EngineeringRequired as it
                            ' stands while the row is built: raw when it is False, engineering
                            ' units when it is True. The same flag decides further down whether
                            ' the raw labels or the display labels fill row 1, so the header unit
                            ' and the cells below it always come from the same setting.
                            If Not EngineeringRequired Then
                                cal_label.Text = "qc [Raw]"
                            Else
                                cal_label.Text = "qc [MPa]"
                            End If
                            ' Each channel header has its own colour, qc blue, fs red, u2 green,
                            ' ix purple and iy violet, and the same colours are reused for the
                            ' matching positions in the PL cone and AD box layouts.
                            cal_label.ForeColor = Color.Blue
                        Case 2
                            If Not EngineeringRequired Then
                                cal_label.Text = "fs [Raw]"
                            Else
                                cal_label.Text = "fs [MPa]"
                            End If
                            cal_label.ForeColor = Color.Red
                        Case 3
                            If Not EngineeringRequired Then
                                cal_label.Text = "u2 [Raw]"
                            Else
                                cal_label.Text = "u2 [MPa]"
                            End If
                            cal_label.ForeColor = Color.Green
                        Case 4
                            If Not EngineeringRequired Then
                                cal_label.Text = "ix [Raw]"
                            Else
                                cal_label.Text = "ix [°]"
                            End If
                            cal_label.ForeColor = Color.Purple
                        Case 5
                            If Not EngineeringRequired Then
                                cal_label.Text = "iy [Raw]"
                            Else
                                cal_label.Text = "iy [°]"
                            End If
                            cal_label.ForeColor = Color.Violet
                        ' PCB T has one text in both modes and keeps the default colour; it is the
                        ' only channel header whose text does not depend on EngineeringRequired.
                        Case 6
                            cal_label.Text = "PCB T [°C]"
                        Case 7
                            If Not EngineeringRequired Then
                                cal_label.Text = "Body T [Raw]"
                            Else
                                cal_label.Text = "Body T [°C]"
                            End If
                    End Select
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                    ' Header i lands in column i + 2 of row 0, so i = 1 (qc) goes to column 3 and
                    ' i = 5 (iy) to column 7, the last column of a cone.
                    tbl_list(active_pl - 1).Controls.Add(cal_label, i + 2, 0)
                Next

                ' A raw label list is always added for this row, even in engineering mode where
                ' its labels are never placed. This keeps data_all_list indexed by row.
                data_all_list.Add(New List(Of Label))
                ' ch_st + 1 value labels are created: 5 for a cone, 7 for a tcone. Label i goes
                ' into column i + 3, directly under header i + 1. Index 0 is therefore qc and
                ' index 4 is iy.
                For i = 0 To ch_st Step 1
                    ' Each value label starts as "-" until a reading is written into it. It is 75
                    ' x 24 px with AutoSize off, so the cell keeps its size as the text changes
                    ' length.
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(75, 24)
                    End With
                    ' In engineering mode the raw labels stay off-screen, and the converted values
                    ' in display_all_list take the same cells below.
                    If Not EngineeringRequired Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)
                    End If
                Next

                ' In engineering mode a second set of labels, one per channel, goes into
                ' display_all_list. The raw labels above are still created, so for this row both
                ' lists end up holding ch_st + 1 labels, 5 for a cone and 7 for a tcone.
                If EngineeringRequired Then
                    ' This row's display_all_list entry, added with its panel, is indexed with
                    ' active_pl - 1.
                    For i = 0 To ch_st Step 1
                        display_all_list(active_pl - 1).Add(New Label)
                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New System.Drawing.Size(75, 24)
                        End With
                        ' Display label i goes into column i + 3, the same cell the raw label i
                        ' would have had, so the headers above still line up with the values.
                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)
                    Next
                End If
            Else
                ' Write-cal layout: column 2 shows the Geobus ID from print_list with its header,
                ' and column 3 a Get file button under "Write cal".
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                ' print_list must already hold an entry for this row, because its text is read
                ' here by index.
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }

                ' The Name carries the device type and the Tag carries the row's print_list entry.
                ' The click handler can read both from the sender without looking up the row.
                Dim btn_col_4 As New Button With {
                        .Name = function_type,
                        .Tag = print_list(active_pl - 1),
                        .Text = "Get file",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                ' Third style, 100 px, for the Geobus ID column 2; the 75 px style after it sets
                ' column 3 for the Get file button.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            ' Column 0 of row 1, under the "Sensor" header.
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ' ld_list gets its label only here, at the end of the branch, so every branch must add
            ' exactly one label for ld_list(active_pl - 1) to be the label just added. The
            ' following With block relies on that index.
            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                ' Shows the sensor_id passed in for this device.
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 8, FontStyle.Regular)
            End With
            ' Column 1 of row 1, under the "ID" header.
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            ' Only row 0 gets a style (30 px). Row 1 has no style and is sized automatically
            ' within the 70 px table.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        ElseIf function_type = "PLcone" Then
            ' The PL cone box has a fixed Name and no Tag, unlike the cone box whose Name and Tag
            ' carry the sensor ID and row position. Its CheckStateChanged still goes to
            ' ToCPTestSelect.
            cb_all_new.Add(New CheckBox With {
                        .Name = "PLcone"
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                ' Ten columns: 0 Sensor, 1 ID, 2 get, then 3 to 9 for qc, Plate x, Plate y, ix,
                ' iy, PCB T and Body T.
                tbl_list(active_pl - 1).ColumnCount = 10
                ' Fixed width for the PL cone grid; the column styles below add up to 110 + 150 +
                ' 70 + 8 * 95 = 1090 px.
                tbl_list(active_pl - 1).Width = 1005
            Else
                ' Write-cal mode uses the same four columns and 450 px width as the cone layout.
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150
            End If
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' Sensor and ID take the first two styles, 110 and 150 px, as in every device layout.
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)

            If Not enable_write_cal Then
                ' 70 px style for column 2, which holds the get button and the "Cal." header.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Same get button as in the cone layout: Name is the 1-based row number and the
                ' click goes to Download_cal_new.
                Dim btn_col_3 As New Button With {
                    .Font = New System.Drawing.Font("", 8, FontStyle.Regular),
                    .Text = "get",
                    .Name = active_pl,
                    .Anchor = AnchorStyles.None,
                    .Width = 50
                    }
                AddHandler btn_col_3.Click, AddressOf Download_cal_new
                tbl_list(active_pl - 1).Controls.Add(btn_col_3, 2, 1)

                ' Eight headers in columns 2..9: "Cal." above the get button, then qc, Plate x,
                ' Plate y, ix, iy, PCB T and Body T.
                For i = 0 To 7 Step 1
                    Dim cal_label As New Label With {
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                    ' All eight cases are reached here, because this loop always runs from 0 to 7
                    ' whatever the mode.
                    Select Case i
                        Case 0
                            cal_label.Text = "Cal."
                        Case 1
                            If Not EngineeringRequired Then
                                cal_label.Text = "qc [Raw]"
                            Else
                                cal_label.Text = "qc [MPa]"
                            End If
                            cal_label.ForeColor = Color.Blue
                        Case 2
                            If Not EngineeringRequired Then
                                ' Plate x and Plate y are shown in degrees in engineering mode,
                                ' like the ix and iy tilt columns.
                                cal_label.Text = "Plate x [Raw]"
                            Else
                                cal_label.Text = "Plate x [°]"
                            End If
                            cal_label.ForeColor = Color.Red
                        Case 3
                            If Not EngineeringRequired Then
                                cal_label.Text = "Plate y [Raw]"
                            Else
                                cal_label.Text = "Plate y [°]"
                            End If
                            cal_label.ForeColor = Color.Green
                        Case 4
                            If Not EngineeringRequired Then
                                cal_label.Text = "ix [Raw]"
                            Else
                                cal_label.Text = "ix [°]"
                            End If
                            cal_label.ForeColor = Color.Purple
                        Case 5
                            If Not EngineeringRequired Then
                                cal_label.Text = "iy [Raw]"
                            Else
                                cal_label.Text = "iy [°]"
                            End If
                            cal_label.ForeColor = Color.Violet
                        Case 6
                            cal_label.Text = "PCB T [°C]"
                        Case 7
                            If Not EngineeringRequired Then
                                cal_label.Text = "Body T [Raw]"
                            Else
                                cal_label.Text = "Body T [°C]"
                            End If
                    End Select
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                    ' Header i sits in column i + 2, so Body T (i = 7) ends up in column 9, the
                    ' last of the ten columns.
                    tbl_list(active_pl - 1).Controls.Add(cal_label, i + 2, 0)
                Next

                ' One raw label list for this row, added before the loop fills index active_pl -
                ' 1.
                data_all_list.Add(New List(Of Label))
                ' Seven value labels in columns 3..9, each under header i + 1. Index 0 is qc and
                ' index 6 is Body T.
                For i = 0 To 6 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(75, 24)
                    End With
                    ' Raw labels only go into the table outside engineering mode; in engineering
                    ' mode the display labels below take the same cells.
                    If Not EngineeringRequired Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)
                    End If
                Next

                If EngineeringRequired Then
                    ' Converted values take the same cells as the raw labels, columns 3..9.
                    For i = 0 To 6 Step 1
                        ' display_all_list(active_pl - 1) is the list added together with the
                        ' panel at the top of the method, and it receives seven display labels
                        ' here.
                        display_all_list(active_pl - 1).Add(New Label)
                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New System.Drawing.Size(75, 24)
                        End With
                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)
                    Next
                End If
            Else
                ' Write-cal layout for the PL cone, identical to the cone's: Geobus ID in column 2
                ' and Get file in column 3.
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }

                ' Name is "PLcone" and Tag the row's print_list entry, which Write_cal receives
                ' through the sender.
                Dim btn_col_4 As New Button With {
                        .Name = function_type,
                        .Tag = print_list(active_pl - 1),
                        .Text = "Get file",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 8, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

        ElseIf (function_type = "adbox") Then
            ' The AD box checkbox has a fixed Name and, like the cone boxes, sends
            ' CheckStateChanged to ToCPTestSelect.
            cb_all_new.Add(New CheckBox With {
                        .Name = "adbox"
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            ' Forces the form to 1200 px wide whenever an AD box row is built, regardless of the
            ' other rows.
            Me.Width = 1200

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2
            If Not enable_write_cal Then
                ' Three fixed columns plus one per AD channel: with ADBoxChannelCount = 8 this is
                ' 11 columns, numbered 0 to 10.
                tbl_list(active_pl - 1).ColumnCount = 3 + ADBoxChannelCount '3 cm ID number group name
                ' With ADBoxChannelCount = 8 this is 300 + 30 + 8 * 95 = 1090 px.
                tbl_list(active_pl - 1).Width = 2 * 150 + 30 + ADBoxChannelCount * data_length
            Else
                ' Write-cal mode ignores the channel count and uses the same four columns as the
                ' other device types.
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150
            End If
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)

            If Not enable_write_cal Then
                ' 70 px style for column 2, the get button column.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Same get button as the cone rows, with the 1-based row number as Name and
                ' Download_cal_new on click.
                Dim btn_col_3 As New Button With {
                    .Font = New System.Drawing.Font("", 8, FontStyle.Regular),
                    .Text = "get",
                    .Name = active_pl,
                    .Anchor = AnchorStyles.None,
                    .Width = 50
                    }
                AddHandler btn_col_3.Click, AddressOf Download_cal_new
                tbl_list(active_pl - 1).Controls.Add(btn_col_3, 2, 1)

                ' Runs ADBoxChannelCount + 1 times. i = 0 is the "Cal." header above the get
                ' button, and channel headers follow from column 3. The cases stop at 8, so any
                ' header beyond channel 8 is placed with no text.
                For i = 0 To ADBoxChannelCount Step 1
                    Dim cal_label As New Label With {
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                    ' Headers differ by mode: raw mode labels them Channel 1 to Channel 8, while
                    ' engineering mode uses qc, Plate x, Plate y, ix and iy for channels 1 to 5
                    ' and [Count] for channels 7 and 8. Channel 6 keeps "Channel 6 [raw]" in both
                    ' modes.
                    Select Case i
                        Case 0
                            cal_label.Text = "Cal."
                        Case 1
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 1 [raw]"
                            Else
                                cal_label.Text = "qc [MPa]"
                            End If
                            cal_label.ForeColor = Color.Blue
                        Case 2
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 2 [raw]"
                            Else
                                cal_label.Text = "Plate x [°]"
                            End If
                            cal_label.ForeColor = Color.Red
                        Case 3
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 3 [raw]"
                            Else
                                cal_label.Text = "Plate y [°]"
                            End If
                            cal_label.ForeColor = Color.Green
                        Case 4
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 4 [raw]"
                            Else
                                cal_label.Text = "ix [°]"
                            End If
                            cal_label.ForeColor = Color.Purple
                        Case 5
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 5 [raw]"
                            Else
                                cal_label.Text = "iy [°]"
                            End If
                            cal_label.ForeColor = Color.Violet
                        Case 6
                            cal_label.Text = "Channel 6 [raw]"
                        Case 7
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 7 [raw]"
                            Else
                                cal_label.Text = "Channel 7 [Count]"
                            End If
                        Case 8
                            If Not EngineeringRequired Then
                                cal_label.Text = "Channel 8 [raw]"
                            Else
                                cal_label.Text = "Channel 8 [Count]"
                            End If
                    End Select
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                    ' Header i is in column i + 2; with eight channels, channel 8 (i = 8) lands in
                    ' column 10, the last column.
                    tbl_list(active_pl - 1).Controls.Add(cal_label, i + 2, 0)
                Next

                data_all_list.Add(New List(Of Label))
                ' One raw label per channel. Label i goes into column i + 3, under header i + 1.
                ' The labels start at "0" rather than "-".
                For i = 0 To ADBoxChannelCount - 1 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "0"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(75, 24)
                    End With
                    If Not EngineeringRequired Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)
                    End If
                Next

                ' Converted-value labels take the same cells as the raw labels would have,
                ' starting at column 3.
                If EngineeringRequired Then
                    ' Eight display labels, indexes 0 to 7 in columns 3 to 10; this count is fixed
                    ' here rather than taken from ADBoxChannelCount.
                    For i = 0 To 7 Step 1
                        display_all_list(active_pl - 1).Add(New Label)
                        With display_all_list(active_pl - 1)(i)
                            .Text = "0"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New System.Drawing.Size(75, 24)
                        End With
                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)
                    Next
                End If
            Else
                ' Write-cal layout for the AD box: Geobus ID in column 2 and a Get file button in
                ' column 3.
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }

                Dim btn_col_4 As New Button With {
                        .Name = function_type,
                        .Tag = print_list(active_pl - 1),
                        .Text = "Get file",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' Setting Checked to True after the CheckStateChanged handler is attached raises
                ' the event. ToCPTestSelect therefore runs for this box while the row is still
                ' being built, before the box is placed in the table. The other branches set False
                ' on a fresh box, which is no state change and raises nothing.
                .Checked = True
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 8, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        ElseIf function_type = "sheave" Then
            ' The box Name is "Sheave" with a capital S, not the lower-case function_type; it
            ' still sends CheckStateChanged to ToCPTestSelect.
            cb_all_new.Add(New CheckBox With {
                        .Name = "Sheave"
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                ' Nine columns: 0 Sensor, 1 ID, 2 to 5 Pulses, Distance, Speed and Load, 6
                ' Settings, 7 Zero Load and 8 Zero Distance.
                tbl_list(active_pl - 1).ColumnCount = 9
                ' 340 + 6 * 95 = 910 px, roughly the sum of the column styles below: 110 + 150 +
                ' 70 + 6 * 95 = 900.
                tbl_list(active_pl - 1).Width = 340 + 6 * data_length
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                ' Write-cal width is 555 px for the sheave, wider than the 450 or 455 px used by
                ' most other device types.
                tbl_list(active_pl - 1).Width = 555
            End If
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' All sheave headers and the write-cal labels are built in both modes; only the ones
            ' that belong to the chosen layout are placed below.
            Dim clm_3 As New Label With {
                    .Text = "Load [N]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Pulses",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Distance [m]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Speed [m/s]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_7 As New Label With {
                .Text = "Settings",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim clm_8 As New Label With {
                .Text = "Zero Load",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim clm_9 As New Label With {
                .Text = "Zero Distance",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim clm_10 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' print_list(active_pl - 1) is read in both modes here, so a sheave row needs its
            ' print_list entry even with write-cal off; the Change button and the shared zero
            ' buttons below also take it as their Name.
            Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Name carries the device type and Tag the print_list entry, matching the Get file
            ' buttons of the other device types.
            Dim btn_col_3 As New Button With {
                    .Name = function_type,
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Name is the row's print_list entry, which is how the settings handler tells which
            ' sheave was clicked.
            Dim btn_col_4 As New Button With {
                    .Name = print_list(active_pl - 1),
                    .Text = "Change",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Write_cal is attached in both modes, whether or not this Get file button ends up in
            ' the table.
            AddHandler btn_col_3.Click, AddressOf Write_cal

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)

            ' Header order is Pulses in column 2, Distance in column 3, Speed in column 4 and Load
            ' in column 5. The four data labels below fill columns 2..5 in that order, so index 0
            ' is pulses and index 3 is load.
            If Not enable_write_cal Then
                ' Column 2 is 70 px for Pulses; columns 3 to 8 each get 95 px.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 4, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 5, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_7, 6, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_8, 7, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_9, 8, 0)

                ' Only the live layout creates a data label list for a sheave row.
                data_all_list.Add(New List(Of Label))
                ' Four labels at columns 2..5, matching Pulses, Distance, Speed and Load.
                For i = 0 To 3 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        ' Sheave values use 80 x 20 px labels, lower than the 75 x 24 px value
                        ' labels of the cone rows.
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
                ' Change sits under the Settings header in column 6.
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 6, 1) 'button change speed
                ' ZeroSheaveLoadBtn and ZeroSheaveDistanceBtn are single form-level buttons. A
                ' control has only one parent, so adding them here moves them out of any earlier
                ' sheave row. With several sheaves only the last row built shows them, and their
                ' Name holds that row's print_list entry.
                tbl_list(active_pl - 1).Controls.Add(ZeroSheaveLoadBtn, 7, 1)
                ZeroSheaveLoadBtn.Name = print_list(active_pl - 1)
                tbl_list(active_pl - 1).Controls.Add(ZeroSheaveDistanceBtn, 8, 1)
                ZeroSheaveDistanceBtn.Name = print_list(active_pl - 1)
            Else
                ' Write-cal layout: Geobus ID in column 2 and the Get file button under "Write
                ' cal" in column 3.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_10, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_3, 3, 1)
            End If
            ' The 30 px header row style is added once, after either layout.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' btn_col_4 is a new button for every sheave row, so adding the handler once gives one
            ' ChangeSheaveSettings call per click. Its Name, set from print_list in both modes, is
            ' the only row information it carries.
            AddHandler btn_col_4.Click, AddressOf ChangeSheaveSettings

            ' Removing before adding keeps exactly one handler on each shared button when a rescan
            ' runs this again. Without the removal, every scan would add one more call per click.
            RemoveHandler ZeroSheaveLoadBtn.Click, AddressOf ZeroSheaveLoadClick
            RemoveHandler ZeroSheaveDistanceBtn.Click, AddressOf ZeroSheaveDistanceClick

            AddHandler ZeroSheaveLoadBtn.Click, AddressOf ZeroSheaveLoadClick
            AddHandler ZeroSheaveDistanceBtn.Click, AddressOf ZeroSheaveDistanceClick


            ' Unlike the cone box, the sheave box has AutoSize on, so it grows to fit sensor_type.
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            ' The box is added to column 0 after the ID label; the order of the Add calls does not
            ' matter because each one names its own cell.
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)
        ElseIf function_type = "junction" Then
            ' Name "Junction box" contains a space; CheckStateChanged goes to ToCPTestSelect as
            ' for the cone rows.
            cb_all_new.Add(New CheckBox With {
                        .Name = "Junction box"
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                ' Live layout: 0 Sensor, 1 ID, 2 Prox, 3 Pulses, 4 Mode and 5 Total force.
                tbl_list(active_pl - 1).ColumnCount = 6
                ' 336 + 3 * 95 = 621 px. The column count stays 6 in both modes.
                tbl_list(active_pl - 1).Width = 336 + 3 * data_length
            Else
                ' Write-cal keeps six columns: 0 Sensor, 1 ID, 2 Geobus ID, 3 Get file, 4 ON and 5
                ' OFF.
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 605
            End If
            tbl_list(active_pl - 1).Height = 70


            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Prox",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Pulses",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Mode",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Total force",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_7 As New Label With {
                    .Text = "GPIO2",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_8 As New Label With {
                    .Text = "GPIO2",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_9 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' ON button for the junction box I/O, carrying the row's print_list entry in Name; its
            ' click goes to Switchon_jb_io further down.
            Dim btn_col_4 As New Button With {
                .Name = print_list(active_pl - 1),
                .Text = "ON",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            }
            Dim clm_col_3 As New Label With {
                .Text = "Geobus ID",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim text_col_3 As New Label With {
                .Text = print_list(active_pl - 1),
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            }
            ' OFF button with the same Name as the ON button; its click goes to Switchoff_jb_io.
            Dim btn_col_5 As New Button With {
                .Name = print_list(active_pl - 1),
                .Text = "OFF",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            }

            ' Same Name and Tag pattern as the Get file buttons of the other device types: the
            ' device type and the print_list entry.
            Dim btn_get_file As New Button With {
                    .Name = function_type,
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Attached in both modes; the button is only placed in the write-cal layout.
            AddHandler btn_get_file.Click, AddressOf Write_cal

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            ' Header order is Prox, Pulses, Mode and Total force in columns 2..5. The data labels
            ' fill those columns in the same order.
            If Not enable_write_cal Then
                ' Prox column is 70 px; Pulses, Mode and Total force get 95 px each.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)

                ' Four labels at 80 x 20 px, one under each header in columns 2 to 5.
                data_all_list.Add(New List(Of Label))
                ' Index 0 is prox and index 3 is total force.
                For i = 0 To 3 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_9, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_get_file, 3, 1)

                ' In write-cal mode the junction row also shows the ON and OFF buttons in columns
                ' 4 and 5. Both buttons carry the row's print_list entry as Name.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_7, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 4, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_8, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_5, 5, 1)
            End If
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' Attached in both modes; in the live-data layout the ON and OFF buttons are not
            ' placed in the table.
            AddHandler btn_col_4.Click, AddressOf Switchon_jb_io
            AddHandler btn_col_5.Click, AddressOf Switchoff_jb_io

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)
        ElseIf function_type = "latch2" Then
            ' No CheckStateChanged handler is attached for this device type, so checking the box
            ' runs no selection logic.
            cb_all_new.Add(New CheckBox With {
                        .Name = "latch2"
                        })
            ' latch2 has no get calibration column; its live layout shows Status, Top, Bottom,
            ' Pressure and Alarm.
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70
            If Not enable_write_cal Then
                ' Seven columns in both modes; the live layout uses columns 0 to 6 and the
                ' write-cal layout columns 0 to 3.
                tbl_list(active_pl - 1).ColumnCount = 7
                ' 900 px roughly matches the column styles: 110 + 150 + 265 + 4 * 95 = 905.
                tbl_list(active_pl - 1).Width = 900 + 5 'filler
            Else
                tbl_list(active_pl - 1).ColumnCount = 7
                tbl_list(active_pl - 1).Width = 545
            End If

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' The Status header is 10 pt bold, one point larger than the other headers in this
            ' row.
            Dim clm_3 As New Label With {
                    .Text = "Status",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 10, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Top",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Bottom",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Alarm",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_7 As New Label With {
                    .Text = "Pressure",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' Silent is a CheckBox placed as a cell under the Alarm header, not a header itself.
            Dim clm_8 As New CheckBox With {
                    .Text = "Silent",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_col_3 As New Label With {
                  .Text = "Geobus ID",
                  .Anchor = AnchorStyles.None,
                  .AutoSize = True,
                  .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                  .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
              }
            Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }

            ' Attached in both modes; the checkbox is only placed in the live-data layout.
            AddHandler clm_8.CheckedChanged, AddressOf Silent_buzzer

            Dim btn_col_4 As New Button With {
                    .Name = function_type,
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            ' Header order is Status in column 2 (265 px wide, for longer status text), Top in
            ' column 3, Bottom in column 4, Pressure in column 5 and Alarm in column 6.
            If Not enable_write_cal Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 265))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_7, 5, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 6, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 140))
                ' The Silent checkbox sits under the Alarm header in column 6.
                tbl_list(active_pl - 1).Controls.Add(clm_8, 6, 1)

                ' In latch2 the row style is added inside each layout branch, since both branches
                ' finish the row on their own.
                tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
                ' Here the checkbox and ID label are set up inside each layout branch rather than
                ' after it; both branches do it, so cb_all_new and ld_list still gain exactly one
                ' entry per row.
                With cb_all_new(active_pl - 1)
                    .Text = sensor_type
                    .Anchor = AnchorStyles.Left
                    .AutoSize = True
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Checked = False
                End With
                tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)
                ld_list.Add(New Label)
                With ld_list(active_pl - 1)
                    .Text = sensor_id
                    .Anchor = AnchorStyles.None
                    .AutoSize = True
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                End With
                tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

                ' Only the live layout adds a data label list for a latch2 row.
                data_all_list.Add(New List(Of Label))
                ' Index 0 is status, 1 is top, 2 is bottom and 3 is pressure, in columns 2..5.
                For i = 0 To 3 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                ' In this branch Write_cal is only attached when the Get file button is actually
                ' placed.
                AddHandler btn_col_4.Click, AddressOf Write_cal

                ' Write-cal layout: Geobus ID in column 2 and Get file in column 3, both under 30
                ' px headers.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
                tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

                With cb_all_new(active_pl - 1)
                    .Text = sensor_type
                    .Anchor = AnchorStyles.Left
                    .AutoSize = True
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Checked = False
                End With
                tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

                ld_list.Add(New Label)
                With ld_list(active_pl - 1)
                    .Text = sensor_id
                    .Anchor = AnchorStyles.None
                    .AutoSize = True
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                End With
                tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
            End If
        ElseIf function_type = "latch" Then
            ' As with latch2, no CheckStateChanged handler is attached here.
            cb_all_new.Add(New CheckBox With {
                        .Name = "latch"
                        })

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If Not enable_write_cal Then
                ' Six columns in both modes; the live layout uses Sensor, ID, Status, Top, Bottom
                ' and Alarm buzzer.
                tbl_list(active_pl - 1).ColumnCount = 6
                ' 810 px roughly matches 110 + 150 + 265 + 3 * 95 = 810.
                tbl_list(active_pl - 1).Width = 810
            Else
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 3 * 150
            End If

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Status",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Top",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Bottom",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Alarm buzzer",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' Silent checkbox, placed under "Alarm buzzer" in the live layout.
            Dim clm_7 As New CheckBox With {
                .Text = "Silent",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }

            ' CheckedChanged is attached in both modes, as for latch2; Silent_buzzer receives this
            ' checkbox as sender.
            AddHandler clm_7.CheckedChanged, AddressOf Silent_buzzer

            Dim btn_col_4 As New Button With {
                    .Name = function_type,
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            ' Header order is Status (265 px), Top and Bottom in columns 2..4, and Alarm buzzer in
            ' column 5.
            If Not enable_write_cal Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 265))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 140))
                ' The Silent checkbox sits under "Alarm buzzer" in column 5.
                tbl_list(active_pl - 1).Controls.Add(clm_7, 5, 1)

                data_all_list.Add(New List(Of Label))
                ' Index 0 is status, 1 is top and 2 is bottom, in columns 2..4.
                For i = 0 To 2 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                ' Write_cal is attached only when the Get file button is placed, as in the latch2
                ' branch.
                AddHandler btn_col_4.Click, AddressOf Write_cal

                ' Write-cal layout for the latch, the same as for latch2.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If
            ' The latch row style is added once, after either layout.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
        ElseIf function_type = "orcatool" Then
            ' Name is the function_type itself, "orcatool".
            cb_all_new.Add(New CheckBox With {
                        .Name = function_type
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                ' Eight columns; the live layout uses 0 Sensor, 1 ID, 2 Pulse, 3 Stroke, 4 V, 5
                ' Reset and 6 Wireline.
                tbl_list(active_pl - 1).ColumnCount = 8
                ' 337 + 4 * 95 = 717 px.
                tbl_list(active_pl - 1).Width = 337 + 4 * data_length
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                ' Write-cal width for most device types is 3 * 150 plus a 5 px margin; cone and AD
                ' box rows use 3 * 150 without it.
                tbl_list(active_pl - 1).Width = 3 * 150 + 5
            End If
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Pulse",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Stroke [cm]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "V [cm/s]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Reset",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Width = 80,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_7 As New Label With {
                .Text = "Wireline",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim clm_col_3 As New Label With {
                .Text = "Geobus ID",
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
            }
            Dim text_col_3 As New Label With {
                .Text = print_list(active_pl - 1),
                .Anchor = AnchorStyles.None,
                .AutoSize = True,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            }
            Dim clm_col_4 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }

            Dim btn_col_4 As New Button With {
                    .Name = function_type,
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Write_cal is attached in both modes; the button is only placed in the write-cal
            ' layout.
            AddHandler btn_col_4.Click, AddressOf Write_cal
            ' bt_reset is shared across scans like the sheave zero buttons. Removing first keeps a
            ' single Resets_stoke call per click however many times rows are rebuilt.
            RemoveHandler bt_reset.Click, AddressOf Resets_stoke
            AddHandler bt_reset.Click, AddressOf Resets_stoke

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            If Not enable_write_cal Then
                ' Pulse column 70 px, then 95 px each for Stroke and V.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                ' bt_reset is one form-level button, so adding it here moves it to the latest
                ' orcatool row. Its Name is overwritten with that row's print_list entry.
                tbl_list(active_pl - 1).Controls.Add(bt_reset, 5, 1)
                bt_reset.Name = print_list(active_pl - 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                ' The Reset header goes above bt_reset, which was placed in the same column just
                ' before.
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_7, 6, 0)
                ' A new button is created per row, unlike bt_reset, so every orcatool row gets its
                ' own Wireline mode button.
                Dim StartWirelineBtn As Button = New Button() With {
                    .Text = "Wireline mode",
                    .Name = "StartWirelineForm",
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Height = 25,
                    .AutoSize = True,
                    .Font = New System.Drawing.Font("", 10, FontStyle.Regular),
                    .Anchor = AnchorStyles.None,
                    .Location = New System.Drawing.Point(10, 5)
                    }
                ' Wireline mode button under the Wireline header in column 6.
                tbl_list(active_pl - 1).Controls.Add(StartWirelineBtn, 6, 1)
                ' The button was just created, so this removal has nothing to detach and exactly
                ' one ShowWirelineActions handler ends up attached.
                RemoveHandler StartWirelineBtn.Click, AddressOf ShowWirelineActions
                AddHandler StartWirelineBtn.Click, AddressOf ShowWirelineActions

                data_all_list.Add(New List(Of Label))
                ' Index 0 is pulse, 1 is stroke in cm and 2 is speed in cm/s, in columns 2..4.
                For i = 0 To 2 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        ' Starts at "0" rather than "-", unlike most other device rows.
                        .Text = "0"
                        .Anchor = AnchorStyles.None
                        .AutoSize = True
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(75, 20)
                    End With
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                ' Write-cal layout: Geobus ID in column 2 and Get file in column 3.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
        ElseIf function_type = "BMS" Then
            ' BMS box; its CheckStateChanged also goes to ToCPTestSelect.
            cb_all_new.Add(New CheckBox With {
                        .Name = "BMS"
                        })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            If Not enable_write_cal Then
                ' Seven columns in the live layout: 0 Sensor, 1 ID, 2 Battery capacity, 3 Charger,
                ' 4 Enable load, 5 Disable load and 6 Diagnose.
                tbl_list(active_pl - 1).ColumnCount = 7
                ' 337 + 7 * 95 = 1002 px.
                tbl_list(active_pl - 1).Width = 337 + 7 * data_length
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150 + 5
            End If
            tbl_list(active_pl - 1).Height = 70

            tbl_list(active_pl - 1).RowCount = 2

            ' The single row style is added before the columns here, but it still applies only to
            ' row 0.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
            Dim clm_1 As New Label With {
                        .Text = "Sensor",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            If Not enable_write_cal Then
                ' The BMS header labels are only built in the live layout.
                Dim clm_3 As New Label With {
                            .Text = "Battery capacity",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_4 As New Label With {
                            .Text = "Charger",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_5 As New Label With {
                            .Text = "Enable load",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                ' The BMS buttons carry the zero-based row index in Name, while the "get"
                ' calibration buttons carry the 1-based active_pl. A handler reading either name
                ' must use the matching base.
                Dim bms_on As New Button With {
                            .Name = (active_pl - 1).ToString(),
                            .Text = "Enable",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_6 As New Label With {
                            .Text = "Disable load",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim bms_off As New Button With {
                            .Name = (active_pl - 1).ToString(),
                            .Text = "Disable",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_7 As New Label With {
                        .Text = "Diagnose",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                ' Start button under Diagnose; it carries the same zero-based row index in Name,
                ' and its click goes to Bms_cell_vc.
                Dim bms_bar As New Button With {
                        .Name = (active_pl - 1).ToString(),
                        .Text = "Start",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }

                ' bms_ctr collects the Enable and Disable buttons of every BMS row in build order,
                ' two per row.
                bms_ctr.Add(bms_on)
                bms_ctr.Add(bms_off)
                ' 95 * 3 + 72 = 357 px, wide enough for the 335 px panel holding the progress bar
                ' and percent label.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95 * 3 + 72))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(bms_on, 4, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(bms_off, 5, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_7, 6, 0)
                tbl_list(active_pl - 1).Controls.Add(bms_bar, 6, 1)

                ' These handlers go on buttons created for this row only, so each click runs its
                ' handler once.
                AddHandler bms_on.Click, AddressOf Enable_BMS_load
                AddHandler bms_off.Click, AddressOf Disable_BMS_load
                AddHandler bms_bar.Click, AddressOf Bms_cell_vc

                ' Restores the buttons from the last known load state. If both flags are set, the
                ' second check wins: Enable is clickable and Disable is not. If neither flag is
                ' set, both buttons stay enabled.
                If bms_on_status_last = True Then
                    bms_on.Enabled = False
                    bms_off.Enabled = True
                End If
                If bms_off_status_last = True Then
                    bms_on.Enabled = True
                    bms_off.Enabled = False
                End If

                ' A 280 px bar docked to the left of the panel. The percent label is placed at x =
                ' 290 (bar width + 10) inside the same 335 px panel.
                prog_list.Add(New ProgressBar With {
                              .Dock = DockStyle.Left,
                              .Width = 280
                              })
                ' prog_list and batter_perc_l are indexed by active_bms_bar - 1, a 1-based counter
                ' shared by BMS and BMS2 rows. The bar just added is only found at that index if
                ' both lists grow solely here and in the BMS2 branch, in step with the counter.
                Dim bat_prog As ProgressBar = prog_list(active_bms_bar - 1)
                ' Panel holding the bar and the percent label, placed as one control in column 2
                ' of row 1. Every battery row's panel gets the same Name.
                Dim bat_perc As New Panel With {
                              .Width = 335,
                              .Height = 20,
                              .Anchor = AnchorStyles.None,
                              .Name = "battery percentage"
                              }
                ' One percent label per battery row, starting as "%". AutoSize is off, so text
                ' written later does not resize it.
                batter_perc_l.Add(New Label With {
                                  .Text = "%",
                                  .AutoSize = False,
                                  .Font = New System.Drawing.Font("", 10, FontStyle.Regular),
                                  .Anchor = AnchorStyles.None,
                                  .Location = New System.Drawing.Point(bat_prog.Width + 10, 2)
                                  })
                Dim bat_perc_label As Label = batter_perc_l(active_bms_bar - 1)
                ' The bar goes into the panel first and docks to its left edge, filling the
                ' panel's 20 px height; the label is then positioned to its right by its Location.
                bat_perc.Controls.Add(bat_prog)
                bat_perc.Controls.Add(bat_perc_label)
                ' The panel fills the Battery capacity cell of row 1.
                tbl_list(active_pl - 1).Controls.Add(bat_perc, 2, 1)

                ' Maps the table row index to the progress bar index. Example: row 0 a cone, row 1
                ' a BMS, row 2 a BMS2 gives bms_dic {1 → 0} and bms2_dic {2 → 1}. Dictionary.Add
                ' throws if the row index is already a key, so the dictionary has to be emptied
                ' whenever active_pl starts over.
                bms_dic.Add(active_pl - 1, active_bms_bar - 1)
                ' Advanced only after the dictionary entry, which needs the value before the
                ' increment.
                active_bms_bar += 1
                data_all_list.Add(New List(Of Label))
                ' A BMS row has a single data label, index 0.
                data_all_list(active_pl - 1).Add(New Label)
                With data_all_list(active_pl - 1)(0)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Size = New System.Drawing.Size(75, 20)
                End With
                ' The single data label sits in column 3, under the "Charger" header.
                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(0), 3, 1)
            Else
                ' Write-cal layout for the BMS: Geobus ID in column 2 and Get file in column 3.
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                            .Text = "Write cal",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim btn_col_4 As New Button With {
                                .Name = function_type,
                                .Tag = print_list(active_pl - 1),
                                .Text = "Get file",
                                .Anchor = AnchorStyles.None,
                                .AutoSize = True,
                                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                            }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

        ElseIf function_type = "BMS2" Then
            cb_all_new.Add(New CheckBox With {
               .Name = "BMS2"
               })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            If Not enable_write_cal Then
                ' Eight columns; the live layout uses 0 Sensor, 1 ID, 2 Battery capacity, 3
                ' Charging, 4 UPS mode and 5 Standby.
                tbl_list(active_pl - 1).ColumnCount = 8
                ' 335 + 6 * 95 + 20 = 925 px.
                tbl_list(active_pl - 1).Width = 335 + 6 * data_length + 20
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150 + 5
            End If
            tbl_list(active_pl - 1).Height = 70

            tbl_list(active_pl - 1).RowCount = 2

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
            Dim clm_1 As New Label With {
                        .Text = "Sensor",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            If Not enable_write_cal Then
                Dim clm_3 As New Label With {
                            .Text = "Battery capacity",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_4 As New Label With {
                            .Text = "Charging",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_5 As New Label With {
                            .Text = "UPS mode",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim clm_6 As New Label With {
                            .Text = "Standby",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                ' BMS2UPSModeBtn and BMS2StandbyBtn are form-level buttons. Adding them to this
                ' table moves them out of any earlier BMS2 row.
                bms2_ctr.Add(BMS2UPSModeBtn)
                ' bms2_ctr receives the same two form-level buttons each time a BMS2 row is built,
                ' so two BMS2 rows leave each button in the list twice.
                bms2_ctr.Add(BMS2StandbyBtn)
                ' Column 2 is 360 px wide, enough for the 335 px battery panel placed in it below.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 360))
                ' Battery capacity header over the 360 px column 2.
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                ' The UPS mode button goes under its header in column 4 and the Standby button
                ' under its header in column 5.
                tbl_list(active_pl - 1).Controls.Add(BMS2UPSModeBtn, 4, 1)
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(BMS2StandbyBtn, 5, 1)

                ' Removing both handlers before adding them keeps exactly one Bms2UPSToggle and
                ' one Bms2_Standby call per click, however many BMS2 rows have been built across
                ' scans.
                RemoveHandler BMS2UPSModeBtn.Click, AddressOf Bms2UPSToggle
                RemoveHandler BMS2StandbyBtn.Click, AddressOf Bms2_Standby
                AddHandler BMS2UPSModeBtn.Click, AddressOf Bms2UPSToggle
                AddHandler BMS2StandbyBtn.Click, AddressOf Bms2_Standby

                ' The tooltip is set on both the header and the button, so hovering either one
                ' explains the toggle.
                ToolTip1.SetToolTip(BMS2UPSModeBtn, "Pressing this button toggles the UPS function. The current UPS mode is shown in the button")
                ToolTip1.SetToolTip(clm_5, "Pressing this button toggles the UPS function. The current UPS mode is shown in the button")

                ' The same warning is shown on the Standby header and button. Per its text,
                ' standby can only be left by power-cycling the pack.
                ToolTip1.SetToolTip(BMS2StandbyBtn, "Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!")
                ToolTip1.SetToolTip(clm_6, "Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!")

                ' Same layout as the BMS bar, but with a continuous fill style.
                prog_list.Add(New ProgressBar With {
                                  .Dock = DockStyle.Left,
                                  .Width = 280,
                                  .Style = ProgressBarStyle.Continuous
                                  })
                ' The bar just added, found through the counter shared with BMS rows.
                Dim bat_prog As ProgressBar = prog_list(active_bms_bar - 1)
                Dim bat_perc As New Panel With {
                                  .Width = 335,
                                  .Height = 20,
                                  .Anchor = AnchorStyles.None,
                                  .Name = "battery percentage"
                                  }
                batter_perc_l.Add(New Label With {
                                      .Text = "%",
                                      .AutoSize = False,
                                      .Font = New System.Drawing.Font("", 10, FontStyle.Regular),
                                      .Anchor = AnchorStyles.None,
                                      .Location = New System.Drawing.Point(bat_prog.Width + 10, 2)
                                      })
                Dim bat_perc_label As Label = batter_perc_l(active_bms_bar - 1)
                bat_perc.Controls.Add(bat_prog)
                bat_perc.Controls.Add(bat_perc_label)
                tbl_list(active_pl - 1).Controls.Add(bat_perc, 2, 1)

                ' Same mapping as bms_dic, but in a separate dictionary. The bar index still comes
                ' from the counter shared with BMS rows, so BMS and BMS2 bar indexes never
                ' collide.
                bms2_dic.Add(active_pl - 1, active_bms_bar - 1)
                ' Shared with the BMS branch; the next battery row of either kind takes the next
                ' bar.
                active_bms_bar += 1
                ' A single data label with no Size set, so it keeps the default Label size rather
                ' than the fixed size used in the BMS row.
                data_all_list.Add(New List(Of Label))
                data_all_list(active_pl - 1).Add(New Label)
                With data_all_list(active_pl - 1)(0)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                End With
                ' The single data label sits in column 3, under the "Charging" header.
                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(0), 3, 1)
            Else
                ' Write-cal layout for BMS2: Geobus ID in column 2 and Get file in column 3.
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                        .Text = "Write cal",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
                Dim btn_col_4 As New Button With {
                            .Name = function_type,
                            .Tag = print_list(active_pl - 1),
                            .Text = "Get file",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
        ElseIf function_type = "pressure" Then
            ' The 10 pt font set here is replaced by the 9 pt font in the With block further down.
            ' No CheckStateChanged handler is attached for pressure rows.
            cb_all_new.Add(New CheckBox With {
                        .Name = "Psensor",
                        .Font = New System.Drawing.Font("", 10, FontStyle.Regular)
                        })
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If Not enable_write_cal Then
                ' Six columns: 0 Sensor, 1 ID, 2 Pressure, 3 Raw, 4 Validate and 5 Calibrate.
                tbl_list(active_pl - 1).ColumnCount = 6
                ' Fixed width for the pressure grid; the column styles below add up to 110 + 150 +
                ' 170 + 100 + 150 + 150 = 830 px.
                tbl_list(active_pl - 1).Width = 850
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150 + 5
            End If

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Pressure [bar]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Raw",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Validate",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Calibrate",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' The Validate button keeps the sensor ID in Name and the device kind in Tag. The same
            ' handler is attached to the load cell button, whose Tag is "loadcell".
            Dim btn_col_5 As New Button With {
                    .Tag = "pressure",
                    .Name = sensor_id,
                    .Text = "Start",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' Name joins the sensor ID and the print_list entry with "|". For example, "AB12" and
            ' "7" give "AB12|7". The two parts can only be split apart again if the sensor ID
            ' itself contains no "|".
            Dim btn_col_6 As New Button With {
                    .Tag = "pressure",
                    .Name = sensor_id & "|" & print_list(active_pl - 1),
                    .Text = "Start",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' Validate is always clickable, unlike Calibrate below it.
            btn_col_5.Enabled = True
            ' Calibrate is clickable only when cal_psensor is set. IIf returns an Object, which is
            ' converted to Boolean here.
            btn_col_6.Enabled = IIf(cal_psensor, True, False)
            ' Both handlers are attached in both modes; the Validate and Calibrate buttons are
            ' only placed in the live layout.
            AddHandler btn_col_5.Click, AddressOf Validate_form_show
            AddHandler btn_col_6.Click, AddressOf Calibratie_pp
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            If Not enable_write_cal Then
                ' The pressure column is 170 px for the large 14 pt value, Raw is 100 px, and
                ' Validate and Calibrate are 150 px each.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_5, 4, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(clm_6, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_6, 5, 1)

                ' Only the live layout adds a data label list for a pressure row.
                data_all_list.Add(New List(Of Label))
                For i = 0 To 1 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        ' Index 0 is the pressure value in 14 pt bold under "Pressure [bar]";
                        ' index 1 is the raw value under "Raw".
                        If i = 0 Then
                            .Font = New System.Drawing.Font("", 14, FontStyle.Bold)
                        Else
                            .Font = New System.Drawing.Font("", 10, FontStyle.Bold)
                        End If
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    ' Label i goes into column i + 2: pressure in column 2 and raw in column 3.
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                            .Text = "Write cal",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim btn_col_4 As New Button With {
                                .Name = function_type,
                                .Tag = print_list(active_pl - 1),
                                .Text = "Get file",
                                .Anchor = AnchorStyles.None,
                                .AutoSize = True,
                                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                            }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

        ElseIf function_type = "loadcell" Then
            ' As for the pressure box, the 10 pt font set here gives way to the 9 pt font set
            ' below.
            cb_all_new.Add(New CheckBox With {
                        .Name = "Load cell",
                        .Font = New System.Drawing.Font("", 10, FontStyle.Regular)
                        })

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70
            If Not enable_write_cal Then
                ' Five columns: 0 Sensor, 1 ID, 2 Force, 3 Raw and 4 Validate; unlike the pressure
                ' row there is no Calibrate column.
                tbl_list(active_pl - 1).ColumnCount = 5
                ' Fixed width for the load cell grid; the column styles below add up to 110 + 150
                ' + 170 + 100 + 150 = 680 px.
                tbl_list(active_pl - 1).Width = 700
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150 + 5
            End If
            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Force [kN]",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Raw",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_5 As New Label With {
                    .Text = "Validate",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim btn_col_5 As New Button With {
                    .Tag = "loadcell",
                    .Name = sensor_id,
                    .Text = "Start",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold),
                    .Enabled = True
                }
            ' This is the same handler as the pressure Validate button; the Tag value "loadcell"
            ' distinguishes the two.
            AddHandler btn_col_5.Click, AddressOf Validate_form_show


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            If Not enable_write_cal Then
                ' Same widths as the pressure row: 170 px for force, 100 px for raw and 150 px for
                ' Validate.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
                tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(clm_5, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_5, 4, 1)
                ' Raw and force labels are only created in the live-data layout, so no
                ' data_all_list entry is added for this row in write-cal mode.
                data_all_list.Add(New List(Of Label))

                For i = 0 To 1 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        ' Index 0 is the force in 15 pt bold under "Force [kN]"; index 1 is the
                        ' raw value.
                        If i = 0 Then
                            .Font = New System.Drawing.Font("", 15, FontStyle.Bold)
                        Else
                            .Font = New System.Drawing.Font("", 10, FontStyle.Bold)
                        End If
                        .Size = New System.Drawing.Size(80, 20)
                    End With
                    ' Force goes into column 2 and the raw value into column 3.
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                            .Text = "Write cal",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim btn_col_4 As New Button With {
                                .Name = function_type,
                                .Tag = print_list(active_pl - 1),
                                .Text = "Get file",
                                .Anchor = AnchorStyles.None,
                                .AutoSize = True,
                                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                            }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                ' Write-cal layout for the load cell: Geobus ID in column 2 and Get file in column
                ' 3.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' This branch attaches no CheckStateChanged handler, so starting the box checked
                ' runs no selection logic.
                .Checked = True
            End With
            ' The box is placed checked; its CheckStateChanged has no handler, so no test
            ' selection runs.
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)
            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
        ElseIf function_type = "Gateway" Then
            ' Gateway box; no CheckStateChanged handler is attached.
            cb_all_new.Add(New CheckBox With {
                   .Name = "Gateway",
                   .Font = New System.Drawing.Font("", 10, FontStyle.Regular)
                           })

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            ' The gateway layout has no write-cal variant and is the same in both modes. Width is
            ' 335 + 4 * 95 = 715 px.
            tbl_list(active_pl - 1).ColumnCount = 7
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Width = 335 + 4 * data_length
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                       .Text = "Sensor",
                       .Anchor = AnchorStyles.None,
                       .AutoSize = True,
                       .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                       .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                   }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_3 As New Label With {
                    .Text = "Node nr",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4 As New Label With {
                    .Text = "Tweeter",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_4_1 As New Label With {
                            .Text = "Init cycle",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
            Dim clm_5 As New Label With {
                    .Text = "Parrot status",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Stop tweeter",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' All gateway buttons carry the row's print_list entry as Name, so each handler can
            ' identify the gateway from the sender.
            Dim start_cw_t As New Button With {
                        .Name = print_list(active_pl - 1),
                        .Text = "Start",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
            Dim start_wireless_sect As New Button With {
                        .Name = print_list(active_pl - 1),
                        .Text = "Start",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                            }

            Dim stop_wireless_sect As New Button With {
                        .Name = print_list(active_pl - 1),
                        .Text = "Stop",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
            Dim get_wireless_sect As New Button With {
                        .Name = print_list(active_pl - 1),
                        .Text = "Get",
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                    }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            ' 70 px for column 2 (Node nr); each of the four styles that follow sets 95 px for
            ' columns 3 to 6 in turn.
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
            tbl_list(active_pl - 1).Controls.Add(clm_3, 2, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            ' Init cycle goes into column 4 and Tweeter into column 3; the cell arguments decide
            ' placement, while the order of the style Add calls decides the widths.
            tbl_list(active_pl - 1).Controls.Add(clm_4_1, 4, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(clm_4, 3, 0)
            ' Start button under Init cycle in column 4.
            tbl_list(active_pl - 1).Controls.Add(start_cw_t, 4, 1)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(clm_5, 5, 0)
            ' Get button under Parrot status in column 5.
            tbl_list(active_pl - 1).Controls.Add(get_wireless_sect, 5, 1)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(clm_6, 6, 0)
            ' Stop button under Stop tweeter in column 6.
            tbl_list(active_pl - 1).Controls.Add(stop_wireless_sect, 6, 1)
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
            ' The Start under Init cycle calls Update_wireless_node_nr.
            AddHandler start_cw_t.Click, AddressOf Update_wireless_node_nr
            AddHandler start_wireless_sect.Click, AddressOf Start_wireless_section
            AddHandler stop_wireless_sect.Click, AddressOf Stop_wireless_section
            AddHandler get_wireless_sect.Click, AddressOf GetLatestWirelessDevice
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            ' Pads data_all_list with empty lists until the next Add lands at index active_pl - 1.
            ' Example: active_pl = 4 with only one list present adds two empty lists, reaching a
            ' count of 3, and the Add below then creates index 3 for this row. Nothing is padded
            ' when the count already reaches active_pl - 1.
            Do While data_all_list.Count < active_pl - 1
                data_all_list.Add(New List(Of Label))
            Loop
            data_all_list.Add(New List(Of Label))
            ' Two labels in columns 2 and 3; index 0 is under "Node nr".
            For i = 0 To 1 Step 1
                data_all_list(active_pl - 1).Add(New Label)
                With data_all_list(active_pl - 1)(i)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Size = New System.Drawing.Size(80, 20)
                End With
                ' Index 0 sits under Node nr in column 2 and index 1 under Tweeter in column 3.
                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
            Next

        ElseIf function_type = "mAInputDevice" Then
            ' mA input box; CheckStateChanged goes to ToCPTestSelect as for the cone rows.
            cb_all_new.Add(New CheckBox With {
                     .Name = "mAInputDevice"
                     })
            AddHandler cb_all_new(cb_all_new.Count - 1).CheckStateChanged, AddressOf ToCPTestSelect

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If Not enable_write_cal Then
                ' Example with NumberOfSensors = 4: ColumnCount = 7 and Width = 300 + 35 + 4 * 95
                ' = 715 px.
                tbl_list(active_pl - 1).ColumnCount = 3 + mAInputDevice.NumberOfSensors
                tbl_list(active_pl - 1).Width = 2 * 150 + 35 + mAInputDevice.NumberOfSensors * data_length
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 3 * 150
            End If
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)

            If Not enable_write_cal Then
                ' 70 px style for column 2, the get button column.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Same get button as the cone rows: the 1-based row number as Name and
                ' Download_cal_new on click.
                Dim btn_col_3 As New Button With {
                    .Font = New System.Drawing.Font("", 8, FontStyle.Regular),
                    .Text = "get",
                    .Name = active_pl,
                    .Anchor = AnchorStyles.None,
                    .Width = 50
                    }
                AddHandler btn_col_3.Click, AddressOf Download_cal_new
                tbl_list(active_pl - 1).Controls.Add(btn_col_3, 2, 1)

                ' Runs NumberOfSensors + 1 times: i = 0 is the "Cal." header and i = 1.. are
                ' sensor headers from column 3. The header text comes from DeviceConstants, so
                ' that list is read here while the row is built.
                For i = 0 To mAInputDevice.NumberOfSensors Step 1
                    Dim cal_label As New Label With {
                        .Anchor = AnchorStyles.None,
                        .AutoSize = True,
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                        .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                    Select Case i
                        Case 0
                            cal_label.Text = "Cal."
                        Case 1
                            ' Cases 1 to 4 read DeviceConstants(0) to DeviceConstants(3) outside
                            ' any Try, so those entries must exist whenever NumberOfSensors
                            ' reaches that case; only headers from the fifth sensor on are
                            ' guarded.
                            cal_label.Text = mAInputDevice.DeviceConstants(0).SensorName & " [" & mAInputDevice.DeviceConstants(0).Unit & "]"
                            cal_label.ForeColor = Color.Blue
                        Case 2
                            cal_label.Text = mAInputDevice.DeviceConstants(1).SensorName & " [" & mAInputDevice.DeviceConstants(1).Unit & "]"
                            cal_label.ForeColor = Color.Red
                        Case 3
                            cal_label.Text = mAInputDevice.DeviceConstants(2).SensorName & " [" & mAInputDevice.DeviceConstants(2).Unit & "]"
                            cal_label.ForeColor = Color.Green
                        Case 4
                            cal_label.Text = mAInputDevice.DeviceConstants(3).SensorName & " [" & mAInputDevice.DeviceConstants(3).Unit & "]"
                            cal_label.ForeColor = Color.Purple
                        Case Else
                            ' If this lookup throws, the exception is swallowed. The header label
                            ' is still placed, but with no text and default colour.
                            Try
                                ' Sensor i uses entry i - 1; for i = 5 that is DeviceConstants(4),
                                ' shown in black.
                                cal_label.Text = mAInputDevice.DeviceConstants(i - 1).SensorName & " [" & mAInputDevice.DeviceConstants(i - 1).Unit & "]"
                                cal_label.ForeColor = Color.Black
                            Catch ex As Exception
                                'probably a mAInput module where one channel should be skipped. (deviceconstat voltage py code/constat excell heeft ien sensortype minder dan het aantal modules dat je verneemt tijdens het scannen op het netwerk)'
                            End Try

                    End Select
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                    tbl_list(active_pl - 1).Controls.Add(cal_label, i + 2, 0)
                Next


                data_all_list.Add(New List(Of Label))
                ' One label per sensor. Label i goes into column i + 3, under header i + 1.
                For i = 0 To mAInputDevice.NumberOfSensors - 1 Step 1
                    data_all_list(active_pl - 1).Add(New Label)
                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New System.Drawing.Size(75, 24)
                    End With
                    If Not EngineeringRequired Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)
                    End If
                Next
                ' Engineering mode places display labels in the same columns 3 onward, one per
                ' sensor, while the raw labels above stay out of the table.
                If EngineeringRequired Then
                    For i = 0 To mAInputDevice.NumberOfSensors - 1 Step 1
                        display_all_list(active_pl - 1).Add(New Label)
                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New System.Drawing.Size(75, 24)
                        End With
                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)
                    Next
                End If
            Else
                ' Write-cal layout for the mA input device: Geobus ID in column 2 and Get file in
                ' column 3.
                Dim clm_col_3 As New Label With {
                    .Text = "Geobus ID",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
                Dim text_col_3 As New Label With {
                    .Text = print_list(active_pl - 1),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
                Dim clm_col_4 As New Label With {
                            .Text = "Write cal",
                            .Anchor = AnchorStyles.None,
                            .AutoSize = True,
                            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                            .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                        }
                Dim btn_col_4 As New Button With {
                                .Name = function_type,
                                .Tag = print_list(active_pl - 1),
                                .Text = "Get file",
                                .Anchor = AnchorStyles.None,
                                .AutoSize = True,
                                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                                .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                            }
                AddHandler btn_col_4.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(clm_col_3, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(text_col_3, 2, 1)
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(clm_col_4, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(btn_col_4, 3, 1)
            End If
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)
            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 8, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        ElseIf (function_type = "unknown") Then
            cb_all_new.Add(New CheckBox With {
                        .Name = "unknown"
                        })
            ' Pads data_all_list up to active_pl entries, so index active_pl - 1 exists for this
            ' row as an empty list. Example: active_pl = 3 with one list present adds two, leaving
            ' a count of 3. No labels are added to it.
            Do While data_all_list.Count < active_pl
                data_all_list.Add(New List(Of Label))
            Loop
            ' No write-cal check here: an unknown device always gets the same four-column layout.
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).ColumnCount = 4
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Width = 580
            tbl_list(active_pl - 1).Height = 70

            Dim clm_1 As New Label With {
                    .Text = "Sensor",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_2 As New Label With {
                    .Text = "Geobus id",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            Dim clm_6 As New Label With {
                    .Text = "Write cal",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' The Status column reports whether the device was found with firmware or without.
            Dim clm_4 As New Label With {
                    .Text = "Status",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold)
                }
            ' The check is case-insensitive because the ID is lowered first. Any ID containing
            ' "without" is shown as having no firmware.
            Dim data_col_4 As New Label With {
                    .Text = IIf((sensor_id.ToLower).Contains("without"), "Without firmware", "With firmare"),
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                }
            ' Get file is disabled for a device reported without firmware. The button has no Name,
            ' so the click handler receives only the print_list entry through Tag.
            Dim btn_col_3 As New Button With {
                    .Tag = print_list(active_pl - 1),
                    .Text = "Get file",
                    .Anchor = AnchorStyles.None,
                    .AutoSize = True,
                    .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
                    .Font = New System.Drawing.Font("", 9, FontStyle.Bold),
                    .Enabled = IIf((sensor_id.ToLower).Contains("without"), False, True)
                }
            ' Write_cal is attached even when the button is disabled; a disabled button raises no
            ' Click.
            AddHandler btn_col_3.Click, AddressOf Write_cal
            ' Four styles: 110 px Sensor, 150 px Geobus id, 150 px Status and 75 px Write cal.
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(clm_1, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_2, 1, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(clm_4, 2, 0)
            tbl_list(active_pl - 1).Controls.Add(data_col_4, 2, 1)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
            tbl_list(active_pl - 1).Controls.Add(clm_6, 3, 0)
            tbl_list(active_pl - 1).Controls.Add(btn_col_3, 3, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = "unknown"
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                .Checked = False
            End With
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ld_list.Add(New Label)
            With ld_list(active_pl - 1)
                ' For unknown devices the ID column shows sensor_type under the "Geobus id"
                ' header, and the checkbox text is fixed to "unknown".
                .Text = sensor_type
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With
            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
        End If
        ' The counter moves only after everything for this row is registered. An exception earlier
        ' in this method skips both increments and the ResumeLayout, while tbl_list and cb_all_new
        ' already hold an entry for the unfinished row.
        active_pl += 1
        ' Counts every row built, whatever its device type.
        check_count += 1
        ' active_pl has already been increased, so active_pl - 2 is the table built in this call.
        ' This balances the SuspendLayout near the top of the method.
        tbl_list(active_pl - 2).ResumeLayout()
        ' Repaints the form at once, so the new row shows up even if the caller keeps the UI
        ' thread busy with the next device.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Click handler for the shared ZeroSheaveLoadBtn, attached in the sheave branch after any
    ''' earlier attachment is removed. sender and e are ignored; the work is left to ZeroSheaveLoad.
    ''' </summary>
    Private Sub ZeroSheaveLoadClick(sender As Object, e As EventArgs)
        ZeroSheaveLoad()
    End Sub

    ''' <summary>
    ''' Same pattern for ZeroSheaveDistanceBtn, forwarding the click to ZeroSheaveDistance and
    ''' ignoring sender and e.
    ''' </summary>
    Private Sub ZeroSheaveDistanceClick(sender As Object, e As EventArgs)
        ZeroSheaveDistance()
    End Sub

#End Region
End Class
