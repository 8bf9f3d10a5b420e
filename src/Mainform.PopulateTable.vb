Imports System.IO
Imports System.Management
Imports System.Runtime.ConstrainedExecution
Imports GeomilMemo
Imports SpreadsheetLight
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing


Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one two-row TableLayoutPanel for a detected device on the first tab page and records
    ''' its controls in the form's per-row lists. The check box goes into cb_all_new, the ID label
    ''' into ld_list, and live-value labels into data_all_list (plus display_all_list in engineering
    ''' mode). function_type chooses the layout. enable_write_cal replaces the readings with a
    ''' Geobus ID and a "Get file" column. Everything is addressed as index active_pl - 1, so
    ''' tbl_list must hold active_pl - 1 panels before its Add, and each list must reach that index
    ''' through the Add made in its branch. active_pl then advances by one for every call.
    ''' </summary>
    Private Sub Populate_table(function_type As String, sensor_type As String, sensor_id As String, num As Integer)


        'ADD TABLE LIST for the last test table

        tbl_list.Add(New System.Windows.Forms.TableLayoutPanel() With {.Location = New System.Drawing.Point(5, (num - 1) * 80 + 221), .CellBorderStyle = TableLayoutPanelCellBorderStyle.Single, .AutoSize = False})
        ' Each panel gets its list of display labels with it, so display_all_list(active_pl - 1)
        ' belongs to this row; only engineering mode fills it.
        display_all_list.Add(New List(Of Label))

        ' default_w is the width of one reading column. Most reading layouts size the panel as a
        ' fixed part plus default_w per reading column, for example 335 + 5 * 95 = 810 px for a
        ' cone.
        Dim default_w As Integer = 95
        ' The panel appended just above is now reached as tbl_list(active_pl - 1). That holds only
        ' while tbl_list had exactly active_pl - 1 entries before the Add. Its Location stacks
        ' rows at y = (num - 1) * 80 + 221, so num 1 sits at 221 and num 3 at 381. With the 70 px
        ' height set later, each panel leaves a 10 px gap above the next one.
        tbl_list(active_pl - 1).Visible = True
        ' Layout is held off while dozens of style changes and cell placements follow. The
        ' matching ResumeLayout at the end of the method addresses this same panel as active_pl -
        ' 2, because active_pl has been incremented by then.
        tbl_list(active_pl - 1).SuspendLayout()
        ' The panel is placed on the first tab page while it is still empty. Its rows, columns and
        ' children are filled in afterwards while layout stays suspended.
        TabControl1.TabPages(0).Controls.Add(tbl_list(active_pl - 1))

        ' "cone" and "tcone" share one layout. They differ only in the number of reading columns
        ' (five against seven) and therefore in column count and panel width.
        If function_type = "cone" Or function_type = "tcone" Then

            ' The check box Name is the sensor ID followed by " cone", for example "A12 cone". Its
            ' Tag is the row number passed in as num, converted to text, for example "3". Both
            ' travel to ToCPTestSelect as part of the sender when the box changes state.
            Dim cb_device As New CheckBox With {.Name = sensor_id & " cone", .Tag = num.ToString}
            ' The check box is brand new, so this RemoveHandler has nothing to remove. The
            ' remove-then-add pairing only changes anything for controls that outlive a single
            ' call, such as the shared form-level buttons used further down.
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            ' The box is appended here and read back below as cb_all_new(active_pl - 1). That
            ' works only while cb_all_new had exactly active_pl - 1 entries before this Add,
            ' keeping it in step with tbl_list.
            cb_all_new.Add(cb_device)

            ' Clearing styles, rows and controls leaves the panel with nothing but what this
            ' branch adds. Column styles are then appended strictly in column order, so the Nth
            ' ColumnStyle added sizes column N - 1.
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            ' Row 0 holds the bold headings and row 1 holds the check box, ID, buttons and live
            ' values of this one device.
            tbl_list(active_pl - 1).RowCount = 2
            ' In reading mode a cone gets 8 columns: Sensor, ID, the Cal. button column and five
            ' readings, 335 + 5 * 95 = 810 px wide. A tcone gets 10 columns and 335 + 7 * 95 =
            ' 1000 px. Write-cal mode always uses the narrower fixed layout below.
            If enable_write_cal = False Then
                If function_type = "cone" Then
                    tbl_list(active_pl - 1).ColumnCount = 8
                    tbl_list(active_pl - 1).Width = 335 + 5 * default_w
                Else
                    tbl_list(active_pl - 1).ColumnCount = 10
                    tbl_list(active_pl - 1).Width = 335 + 7 * default_w

                End If
            Else
                ' The write-cal layout has only Sensor, ID, Geobus ID and Write cal columns, 450
                ' px in total, and no reading labels at all.
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            'STEP 1
            tbl_list(active_pl - 1).Height = 70

            ' Every heading in row 0 follows the same pattern: bold 9-point, centred, with Anchor
            ' None so the auto-sized label floats in the middle of its cell instead of stretching.
            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            ' Column 0 is 110 px wide for the check box that shows the sensor type. Column 1 is
            ' 150 px wide for the sensor ID. Both layouts begin with these two columns.
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            ' Reading mode adds a 70 px column 2 for the "get" button. It sits in row 1 under the
            ' "Cal." heading, which the heading loop below writes at i = 0.
            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The button Name is the 1-based row number (active_pl before the final increment)
                ' converted to text, for example "4" for the fourth panel. It is the only
                ' row-specific value this button carries into Download_cal_new.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' type_loop is the last heading index and type_loop_d the last value index.
                ' Headings start with "Cal.", so there is always one more heading than value. A
                ' cone uses headings 0..5 and values 0..4; a tcone uses headings 0..7 and values
                ' 0..6.
                Dim type_loop As Int16 = 5
                Dim type_loop_d As Int16 = 4
                If function_type = "cone" Then
                    type_loop = 5
                    type_loop_d = 4

                Else
                    type_loop = 7
                    type_loop_d = 6
                End If

                ' Heading i is placed in column i + 2 of row 0. So "Cal." lands in column 2 above
                ' the get button, and the first reading heading lands in column 3.
                For i = 0 To type_loop
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    ' Each reading heading shows "[Raw]" when EngineeringRequired is False and a
                    ' physical unit otherwise. The fore colour tags each channel: qc blue, fs red,
                    ' u2 green, ix purple and iy violet.
                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            If EngineeringRequired = False Then
                                l_colums.Text = "qc [Raw]"
                            Else
                                l_colums.Text = "qc [MPa]"
                            End If
                            l_colums.ForeColor = Color.Blue

                        Case 2
                            If EngineeringRequired = False Then
                                l_colums.Text = "fs [Raw]"
                            Else
                                l_colums.Text = "fs [MPa]"
                            End If

                            l_colums.ForeColor = Color.Red

                        Case 3
                            If EngineeringRequired = False Then
                                l_colums.Text = "u2 [Raw]"
                            Else
                                l_colums.Text = "u2 [MPa]"
                            End If

                            l_colums.ForeColor = Color.Green
                        Case 4
                            If EngineeringRequired = False Then
                                l_colums.Text = "ix [Raw]"
                            Else
                                l_colums.Text = "ix [°]"
                            End If

                            l_colums.ForeColor = Color.Purple
                        Case 5
                            If EngineeringRequired = False Then
                                l_colums.Text = "iy [Raw]"
                            Else
                                l_colums.Text = "iy [°]"
                            End If
                            l_colums.ForeColor = Color.Violet
                        ' Cases 6 and 7 are reached only when type_loop is 7, that is for a tcone.
                        ' The PCB temperature heading reads °C in both raw and engineering mode.
                        Case 6
                            l_colums.Text = "PCB T [°C]"


                        Case 7
                            If EngineeringRequired = False Then
                                l_colums.Text = "Body T [Raw]"
                            Else
                                l_colums.Text = "Body T [°C]"
                            End If
                    End Select


                    ' Every heading, including "Cal." at i = 0, appends its own default_w column
                    ' style. Reading columns are therefore 95 px wide each.
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                ' A new inner list of value labels is appended for this row and then addressed as
                ' data_all_list(active_pl - 1). The outer list must already hold one entry for
                ' each earlier row for this index to hit the new list.
                data_all_list.Add(New List(Of Label))

                ' Value label i goes to row 1, column i + 3, directly under heading i + 1. Cone
                ' values 0..4 fill columns 3..7, and tcone values 0..6 fill columns 3..9.
                For i As Int16 = 0 To type_loop_d
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        ' "-" stands for a reading that has not arrived yet. The fixed 75×24 size
                        ' with AutoSize off keeps the cell steady as the text changes length.
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With
                    ' In engineering mode the raw labels are still created and stored in
                    ' data_all_list but never placed. Their cells stay free for the engineering
                    ' labels added next.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If


                Next


                ' Engineering mode builds a parallel set in display_all_list with the same count
                ' as the raw labels, placed in the same cells i + 3. The raw values are then held
                ' off-screen while these labels show converted units.
                If EngineeringRequired = True Then
                    For i As Int16 = 0 To type_loop_d
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)


                    Next
                End If
            Else
                ' In write-cal mode, column 2 shows the Geobus ID taken from print_list(active_pl
                ' - 1), and column 3 holds the "Get file" button.
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' The button carries function_type in Name and the Geobus ID in Tag, for example
                ' Name "cone". Those two strings are what Write_cal can read back from its sender.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If

            ' The check box is configured after the mode branch, so both layouts share it. Its
            ' text shows sensor_type, while its Name keeps the ID-based string set at creation.
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' The box is new and already unchecked, so setting Checked to False leaves
                ' CheckState unchanged. ToCPTestSelect is therefore not raised here.
                .Checked = False

            End With


            ' Row 1, column 0 receives the check box. The matching ID label from ld_list goes into
            ' column 1 right after.
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

            ' ld_list is appended and read back at active_pl - 1, the same index used for the
            ' panel and the check box of this row.
            ld_list.Add(New Label)

            With ld_list(active_pl - 1)
                .Text = sensor_id
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 8, FontStyle.Regular)
            End With

            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)
            ' Only row 0 gets an explicit 30 px style. Row 1 has no style of its own within the 70
            ' px panel height.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

        ElseIf function_type = "magneto" Then

            ' The magneto row has the same structure as a cone row but only two tilt readings. Its
            ' check box Name is the ID plus " Magneto", and its Tag holds the row number as text.
            Dim cb_device As New CheckBox With {.Name = sensor_id & " Magneto", .Tag = num.ToString}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            ' Reading mode uses 5 columns and 335 + 2 * 95 = 525 px: Sensor, ID, Cal. and the ix
            ' and iy columns.
            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnCount = 5

                tbl_list(active_pl - 1).Width = 335 + 2 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            'STEP 1
            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' As in the cone row, Name holds the 1-based row number as text for
                ' Download_cal_new.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Headings 0..2 give "Cal.", ix and iy in columns 2..4. Values 0..1 go to columns
                ' 3..4 under the two tilt headings.
                Dim type_loop As Integer = 2
                Dim type_loop_d As Int16 = 1

                For i = 0 To type_loop
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    ' Only the tilt headings switch between "[Raw]" and degrees. They keep the
                    ' same purple and violet tags as the cone's ix and iy.
                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            If EngineeringRequired = False Then
                                l_colums.Text = "ix [Raw]"
                            Else
                                l_colums.Text = "ix [°]"
                            End If

                            l_colums.ForeColor = Color.Purple
                        Case 2
                            If EngineeringRequired = False Then
                                l_colums.Text = "iy [Raw]"
                            Else
                                l_colums.Text = "iy [°]"
                            End If
                            l_colums.ForeColor = Color.Violet

                    End Select


                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                ' This row gets one inner list of two raw labels. It must land at index active_pl
                ' - 1, in step with the panel.
                data_all_list.Add(New List(Of Label))

                For i As Int16 = 0 To type_loop_d
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With
                    ' As for the cone, raw labels are placed only when engineering units are off.
                    ' Otherwise they are kept off-screen.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If


                Next


                ' In engineering mode, two display labels take cells (3,1) and (4,1) in place of
                ' the raw ones.
                If EngineeringRequired = True Then
                    For i As Int16 = 0 To type_loop_d
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)


                    Next
                End If

            Else
                ' The write-cal layout is identical to the cone's: a Geobus ID column of 100 px
                ' and a Write cal column of 75 px with the "Get file" button.
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "magneto" and Tag with the Geobus ID identify this row to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If


            ' The check box is set up for both modes, with sensor_type as its text and
            ' left-anchored in column 0.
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
            ' Only the heading row gets the 30 px style, as in the other rows.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

        ElseIf function_type = "UXO" Then

            ' The UXO check box Name is the ID with "UXO" appended and no separating space, for
            ' example "A12UXO". Tag is the row number as text.
            Dim cb_device As New CheckBox With {.Name = sensor_id & "UXO", .Tag = num.ToString}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            ' Same sizes as the magneto: 5 columns and 525 px for readings, 4 columns and 450 px
            ' for write cal.
            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnCount = 5

                tbl_list(active_pl - 1).Width = 335 + 2 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            'STEP 1
            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Name is the 1-based row number as text, as for the other rows with a Cal.
                ' column.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Headings 0..2 and values 0..1, exactly as in the magneto layout.
                Dim type_loop As Integer = 2
                Dim type_loop_d As Int16 = 1

                For i = 0 To type_loop
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            ' For UXO both branches of each tilt heading produce the same "[°]"
                            ' text, so the heading looks identical in both modes. Only the value
                            ' labels follow EngineeringRequired.
                            If EngineeringRequired = False Then
                                l_colums.Text = "ix [°]"
                            Else
                                l_colums.Text = "ix [°]"
                            End If

                            l_colums.ForeColor = Color.Purple
                        Case 2
                            If EngineeringRequired = False Then
                                l_colums.Text = "iy [°]"
                            Else
                                l_colums.Text = "iy [°]"
                            End If
                            l_colums.ForeColor = Color.Violet

                    End Select


                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                ' One inner list with two raw labels for this row, addressed at active_pl - 1.
                data_all_list.Add(New List(Of Label))

                For i As Int16 = 0 To type_loop_d
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With
                    ' Raw labels fill columns 3 and 4 only when engineering units are off.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If


                Next


                ' Engineering mode puts two display labels into the same cells instead.
                If EngineeringRequired = True Then
                    For i As Int16 = 0 To type_loop_d
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)


                    Next
                End If

            Else
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "UXO" and the Geobus ID in Tag go with the click into Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If


            ' The check box shows sensor_type in both modes and starts unchecked.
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

        ElseIf function_type = "PLcone" Then


            ' The PLcone check box has the constant Name "PLcone" and no Tag. So unlike the cone
            ' rows, it carries no row number or sensor ID to ToCPTestSelect.
            Dim cb_device As New CheckBox With {.Name = "PLcone"}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            ' Reading mode uses 10 columns and a fixed 1005 px. For comparison, the default_w
            ' formula for seven reading columns, 335 + 7 * 95, gives 1000.
            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnCount = 10
                tbl_list(active_pl - 1).Width = 1005
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If

            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The get button's Name is the 1-based row number as text, as in the other
                ' calibrated rows.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Headings 0..7 cover Cal., qc, plate x and y, ix, iy, PCB T and body T in columns
                ' 2..9. The plate headings take the place of a cone's fs and u2 and keep their red
                ' and green tags.
                For i As Int16 = 0 To 7
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            If EngineeringRequired = False Then
                                l_colums.Text = "qc [Raw]"
                            Else
                                l_colums.Text = "qc [MPa]"
                            End If
                            l_colums.ForeColor = Color.Blue

                        Case 2
                            If EngineeringRequired = False Then
                                l_colums.Text = "Plate x [Raw]"
                            Else
                                l_colums.Text = "Plate x [°]"
                            End If
                            l_colums.ForeColor = Color.Red

                        Case 3
                            If EngineeringRequired = False Then
                                l_colums.Text = "Plate y [Raw]"
                            Else
                                l_colums.Text = "Plate y [°]"
                            End If
                            l_colums.ForeColor = Color.Green
                        Case 4
                            If EngineeringRequired = False Then
                                l_colums.Text = "ix [Raw]"
                            Else
                                l_colums.Text = "ix [°]"
                            End If
                            l_colums.ForeColor = Color.Purple

                        Case 5
                            If EngineeringRequired = False Then
                                l_colums.Text = "iy [Raw]"
                            Else
                                l_colums.Text = "iy [°]"
                            End If
                            l_colums.ForeColor = Color.Violet
                        Case 6
                            l_colums.Text = "PCB T [°C]"


                        Case 7
                            If EngineeringRequired = False Then
                                l_colums.Text = "Body T [Raw]"
                            Else
                                l_colums.Text = "Body T [°C]"
                            End If
                    End Select
                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next

                ' One inner list per row again, addressed at active_pl - 1 right after this Add.
                data_all_list.Add(New List(Of Label))

                ' Seven values, 0..6, sit under headings 1..7 in columns 3..9.
                For i As Int16 = 0 To 6
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)

                    End With
                    ' Raw labels appear only when engineering units are off, as for the cone.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If
                Next


                ' Engineering mode places seven display labels into the same cells.
                If EngineeringRequired = True Then
                    For i As Int16 = 0 To 6
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)

                    Next
                End If
            Else
                ' The write-cal layout is shared with the other rows: Geobus ID and a "Get file"
                ' button named by function_type.
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If


            ' The check box shows sensor_type and starts unchecked, so no CheckStateChanged is
            ' raised while building.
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


        ElseIf function_type = "Temperature module" Then

            ' The temperature module check box Name is function_type itself, so every such row's
            ' box has the same Name.
            Dim cb_device As New CheckBox With {.Name = function_type}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            ' The form is widened to 1200 px whenever a temperature module row is built, whatever
            ' its current width.
            Me.Width = 1200

            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' Reading mode uses 8 columns and 330 + 5 * 95 = 805 px. Write cal uses 4 columns
                ' and 450 px.
                tbl_list(active_pl - 1).ColumnCount = 8
                tbl_list(active_pl - 1).Width = 330 + 5 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The get button's Name is the 1-based row number as text.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Headings 0..4 give "Cal." and four temperature channels in columns 2..6,
                ' coloured like the cone channels.
                For i As Int16 = 0 To 4
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            l_colums.Text = "Temperature 1"
                            l_colums.ForeColor = Color.Blue

                        Case 2
                            l_colums.Text = "Temperature 2"
                            l_colums.ForeColor = Color.Red

                        Case 3
                            l_colums.Text = "Temperature 3"
                            l_colums.ForeColor = Color.Green
                        Case 4
                            l_colums.Text = "Temperature 4"
                            l_colums.ForeColor = Color.Purple
                        Case 5
                            l_colums.Text = "Update frequency"
                            l_colums.ForeColor = Color.Violet
                    End Select


                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                ' One inner list of value labels for this row, addressed at active_pl - 1.
                data_all_list.Add(New List(Of Label))

                ' The four value labels start at "0" rather than "-". They are placed in every
                ' mode, so this row's display_all_list entry stays empty.
                For i As Int16 = 0 To 3
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "0"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With

                    ' Value i sits in column i + 3, under "Temperature i+1".
                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)
                Next
            Else
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "Temperature module" and the Geobus ID in Tag carry the row to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If


            ' The check box setup is shared by both modes.
            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' Unlike most rows, this box starts checked. ToCPTestSelect is already attached,
                ' so the change from False to True raises CheckStateChanged while the row is still
                ' being built.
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

        ElseIf function_type = "adbox" Then

            ' The AD box check box has the constant Name "adbox" and no Tag.
            Dim cb_device As New CheckBox With {.Name = "adbox"}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            ' The form is widened to 1200 px, as for the temperature module.
            Me.Width = 1200
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' The column count follows ADBoxChannelCount: two ID columns, one Cal. column and
                ' one per channel. With 8 channels that is 2 + 8 + 1 = 11 columns and 330 + 8 * 95
                ' = 1090 px.
                tbl_list(active_pl - 1).ColumnCount = (2 + ADBoxChannelCount) + 1
                tbl_list(active_pl - 1).Width = 330 + ADBoxChannelCount * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The get button's Name is the 1-based row number as text.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Headings run from 0 to ADBoxChannelCount: "Cal." plus one per channel. The cases
                ' stop at 8, so a ninth channel would get a heading with no text.
                For i As Int16 = 0 To ADBoxChannelCount
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1

                            ' In engineering mode, channels 1 to 5 take the cone-style names qc,
                            ' plate x, plate y, ix and iy with the same colours. Otherwise they
                            ' read "Channel n [raw]".
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 1 [raw]"
                            Else
                                l_colums.Text = "qc [MPa]"
                            End If
                            l_colums.ForeColor = Color.Blue

                        Case 2
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 2 [raw]"
                            Else
                                l_colums.Text = "Plate x [°]"
                            End If
                            l_colums.ForeColor = Color.Red

                        Case 3
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 3 [raw]"
                            Else
                                l_colums.Text = "Plate y [°]"
                            End If
                            l_colums.ForeColor = Color.Green
                        Case 4
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 4 [raw]"
                            Else
                                l_colums.Text = "ix [°]"
                            End If
                            l_colums.ForeColor = Color.Purple
                        Case 5
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 5 [raw]"
                            Else
                                l_colums.Text = "iy [°]"
                            End If
                            l_colums.ForeColor = Color.Violet
                        ' Channel 6 reads "[raw]" in both modes. Channels 7 and 8 switch to
                        ' "[Count]" in engineering mode.
                        Case 6


                            l_colums.Text = "Channel 6 [raw]"

                        Case 7
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 7 [raw]"
                            Else
                                l_colums.Text = "Channel 7 [Count]"
                            End If

                        Case 8
                            If EngineeringRequired = False Then
                                l_colums.Text = "Channel 8 [raw]"
                            Else
                                l_colums.Text = "Channel 8 [Count]"
                            End If

                    End Select

                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                data_all_list.Add(New List(Of Label))

                ' There is one raw value label per channel, 0..ADBoxChannelCount - 1, placed under
                ' headings 1..ADBoxChannelCount in columns 3 onward.
                For i As Int16 = 0 To ADBoxChannelCount - 1
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "0"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With
                    ' Raw labels are placed only when engineering units are off, as for the cone.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If


                Next


                ' In engineering mode this row's display list is addressed at active_pl - 1.
                If EngineeringRequired = True Then
                    ' The engineering set is fixed at eight labels, 0..7, in columns 3..10,
                    ' regardless of ADBoxChannelCount.
                    For i As Int16 = 0 To 7
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "0"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)

                    Next
                End If
            Else
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "adbox" and the Geobus ID in Tag go to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If


            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = False
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' The box starts checked and, with its handler attached, raises ToCPTestSelect
                ' during construction, as the temperature module does.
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

            ' The sheave check box has the constant Name "Sheave" and no Tag.
            Dim cb_device As New CheckBox With {.Name = "Sheave"}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' Reading mode uses 9 columns and 340 + 6 * 95 = 910 px. Write-cal mode is 555 px
                ' here, wider than the 450 px of the calibrated sensors.
                tbl_list(active_pl - 1).ColumnCount = 9
                tbl_list(active_pl - 1).Width = 340 + 6 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 555
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            ' All headings and buttons of both modes are built up front. Only those of the chosen
            ' mode are placed; the others are never added to the panel.
            Dim l_load_a As New Windows.Forms.Label With {.Text = "Load [N]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_erev_a As New Windows.Forms.Label With {.Text = "Pulses", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            Dim l_distance_a As New Windows.Forms.Label With {.Text = "Distance [m]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_speed_a As New Windows.Forms.Label With {.Text = "Speed [m/s]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_settings_a As New Windows.Forms.Label With {.Text = "Settings", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_zero_load_a As New Windows.Forms.Label With {.Text = "Zero Load", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            Dim l_zero_distance_a As New Windows.Forms.Label With {.Text = "Zero Distance", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

            ' Name "sheave" and the Geobus ID in Tag identify the row to Write_cal.
            Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

            ' The Change button's Name is this row's Geobus ID, from print_list(active_pl - 1).
            Dim b_change_settings As New Button With {.Name = print_list(active_pl - 1), .Text = "Change", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}


            ' Write_cal is attached whatever the mode, but the button is placed only in write-cal
            ' mode.
            RemoveHandler b_get_file.Click, AddressOf Write_cal
            AddHandler b_get_file.Click, AddressOf Write_cal

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The heading order is Pulses (70 px), Distance [m], Speed [m/s] and Load [N] in
                ' columns 2..5, then Settings, Zero Load and Zero Distance in columns 6..8.
                tbl_list(active_pl - 1).Controls.Add(l_erev_a, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_distance_a, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_speed_a, 4, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_load_a, 5, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_settings_a, 6, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_zero_load_a, 7, 0)


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_zero_distance_a, 8, 0)

                data_all_list.Add(New List(Of Label))


                ' The four value labels start at column 2 because this row has no Cal. column.
                ' Value 0 is pulses, 1 distance, 2 speed and 3 load.
                For i As Int16 = 0 To 3
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        ' At 80×20, value labels here are slightly wider and shorter than the
                        ' 75×24 cells of the calibrated rows.
                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next


                ' The Change button sits under Settings and calls ChangeSheaveSettings.
                tbl_list(active_pl - 1).Controls.Add(b_change_settings, 6, 1)
                ' ZeroSheaveLoadBtn and ZeroSheaveDistanceBtn are single form-level buttons.
                ' Adding a control to this panel removes it from any panel that held it before, so
                ' they appear only on the most recently built sheave row.
                tbl_list(active_pl - 1).Controls.Add(ZeroSheaveLoadBtn, 7, 1)
                ' The Name is overwritten with the Geobus ID of the latest sheave row that was
                ' built.
                ZeroSheaveLoadBtn.Name = print_list(active_pl - 1)


                tbl_list(active_pl - 1).Controls.Add(ZeroSheaveDistanceBtn, 8, 1)
                ZeroSheaveDistanceBtn.Name = print_list(active_pl - 1)
            Else

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' b_change_settings is new, so only the AddHandler has an effect.
            RemoveHandler b_change_settings.Click, AddressOf ChangeSheaveSettings
            AddHandler b_change_settings.Click, AddressOf ChangeSheaveSettings

            RemoveHandler ZeroSheaveLoadBtn.Click, AddressOf ZeroSheaveLoadClick
            RemoveHandler ZeroSheaveDistanceBtn.Click, AddressOf ZeroSheaveDistanceClick

            ' The zero buttons call ZeroSheaveLoad and ZeroSheaveDistance through small handlers
            ' that pass no arguments on, so those routines never receive the clicked button as sender.
            AddHandler ZeroSheaveLoadBtn.Click, AddressOf ZeroSheaveLoadClick
            AddHandler ZeroSheaveDistanceBtn.Click, AddressOf ZeroSheaveDistanceClick

            ' Here the box auto-sizes to its text, while the cone-family rows keep a fixed size.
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

            ' The check box is placed last, in cell (0,1), after the ID label.
            tbl_list(active_pl - 1).Controls.Add(cb_all_new(active_pl - 1), 0, 1)

        ElseIf function_type = "junction" Then

            ' The junction box check box has the constant Name "Junction box".
            Dim cb_device As New CheckBox With {.Name = "Junction box"}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' Both modes use 6 columns. The reading width is 336 + 3 * 95 = 621 px; the
                ' write-cal width is 605 px.
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 336 + 3 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 605
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_ping As New Windows.Forms.Label With {.Text = "Prox", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_analog As New Windows.Forms.Label With {.Text = "Pulses", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_mode As New Windows.Forms.Label With {.Text = "Mode", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_total_force As New Windows.Forms.Label With {.Text = "Total force", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_gpio_1 As New Windows.Forms.Label With {.Text = "GPIO2", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_gpio_2 As New Windows.Forms.Label With {.Text = "GPIO2", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            ' In this branch the variable names do not match their text. l_geobus_id shows "Write
            ' cal", l_geobus_id_val shows "Geobus ID", and l_geobus_id_set shows the ID value
            ' itself.
            Dim l_geobus_id As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            ' The ON and OFF buttons both carry the Geobus ID in Name, so Switchon_jb_io and
            ' Switchoff_jb_io get the same identifier.
            Dim b_on As New Button With {.Name = print_list(active_pl - 1), .Text = "ON", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            Dim l_geobus_id_val As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_geobus_id_set As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

            Dim b_off As New Button With {.Name = print_list(active_pl - 1), .Text = "OFF", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

            Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            RemoveHandler b_get_file.Click, AddressOf Write_cal
            AddHandler b_get_file.Click, AddressOf Write_cal


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Reading mode headings are Prox (70 px), Pulses, Mode and Total force in columns
                ' 2..5.
                tbl_list(active_pl - 1).Controls.Add(l_ping, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_analog, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_mode, 4, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_total_force, 5, 0)

                data_all_list.Add(New List(Of Label))


                ' Four values fill columns 2..5 under those headings, starting at column 2 as
                ' there is no Cal. column.
                For i As Int16 = 0 To 3
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else


                ' The write-cal layout of the junction box adds output control. Columns 2 and 3
                ' hold the Geobus ID and "Get file"; columns 4 and 5 hold the ON and OFF buttons,
                ' both headed "GPIO2".
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_set, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_gpio_1, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(b_on, 4, 1)


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))

                tbl_list(active_pl - 1).Controls.Add(l_gpio_2, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(b_off, 5, 1)
            End If


            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' The handlers are attached in both modes, though ON and OFF are placed only in
            ' write-cal mode.
            RemoveHandler b_on.Click, AddressOf Switchon_jb_io
            RemoveHandler b_off.Click, AddressOf Switchoff_jb_io

            AddHandler b_on.Click, AddressOf Switchon_jb_io
            AddHandler b_off.Click, AddressOf Switchoff_jb_io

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
            ' The latch2 check box is created inline with Name "latch2" and no ToCPTestSelect
            ' handler, so toggling it runs nothing from here.
            cb_all_new.Add(New CheckBox With {.Name = "latch2"})

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If enable_write_cal = False Then
                ' Both modes use 7 columns: 905 px for readings and 545 px for write cal.
                tbl_list(active_pl - 1).ColumnCount = 7
                tbl_list(active_pl - 1).Width = 905
            Else
                tbl_list(active_pl - 1).ColumnCount = 7
                tbl_list(active_pl - 1).Width = 545
            End If

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            ' The Status heading uses a 10-point font, one size above the other headings.
            Dim l_status As New Windows.Forms.Label With {.Text = "Status", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 10, FontStyle.Bold)}

            Dim l_top_endstop As New Windows.Forms.Label With {.Text = "Top", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_bottom_endstop As New Windows.Forms.Label With {.Text = "Bottom", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_alarm As New Windows.Forms.Label With {.Text = "Alarm", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            Dim l_pressure As New Windows.Forms.Label With {.Text = "Pressure", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            ' The Silent check box drives Silent_buzzer through CheckedChanged. In reading mode it
            ' sits under the Alarm heading.
            Dim l_silent_buzzer As New CheckBox With {.Text = "Silent", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            RemoveHandler l_silent_buzzer.CheckedChanged, AddressOf Silent_buzzer
            AddHandler l_silent_buzzer.CheckedChanged, AddressOf Silent_buzzer

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)
            If enable_write_cal = False Then


                ' The 265 px Status column is the widest reading column. Top, Bottom, Pressure and
                ' Alarm follow in columns 3..6 at 95 px each.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 265))
                tbl_list(active_pl - 1).Controls.Add(l_status, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_top_endstop, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_bottom_endstop, 4, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_pressure, 5, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_alarm, 6, 0)

                ' This 140 px style is a further column style after the Alarm column. The Silent
                ' box itself is placed in cell (6,1).
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 140))
                tbl_list(active_pl - 1).Controls.Add(l_silent_buzzer, 6, 1)

                tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

                ' In reading mode the check box and ID label are set up here, inside the branch.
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

                data_all_list.Add(New List(Of Label))


                ' Four values fill columns 2..5: status, top, bottom and pressure. The Alarm
                ' column holds the Silent box instead of a value.
                For i As Int16 = 0 To 3
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next
            Else


                ' In this branch Write_cal is attached only in write-cal mode, right where the
                ' button is placed.
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' This block runs in both modes. In write-cal mode it is what gives the check box its
            ' text and puts it in column 0.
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
        ElseIf function_type = "latch" Then

            ' The latch check box is created inline with Name "latch" and, like latch2, no
            ' ToCPTestSelect handler.
            cb_all_new.Add(New CheckBox With {.Name = "latch"})

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If enable_write_cal = False Then

                ' Both modes use 6 columns: 810 px for readings and 450 px for write cal.
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 810
            Else
                tbl_list(active_pl - 1).ColumnCount = 6

                tbl_list(active_pl - 1).Width = 450
            End If


            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_status As New Windows.Forms.Label With {.Text = "Status", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_top_endstop As New Windows.Forms.Label With {.Text = "Top", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_bottom_endstop As New Windows.Forms.Label With {.Text = "Bottom", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_alarm As New Windows.Forms.Label With {.Text = "Alarm buzzer", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_silent_buzzer As New CheckBox With {.Text = "Silent", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            RemoveHandler l_silent_buzzer.CheckedChanged, AddressOf Silent_buzzer
            AddHandler l_silent_buzzer.CheckedChanged, AddressOf Silent_buzzer

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)
            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then

                ' Reading columns are Status (265 px), Top, Bottom and Alarm buzzer (95 px each).
                ' There is no pressure column, unlike latch2.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 265))
                tbl_list(active_pl - 1).Controls.Add(l_status, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_top_endstop, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_bottom_endstop, 4, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_alarm, 5, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 140))
                ' The Silent box sits under "Alarm buzzer" in cell (5,1).
                tbl_list(active_pl - 1).Controls.Add(l_silent_buzzer, 5, 1)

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

                data_all_list.Add(New List(Of Label))


                ' Three values fill columns 2..4: status, top and bottom.
                For i As Int16 = 0 To 2
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next


            Else

                ' Write_cal is attached to "Get file" only in write-cal mode, as in latch2.
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
            End If

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' This block runs in both modes and is what sets up the check box in write-cal mode.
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

            ' The orcatool check box Name is function_type and it reports through ToCPTestSelect.
            Dim cb_device As New CheckBox With {.Name = function_type}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' Reading mode uses 8 columns and 337 + 4 * 95 = 717 px. Write cal uses 4 columns
                ' and 455 px.
                tbl_list(active_pl - 1).ColumnCount = 8
                tbl_list(active_pl - 1).Width = 337 + 4 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 455
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_pulses As New Windows.Forms.Label With {.Text = "Pulse", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_stroke As New Windows.Forms.Label With {.Text = "Stroke [cm]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_velocity As New Windows.Forms.Label With {.Text = "V [cm/s]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_win_reset As New Windows.Forms.Label With {.Text = "Reset", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Width = 80, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_win_setting As New Windows.Forms.Label With {.Text = "Wireline", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}
            RemoveHandler b_get_file.Click, AddressOf Write_cal
            AddHandler b_get_file.Click, AddressOf Write_cal


            ' bt_reset is a form-level button reused by every orcatool row. Removing Resets_stoke
            ' before adding it keeps a single subscription, so one click runs it once however many
            ' rows were built.
            RemoveHandler bt_reset.Click, AddressOf Resets_stoke
            AddHandler bt_reset.Click, AddressOf Resets_stoke

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' Reading headings are Pulse (70 px), Stroke [cm] and V [cm/s], then Reset and
                ' Wireline.
                tbl_list(active_pl - 1).Controls.Add(l_pulses, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_stroke, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_velocity, 4, 0)

                ' Adding bt_reset here takes it out of any earlier panel. Its Name then becomes
                ' this row's Geobus ID.
                tbl_list(active_pl - 1).Controls.Add(bt_reset, 5, 1)
                bt_reset.Name = print_list(active_pl - 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_win_reset, 5, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_win_setting, 6, 0)

                ' The Location is overridden once the panel lays the button out in cell (6,1). The
                ' button opens ShowWirelineActions.
                Dim b_start_form As New Windows.Forms.Button With {.Text = "Wireline mode", .Name = "StartWirelineForm", .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Height = 25, .AutoSize = True, .Font = New System.Drawing.Font("", 10, FontStyle.Regular), .Anchor = AnchorStyles.None, .Location = New System.Drawing.Point(10, 5)}
                tbl_list(active_pl - 1).Controls.Add(b_start_form, 6, 1)

                RemoveHandler b_start_form.Click, AddressOf ShowWirelineActions
                AddHandler b_start_form.Click, AddressOf ShowWirelineActions
                data_all_list.Add(New List(Of Label))


                ' Three values, starting at "0", fill columns 2..4: pulse, stroke and velocity.
                ' AutoSize lets each label follow its text, so the Size set here is only a
                ' starting size.
                For i As Int16 = 0 To 2
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "0"
                        .Anchor = AnchorStyles.None
                        .AutoSize = True
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 20)

                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next

            Else
                ' The write-cal layout is the shared Geobus ID and Get file pair.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)


            End If

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' The box starts unchecked, so no CheckStateChanged is raised while building.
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
            ' The decrement is wrapped so that any exception it raises is swallowed and the row is
            ' still built.
            Try
                NumberOfDevicesFoundForSending -= 1 'subtract 1 bec, its a tabel now
            Catch ex As Exception

            End Try
            ' The BMS check box Name is function_type, with ToCPTestSelect attached.
            Dim cb_device As New CheckBox With {.Name = function_type}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            ' Reading mode uses 7 columns and 337 + 7 * 95 = 1002 px. Write cal uses 4 columns and
            ' 455 px.
            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnCount = 7
                tbl_list(active_pl - 1).Width = 337 + 7 * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 455
            End If


            tbl_list(active_pl - 1).Height = 70
            tbl_list(active_pl - 1).RowCount = 2

            ' Here the header row style is added before any column style. Row and column styles
            ' are separate collections, so the order between them does not matter.
            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then
                Dim l_battery_cap As New Windows.Forms.Label With {.Text = "Battery capacity", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_charger As New Windows.Forms.Label With {.Text = "Charger", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_load As New Windows.Forms.Label With {.Text = "Enable load", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' The Enable, Disable and Start buttons carry the 0-based row index as Name, for
                ' example "2" for the third panel. That is one less than the 1-based number on the
                ' "get" buttons of calibrated rows.
                Dim b_load_enable = New Button With {.Name = active_pl - 1, .Text = "Enable", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_load_d As New Windows.Forms.Label With {.Text = "Disable load", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim b_load_disable = New Button With {.Name = active_pl - 1, .Text = "Disable", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                Dim l_bms_test As New Windows.Forms.Label With {.Text = "Diagnose", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim b_bms_calculate = New Button With {.Name = active_pl - 1, .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                ' bms_ctr collects the enable and disable buttons of every BMS row built.
                bms_ctr.Add(b_load_enable)
                bms_ctr.Add(b_load_disable)

                ' The 357 px battery column is wide enough for the 335 px panel holding the bar
                ' and percentage label.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 357))
                tbl_list(active_pl - 1).Controls.Add(l_battery_cap, 2, 0)


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_charger, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_load, 4, 0)


                tbl_list(active_pl - 1).Controls.Add(b_load_enable, 4, 1)


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_load_d, 5, 0)

                tbl_list(active_pl - 1).Controls.Add(b_load_disable, 5, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))

                tbl_list(active_pl - 1).Controls.Add(l_bms_test, 6, 0)


                tbl_list(active_pl - 1).Controls.Add(b_bms_calculate, 6, 1)

                RemoveHandler b_load_enable.Click, AddressOf Enable_BMS_load
                RemoveHandler b_load_disable.Click, AddressOf Disable_BMS_load
                RemoveHandler b_bms_calculate.Click, AddressOf Bms_cell_vc

                AddHandler b_load_enable.Click, AddressOf Enable_BMS_load
                AddHandler b_load_disable.Click, AddressOf Disable_BMS_load
                AddHandler b_bms_calculate.Click, AddressOf Bms_cell_vc

                ' The initial button state comes from the last known load status. On leaves only
                ' Disable clickable; off leaves only Enable clickable. If both flags are False,
                ' both buttons stay enabled. If both are True, the off block runs second and wins.
                If bms_on_status_last = True Then
                    b_load_enable.Enabled = False
                    b_load_disable.Enabled = True
                End If
                If bms_off_status_last = True Then
                    b_load_enable.Enabled = True
                    b_load_disable.Enabled = False
                End If

                ' prog_list and batter_perc_l grow by one per battery row and are read at
                ' active_bms_bar - 1. So active_bms_bar must equal their count right after the
                ' Add. The counter is shared by BMS and BMS2 rows.
                prog_list.Add(New ProgressBar With {.Dock = DockStyle.Left, .Width = 280})

                Dim bar As ProgressBar = prog_list(active_bms_bar - 1)


                ' The panel holds the 280 px bar docked left and the percentage label at x = 280 +
                ' 10 = 290, y = 2, both within its 335 px width.
                Dim pb As New Panel With {.Width = 335, .Height = 20, .Anchor = AnchorStyles.None, .Name = "battery percentage"}

                batter_perc_l.Add(New Label With {.Text = "%", .AutoSize = False, .Font = New System.Drawing.Font("", 10, FontStyle.Regular), .Anchor = AnchorStyles.None, .Location = New System.Drawing.Point(bar.Width + 10, 2)})
                Dim bat_prec_lab As Label = batter_perc_l(active_bms_bar - 1)

                pb.Controls.Add(bar)
                pb.Controls.Add(bat_prec_lab)
                tbl_list(active_pl - 1).Controls.Add(pb, 2, 1)
                ' bms_dic maps the 0-based row index to the 0-based bar index. For example, a BMS
                ' in the third panel with no earlier battery rows stores key 2 with value 0.
                bms_dic.Add(active_pl - 1, active_bms_bar - 1)
                ' The counter advances only after use, so the next battery row of either kind gets
                ' the next bar and label.
                active_bms_bar += 1

                ' This row has a single value label, under the Charger heading in cell (3,1).
                data_all_list.Add(New List(Of Label))

                data_all_list(active_pl - 1).Add(New Label())

                With data_all_list(active_pl - 1)(0)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Size = New Size(75, 20)
                End With

                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(0), 3, 1)
            Else

                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "BMS" and the Geobus ID in Tag identify the row to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

            End If

            ' The check box setup is shared by both modes.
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

            ' As for BMS, the decrement is wrapped so any exception is swallowed and construction
            ' continues.
            Try
                NumberOfDevicesFoundForSending -= 1 'subtract 1 bec, its a tabel now
            Catch ex As Exception

            End Try

            Dim cb_device As New CheckBox With {.Name = "BMS2"}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)
            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()
            If enable_write_cal = False Then
                ' Reading mode uses 8 columns and 335 + 6 * 95 + 20 = 925 px. Write cal uses 4
                ' columns and 455 px.
                tbl_list(active_pl - 1).ColumnCount = 8
                tbl_list(active_pl - 1).Width = 335 + 6 * default_w + 20
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 455
            End If


            tbl_list(active_pl - 1).Height = 70
            tbl_list(active_pl - 1).RowCount = 2

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then


                Dim l_battery_cap As New Windows.Forms.Label With {.Text = "Battery capacity", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_charger As New Windows.Forms.Label With {.Text = "Charging", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_ups As New Windows.Forms.Label With {.Text = "UPS mode", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_standby As New Windows.Forms.Label With {.Text = "Standby", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' BMS2UPSModeBtn and BMS2StandbyBtn are form-level buttons shared by all BMS2
                ' rows. Each build moves them into this panel and appends them to bms2_ctr again.
                bms2_ctr.Add(BMS2UPSModeBtn)
                bms2_ctr.Add(BMS2StandbyBtn)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 360))
                tbl_list(active_pl - 1).Controls.Add(l_battery_cap, 2, 0)


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_charger, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
                tbl_list(active_pl - 1).Controls.Add(l_ups, 4, 0)
                ' Placing the shared UPS button here detaches it from any previously built BMS2
                ' panel.
                tbl_list(active_pl - 1).Controls.Add(BMS2UPSModeBtn, 4, 1)

                tbl_list(active_pl - 1).Controls.Add(l_standby, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(BMS2StandbyBtn, 5, 1)

                ' Remove-then-add keeps exactly one Click subscription on each shared button
                ' across repeated builds, so a click toggles UPS or requests standby once.
                RemoveHandler BMS2UPSModeBtn.Click, AddressOf Bms2UPSToggle
                RemoveHandler BMS2StandbyBtn.Click, AddressOf Bms2_Standby

                AddHandler BMS2UPSModeBtn.Click, AddressOf Bms2UPSToggle
                AddHandler BMS2StandbyBtn.Click, AddressOf Bms2_Standby

                ' The tooltip is set on both the button and its heading, so hovering either one
                ' shows the explanation.
                ToolTip1.SetToolTip(BMS2UPSModeBtn, "Pressing this button toggles the UPS function. The current UPS mode is shown in the button")
                ToolTip1.SetToolTip(l_ups, "Pressing this button toggles the UPS function. The current UPS mode is shown in the button")

                ToolTip1.SetToolTip(BMS2StandbyBtn, "Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!")
                ToolTip1.SetToolTip(l_standby, "Are you sure you want to put the Batter pack 2 in standby mode. The only way to disable standby mode is by giving the battery pack a physical power cycle!")

                ' The bar uses the Continuous style. Otherwise it follows the same bar and label
                ' structure as BMS, in the same shared prog_list.
                prog_list.Add(New ProgressBar With {.Dock = DockStyle.Left, .Width = 280, .Style = ProgressBarStyle.Continuous})

                Dim bar As ProgressBar = prog_list(active_bms_bar - 1)
                Dim pb As New Panel With {.Width = 335, .Height = 20, .Anchor = AnchorStyles.None, .Name = "battery percentage"}

                batter_perc_l.Add(New Label With {.Text = "%", .AutoSize = False, .Font = New System.Drawing.Font("", 10, FontStyle.Regular), .Anchor = AnchorStyles.None, .Location = New System.Drawing.Point(bar.Width + 10, 2)})
                Dim bat_prec_lab As Label = batter_perc_l(active_bms_bar - 1)

                pb.Controls.Add(bar)
                pb.Controls.Add(bat_prec_lab)
                tbl_list(active_pl - 1).Controls.Add(pb, 2, 1)
                ' bms2_dic is the BMS2 counterpart of bms_dic: 0-based row index to bar index
                ' within the shared prog_list.
                bms2_dic.Add(active_pl - 1, active_bms_bar - 1)
                active_bms_bar += 1

                data_all_list.Add(New List(Of Label))

                ' A single value label goes under the Charging heading, in cell (3,1).
                data_all_list(active_pl - 1).Add(New Label())

                With data_all_list(active_pl - 1)(0)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                End With

                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(0), 3, 1)
            Else

                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "BMS2" and the Geobus ID in Tag go to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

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

            ' The pressure check box is named "Psensor" and has no ToCPTestSelect handler. Its
            ' 10-point font is replaced by the 9-point one set further down.
            cb_all_new.Add(New CheckBox With {.Name = "Psensor", .Font = New System.Drawing.Font("", 10, FontStyle.Regular)})

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If enable_write_cal = False Then

                ' Reading mode uses 6 columns and 850 px. Write cal uses 4 columns and 455 px.
                tbl_list(active_pl - 1).ColumnCount = 6
                tbl_list(active_pl - 1).Width = 850
            Else
                tbl_list(active_pl - 1).ColumnCount = 4

                tbl_list(active_pl - 1).Width = 455
            End If


            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_pressure As New Windows.Forms.Label With {.Text = "Pressure [bar]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_pressure_raw As New Windows.Forms.Label With {.Text = "Raw", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_validate_cal As New Windows.Forms.Label With {.Text = "Validate", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_calibration_cal As New Windows.Forms.Label With {.Text = "Calibrate", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            ' For the Validate button, Tag names the sensor kind ("pressure") and Name holds the
            ' sensor ID. Both reach Validate_form_show through the sender.
            Dim b_check_cal = New Windows.Forms.Button With {.Tag = "pressure", .Name = sensor_id, .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            ' The Calibrate button Name joins the sensor ID and the Geobus ID with "|", for
            ' example "P17|5", so one string carries both identifiers.
            Dim b_check_cal_toggle_ = New Windows.Forms.Button With {.Tag = "pressure", .Name = sensor_id & "|" & print_list(active_pl - 1), .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            b_check_cal.Enabled = True

            ' Calibrate is enabled only when cal_psensor is True. Validate is always enabled.
            b_check_cal_toggle_.Enabled = If(cal_psensor = True, True, False)

            ' Both buttons and their handlers exist in every mode, but they are placed only in the
            ' reading layout.
            RemoveHandler b_check_cal.Click, AddressOf Validate_form_show
            RemoveHandler b_check_cal_toggle_.Click, AddressOf Calibratie_pp

            AddHandler b_check_cal.Click, AddressOf Validate_form_show
            AddHandler b_check_cal_toggle_.Click, AddressOf Calibratie_pp
            AddHandler b_check_cal_toggle_.Click, AddressOf Psensor_cal

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then

                ' Reading columns are Pressure [bar] (170 px), Raw (100 px), Validate (150 px) and
                ' Calibrate (150 px). Each of the last two has a Start button.
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
                tbl_list(active_pl - 1).Controls.Add(l_pressure, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_pressure_raw, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(l_validate_cal, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(b_check_cal, 4, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(l_calibration_cal, 5, 0)
                tbl_list(active_pl - 1).Controls.Add(b_check_cal_toggle_, 5, 1)

                data_all_list.Add(New List(Of Label))


                ' Value 0 is the pressure in bold 14-point and value 1 the raw reading in bold
                ' 10-point, in columns 2 and 3.
                For i As Int16 = 0 To 1
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                        If i = 0 Then
                            .Font = New System.Drawing.Font("", 14, FontStyle.Bold)
                        Else
                            .Font = New System.Drawing.Font("", 10, FontStyle.Bold)

                        End If

                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next

            Else

                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "pressure" and the Geobus ID in Tag identify this row to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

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
            ' The load cell check box is named "Load cell" with no ToCPTestSelect handler. Its
            ' font is later replaced by 9-point.
            cb_all_new.Add(New CheckBox With {.Name = "Load cell", .Font = New System.Drawing.Font("", 10, FontStyle.Regular)})

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Height = 70

            If enable_write_cal = False Then

                ' Reading mode uses 5 columns and 700 px: Force, Raw and Validate after the ID
                ' part.
                tbl_list(active_pl - 1).ColumnCount = 5
                tbl_list(active_pl - 1).Width = 700
            Else
                tbl_list(active_pl - 1).ColumnCount = 4

                tbl_list(active_pl - 1).Width = 455
            End If


            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_loadcell As New Windows.Forms.Label With {.Text = "Force [kN]", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_loadcell_raw As New Windows.Forms.Label With {.Text = "Raw", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_validate_cal As New Windows.Forms.Label With {.Text = "Validate", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            ' The Validate button has Tag "loadcell" and the sensor ID as Name, the same scheme as
            ' the pressure sensor, so Validate_form_show can tell the kinds apart.
            Dim b_check_cal = New Windows.Forms.Button With {.Tag = "loadcell", .Name = sensor_id, .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold), .Enabled = True}

            RemoveHandler b_check_cal.Click, AddressOf Validate_form_show
            AddHandler b_check_cal.Click, AddressOf Validate_form_show

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            If enable_write_cal = False Then


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 170))
                tbl_list(active_pl - 1).Controls.Add(l_loadcell, 2, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_loadcell_raw, 3, 0)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
                tbl_list(active_pl - 1).Controls.Add(l_validate_cal, 4, 0)
                tbl_list(active_pl - 1).Controls.Add(b_check_cal, 4, 1)


                data_all_list.Add(New List(Of Label))


                ' Value 0 is the force in bold 15-point and value 1 the raw reading in bold
                ' 10-point, in columns 2 and 3.
                For i As Int16 = 0 To 1
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter

                        If i = 0 Then
                            .Font = New System.Drawing.Font("", 15, FontStyle.Bold)
                        Else
                            .Font = New System.Drawing.Font("", 10, FontStyle.Bold)

                        End If

                        .Size = New Size(80, 20)
                    End With


                    tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
                Next

            Else

                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "loadcell" and the Geobus ID in Tag go to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

            End If

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                .Text = sensor_type
                .Anchor = AnchorStyles.Left
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                ' The box starts checked. No handler is attached to it, so nothing runs on this
                ' change.
                .Checked = True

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
        ElseIf function_type = "Gateway" Then

            ' The decrement is wrapped as in the battery rows, so any exception is swallowed.
            Try
                NumberOfDevicesFoundForSending -= 1 'subtract 1 bec, its a tabel now
            Catch ex As Exception

            End Try

            ' The gateway check box is named "Gateway" and has no ToCPTestSelect handler.
            cb_all_new.Add(New CheckBox With {.Name = "Gateway", .Font = New System.Drawing.Font("", 10, FontStyle.Regular)})

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            ' There is no write-cal variant. The gateway always gets 7 columns and 335 + 4 * 95 =
            ' 715 px.
            tbl_list(active_pl - 1).ColumnCount = 7
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Width = 335 + 4 * default_w
            tbl_list(active_pl - 1).Height = 70


            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_node_nr As New Windows.Forms.Label With {.Text = "Node nr", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_wireless_mode As New Windows.Forms.Label With {.Text = "Tweeter", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_init_c As New Windows.Forms.Label With {.Text = "Init. cycle", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_parrot As New Windows.Forms.Label With {.Text = "Parrot status", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim l_stop_c As New Windows.Forms.Label With {.Text = "Stop cycle", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            ' All four gateway buttons carry this row's Geobus ID as Name.
            Dim b_set_val = New Windows.Forms.Button With {.Name = print_list(active_pl - 1), .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim b_start_c = New Windows.Forms.Button With {.Name = print_list(active_pl - 1), .Text = "Start", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
            Dim b_stop_c = New Windows.Forms.Button With {.Name = print_list(active_pl - 1), .Text = "Stop", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim b_get = New Windows.Forms.Button With {.Name = print_list(active_pl - 1), .Text = "Get", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
            tbl_list(active_pl - 1).Controls.Add(l_node_nr, 2, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(l_init_c, 4, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(l_wireless_mode, 3, 0)
            tbl_list(active_pl - 1).Controls.Add(b_set_val, 4, 1)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(l_parrot, 5, 0)
            tbl_list(active_pl - 1).Controls.Add(b_get, 5, 1)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 95))
            tbl_list(active_pl - 1).Controls.Add(l_stop_c, 6, 0)
            tbl_list(active_pl - 1).Controls.Add(b_stop_c, 6, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            ' Each button is linked to its own wireless routine: node number update, start cycle,
            ' stop cycle and fetch of the latest wireless device.
            RemoveHandler b_set_val.Click, AddressOf Update_wireless_node_nr
            RemoveHandler b_start_c.Click, AddressOf Start_wireless_section
            RemoveHandler b_stop_c.Click, AddressOf Stop_wireless_section
            RemoveHandler b_get.Click, AddressOf GetLatestWirelessDevice

            AddHandler b_set_val.Click, AddressOf Update_wireless_node_nr
            AddHandler b_start_c.Click, AddressOf Start_wireless_section
            AddHandler b_stop_c.Click, AddressOf Stop_wireless_section
            AddHandler b_get.Click, AddressOf GetLatestWirelessDevice

            ' The box starts unchecked, so no event is raised.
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

            ' Two value labels in columns 2 and 3 hold the gateway readings. They are created in
            ' every mode.
            data_all_list.Add(New List(Of Label))

            For i As Int16 = 0 To 1
                data_all_list(active_pl - 1).Add(New Label())

                With data_all_list(active_pl - 1)(i)
                    .Text = "-"
                    .Anchor = AnchorStyles.None
                    .AutoSize = False
                    .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                    .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                    .Size = New Size(80, 20)
                End With


                tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 2, 1)
            Next
        ElseIf function_type = "mAInputDevice" Then

            ' The mA input device check box is named by function_type and reports through
            ' ToCPTestSelect.
            Dim cb_device As New CheckBox With {.Name = function_type}
            RemoveHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            AddHandler cb_device.CheckStateChanged, AddressOf ToCPTestSelect
            cb_all_new.Add(cb_device)

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            tbl_list(active_pl - 1).RowCount = 2

            If enable_write_cal = False Then
                ' Column count and width follow mAInputDevice.NumberOfSensors. With 4 sensors that
                ' is 2 + 4 + 1 = 7 columns and 335 + 4 * 95 = 715 px.
                tbl_list(active_pl - 1).ColumnCount = (2 + mAInputDevice.NumberOfSensors) + 1
                tbl_list(active_pl - 1).Width = 335 + mAInputDevice.NumberOfSensors * default_w
            Else
                tbl_list(active_pl - 1).ColumnCount = 4
                tbl_list(active_pl - 1).Width = 450
            End If


            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_sensor_id As New Windows.Forms.Label With {.Text = "ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)


            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_id, 1, 0)


            If enable_write_cal = False Then
                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70))
                ' The get button's Name is the 1-based row number as text.
                Dim b_get_cal As New Windows.Forms.Button With {.Font = New System.Drawing.Font("", 8, FontStyle.Regular), .Text = "get", .Name = active_pl, .Anchor = AnchorStyles.None, .Width = 50}
                RemoveHandler b_get_cal.Click, AddressOf Download_cal_new
                AddHandler b_get_cal.Click, AddressOf Download_cal_new

                tbl_list(active_pl - 1).Controls.Add(b_get_cal, 2, 1)


                ' Heading i for i from 1 is built from DeviceConstants(i - 1) as "SensorName
                ' [Unit]". The first four channels get the blue, red, green and purple tags.
                For i = 0 To mAInputDevice.NumberOfSensors
                    Dim l_colums As New Windows.Forms.Label With {.Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

                    Select Case i
                        Case 0
                            l_colums.Text = "Cal."
                        Case 1
                            l_colums.Text = mAInputDevice.DeviceConstants(0).SensorName & " [" & mAInputDevice.DeviceConstants(0).Unit & "]"
                            l_colums.ForeColor = Color.Blue

                        Case 2
                            l_colums.Text = mAInputDevice.DeviceConstants(1).SensorName & " [" & mAInputDevice.DeviceConstants(1).Unit & "]"
                            l_colums.ForeColor = Color.Red

                        Case 3
                            l_colums.Text = mAInputDevice.DeviceConstants(2).SensorName & " [" & mAInputDevice.DeviceConstants(2).Unit & "]"
                            l_colums.ForeColor = Color.Green
                        Case 4
                            l_colums.Text = mAInputDevice.DeviceConstants(3).SensorName & " [" & mAInputDevice.DeviceConstants(3).Unit & "]"
                            l_colums.ForeColor = Color.Purple


                        ' From the fifth channel onward the heading is black. A failing lookup is
                        ' swallowed, leaving that heading without text rather than stopping the
                        ' build.
                        Case Else
                            Try
                                l_colums.Text = mAInputDevice.DeviceConstants(i - 1).SensorName & " [" & mAInputDevice.DeviceConstants(i - 1).Unit & "]"
                                l_colums.ForeColor = Color.Black
                            Catch ex As Exception

                            End Try

                    End Select

                    tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, default_w))
                    tbl_list(active_pl - 1).Controls.Add(l_colums, i + 2, 0)
                Next


                data_all_list.Add(New List(Of Label))

                ' There is one raw value per sensor, 0..NumberOfSensors - 1, in columns 3 onward
                ' under headings 1..NumberOfSensors.
                For i As Int16 = 0 To mAInputDevice.NumberOfSensors - 1
                    data_all_list(active_pl - 1).Add(New Label())

                    With data_all_list(active_pl - 1)(i)
                        .Text = "-"
                        .Anchor = AnchorStyles.None
                        .AutoSize = False
                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                        .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                        .Size = New Size(75, 24)
                    End With
                    ' Raw labels are placed only when engineering units are off, following the
                    ' cone pattern.
                    If EngineeringRequired = False Then
                        tbl_list(active_pl - 1).Controls.Add(data_all_list(active_pl - 1)(i), i + 3, 1)

                    End If


                Next


                ' Engineering mode adds as many display labels as sensors, in the same cells.
                If EngineeringRequired = True Then
                    For i As Int16 = 0 To mAInputDevice.NumberOfSensors - 1
                        display_all_list(active_pl - 1).Add(New Label())

                        With display_all_list(active_pl - 1)(i)
                            .Text = "-"
                            .Anchor = AnchorStyles.None
                            .AutoSize = False
                            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                            .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
                            .Size = New Size(75, 24)
                        End With

                        tbl_list(active_pl - 1).Controls.Add(display_all_list(active_pl - 1)(i), i + 3, 1)

                    Next
                End If
            Else
                Dim l_geobus_id As New Label With {.Text = "Geobus ID", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                Dim l_geobus_id_val As New Label With {.Text = print_list(active_pl - 1), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}

                Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                ' Name "mAInputDevice" and the Geobus ID in Tag go to Write_cal.
                Dim b_get_file As New Button With {.Name = function_type, .Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}
                RemoveHandler b_get_file.Click, AddressOf Write_cal
                AddHandler b_get_file.Click, AddressOf Write_cal


                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100))
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 2, 0)
                tbl_list(active_pl - 1).Controls.Add(l_geobus_id_val, 2, 1)

                tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
                tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
                tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)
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
        ElseIf function_type = "unknown" Then

            ' The decrement is wrapped so any exception is swallowed, as for the battery and
            ' gateway rows.
            Try
                NumberOfDevicesFoundForSending -= 1 'subtract 1 bec, its a tabel now
            Catch ex As Exception

            End Try

            ' The unknown-device check box is named by function_type and has no handler.
            cb_all_new.Add(New CheckBox With {.Name = function_type})
            data_all_list.Add(New List(Of Label))

            tbl_list(active_pl - 1).ColumnStyles.Clear()
            tbl_list(active_pl - 1).RowStyles.Clear()
            tbl_list(active_pl - 1).Controls.Clear()

            ' Every mode uses 4 columns and 580 px: Sensor, Geobus id, Status and Write cal.
            tbl_list(active_pl - 1).ColumnCount = 4
            tbl_list(active_pl - 1).RowCount = 2
            tbl_list(active_pl - 1).Width = 580

            tbl_list(active_pl - 1).Height = 70

            Dim l_sensor_type As New Windows.Forms.Label With {.Text = "Sensor", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_geobus_id As New Label With {.Text = "Geobus id", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_write_cal As New Label With {.Text = "Write cal", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            Dim l_status As New Windows.Forms.Label With {.Text = "Status", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold)}

            ' The status text comes from a case-insensitive search of sensor_id for "without". For
            ' example, "Device WITHOUT fw" gives "Without firmware"; any other ID gives the "With"
            ' text.
            Dim l_status_val As New Windows.Forms.Label With {.Text = If(sensor_id.ToLower.Contains("without"), "Without firmware", "With firmare"), .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Regular)}


            ' "Get file" is disabled by the same "without" test that sets the status. This button
            ' has no Name, only the Geobus ID in its Tag.
            Dim b_get_file As New Button With {.Tag = print_list(active_pl - 1), .Text = "Get file", .Anchor = AnchorStyles.None, .AutoSize = True, .TextAlign = System.Drawing.ContentAlignment.MiddleLeft, .Font = New System.Drawing.Font("", 9, FontStyle.Bold), .Enabled = If(sensor_id.ToLower.Contains("without"), False, True)}

            RemoveHandler b_get_file.Click, AddressOf Write_cal
            AddHandler b_get_file.Click, AddressOf Write_cal

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 110))
            tbl_list(active_pl - 1).Controls.Add(l_sensor_type, 0, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_geobus_id, 1, 0)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 150))
            tbl_list(active_pl - 1).Controls.Add(l_status, 2, 0)
            tbl_list(active_pl - 1).Controls.Add(l_status_val, 2, 1)

            tbl_list(active_pl - 1).ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 75))
            tbl_list(active_pl - 1).Controls.Add(l_write_cal, 3, 0)
            tbl_list(active_pl - 1).Controls.Add(b_get_file, 3, 1)

            tbl_list(active_pl - 1).RowStyles.Add(New RowStyle(SizeType.Absolute, 30))

            With cb_all_new(active_pl - 1)
                ' The check box text is the fixed word "unknown", not sensor_type.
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
                ' The label in column 1, under the Geobus id heading, shows sensor_type instead of
                ' sensor_id.
                .Text = sensor_type
                .Anchor = AnchorStyles.None
                .AutoSize = True
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .Font = New System.Drawing.Font("", 9, FontStyle.Regular)
            End With

            tbl_list(active_pl - 1).Controls.Add(ld_list(active_pl - 1), 1, 1)

        End If

        ' This runs after every branch, including a function_type that matched none. The next call
        ' therefore always addresses the next index.
        active_pl += 1
        ' check_count advances together with active_pl, once per call.
        check_count += 1

        ' active_pl was just incremented, so active_pl - 2 is the panel built by this call. This
        ' releases the SuspendLayout taken at the start.
        tbl_list(active_pl - 2).ResumeLayout()
        ' The form is invalidated and repainted at once, so the new row shows without waiting for
        ' the next paint cycle.
        Me.Refresh()
    End Sub

    Private Sub ZeroSheaveLoadClick(sender As Object, e As EventArgs)
        ZeroSheaveLoad()
    End Sub

    Private Sub ZeroSheaveDistanceClick(sender As Object, e As EventArgs)
        ZeroSheaveDistance()
    End Sub
End Class
