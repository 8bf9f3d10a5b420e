Imports System.Data.SqlClient
Imports System.IO
Imports SpreadsheetLight

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copied from the manual begin and end record boxes when a download starts; they are hex text,
    ''' as the record count calculation parses them in base 16.
    ''' </summary>
    Friend OrcaStartAddress As String
    Friend OrcaStopAddress As String
    ''' <summary>
    ''' Filled by the two database lookups in the download handler; when no row matches, the
    ''' previous value is kept.
    ''' </summary>
    Friend OrcaDatabaseStopID As Integer
    Friend OrcaDatabaseStartID As Integer
#Region "Cal"
    Private dl_st_time As DateTime
    Private ttl_bits As Long
    ''' <summary>
    ''' Encoder value = raw * inverted - offline_current_p + offline_depth_p, e.g. raw 1000,
    ''' inverted 1, current 200, depth 50 gives 850.
    ''' </summary>
    Private offline_depth_p As Integer
    Private offline_current_p As Integer
    ''' <summary>
    ''' Decimal string of end minus begin record number; stays empty when either box is empty or
    ''' unparsable.
    ''' </summary>
    Private total_rd As String
#End Region
#Region "Wireline"
#End Region

#Region "Create Excl file rows of wireline raw and processed data"
    ''' <summary>
    ''' Turns temp_flash_ls into three outputs that share one timestamp: a raw log of the lines as
    ''' received, a "|"-separated pre-processed log and an .xlsx workbook. The calibration values go
    ''' into header cells B1 to B11 first, and if any of them fails to convert the method stops
    ''' after the raw log. Each hex line is then scanned block by block. Each time both a 33 block
    ''' (encoder value) and a 34 block (measurement channels) have been seen, one spreadsheet row
    ''' and one log row are written.
    ''' </summary>
    Private Sub DumpDataSpreadsheetlight(ByRef _Wireline_cone As String, ByRef _qc_zero As String, ByRef _fs_zero As String, ByRef _u_zero As String, ByRef _gain_ch0 As Double, ByRef _gain_ch1 As Double, ByRef _gain_ch2 As Double, ByRef _zero_ixiy0 As Integer, ByRef _zero_ixiy1 As Integer, ByRef _k_ixiy0 As String, ByRef _k_ixiy1 As String)
        Dim qc As String = "N/A"
        Dim fs As String = "N/A"
        Dim u2 As String = "N/A"
        Dim Inc_mag As String = "N/A"
        Dim Temp As String = "N/A"
        Dim row_nr As Integer
        Dim rec_len As Integer
        Try
            Using spr_sht As New SLDocument
                ' One timestamp in yyyy_MM_dd HH_mm_ss form names all three files, so the raw log,
                ' pre-processed log and workbook of one run can be matched.
                Dim curr_time As DateTime = DateTime.Now
                Dim full_out_path As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\" & "Processed_" & curr_time.ToString("yyyy_MM_dd HH_mm_ss") & ".xlsx"
                spr_sht.RenameWorksheet(spr_sht.GetCurrentWorksheetName, "Raw data")
                spr_sht.SetCellValue("A1", "Calibrated cone id")
                spr_sht.SetCellValue("A2", "Calibrated cone ch1 zero value")
                spr_sht.SetCellValue("A3", "Calibrated cone ch1 gain raw2kn")
                spr_sht.SetCellValue("A4", "Calibrated cone ch2 zero value")
                spr_sht.SetCellValue("A5", "Calibrated cone ch2 gain raw2kn")
                spr_sht.SetCellValue("A6", "Calibrated cone ch3 zero value")
                spr_sht.SetCellValue("A7", "Calibrated cone ch3 gain raw2kn")
                spr_sht.SetCellValue("A8", "Calibrated cone ch4 zero value")
                spr_sht.SetCellValue("A9", "Calibrated cone ch4 gain raw2kn")
                spr_sht.SetCellValue("A10", "Calibrated cone ch5 zero value")
                spr_sht.SetCellValue("A11", "Calibrated cone ch5 gain raw2kn")
                Dim cone_out_str As String = ""
                Dim cur_dpth As String = ""
                Dim preprocessed_str As String = ""
                Dim raw_w As System.IO.StreamWriter
                ' The raw log is written and closed before any calibration check, so it survives a
                ' failed processing run. The folders must exist, or StreamWriter throws and the
                ' outer catch resets the buttons and reports the failure.
                raw_w = New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\WireLine\" & "Raw_" & curr_time.ToString("yyyy_MM_dd HH_mm_ss") & ".log")
                For Each raw_flash_rd In temp_flash_ls
                    raw_w.WriteLine(raw_flash_rd)
                Next
                raw_w.Close()
                Dim i As Integer
                i = 0
                Dim cone_w As System.IO.StreamWriter
                cone_w = New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\" & "Pre-Processed_" & curr_time.ToString("yyyy_MM_dd HH_mm_ss") & ".log")
                Try
                    ' Column B holds the cone ID in B1, then the zero/gain pairs B2/B3, B4/B5 and
                    ' B6/B7 that the J, K and L formulas reference. B8 to B11 hold the inclination
                    ' values, which are informational because D and E already contain converted
                    ' numbers. A non-numeric zero makes Convert.ToInt32 throw into the catch
                    ' below.
                    spr_sht.SetCellValue("B1", _Wireline_cone)
                    spr_sht.SetCellValue("B2", Convert.ToInt32(_qc_zero))
                    spr_sht.SetCellValue("B3", _gain_ch0)
                    spr_sht.SetCellValue("B4", Convert.ToInt32(_fs_zero))
                    spr_sht.SetCellValue("B5", _gain_ch1)
                    spr_sht.SetCellValue("B6", Convert.ToInt32(_u_zero))
                    spr_sht.SetCellValue("B7", _gain_ch2)
                    spr_sht.SetCellValue("B8", Convert.ToInt32(_zero_ixiy0))
                    spr_sht.SetCellValue("B9", Convert.ToDouble(_k_ixiy0))
                    spr_sht.SetCellValue("B10", Convert.ToInt32(_zero_ixiy1))
                    spr_sht.SetCellValue("B11", Convert.ToDouble(_k_ixiy1))
                    cone_w.WriteLine("Calibrated cone id|" & _Wireline_cone & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch1 zero value|" & _qc_zero & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch1 gain raw2kn|" & _gain_ch0.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch2 zero value|" & _fs_zero & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch2 gain raw2kn|" & _gain_ch1.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch3 zero value|" & _u_zero & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch3 gain raw2kn|" & _gain_ch2.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch4 zero value|" & _zero_ixiy0.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch4 gain raw2kn|" & _k_ixiy0.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch5 zero value|" & _zero_ixiy1.ToString & Constants.vbCrLf)
                    cone_w.WriteLine("Calibrated cone ch5 gain raw2kn|" & _k_ixiy1.ToString & Constants.vbCrLf)


                Catch ex As Exception
                    ' Exit Sub leaves the Using, so the workbook is disposed unsaved; the
                    ' processing buttons have not been disabled yet at this point.
                    Me.TxtBoxStatusLog.SelectionColor = Color.Red
                    Me.TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Processing failed, missing cone data. But raw data is stored" & vbNewLine)
                    Me.TxtBoxStatusLog.SelectionColor = Color.Black
                    Console.WriteLine("Error! - cone info missing")
                    Console.WriteLine(ex.ToString)
                    cone_w.Close()
                    Exit Sub
                End Try
                spr_sht.SetCellValue("A13", "qc_raw")
                spr_sht.SetCellValue("B13", "fs_raw")
                spr_sht.SetCellValue("C13", "u2_raw")
                spr_sht.SetCellValue("D13", "x inclination [°]")
                spr_sht.SetCellValue("E13", "y inclination [°]")
                spr_sht.SetCellValue("F13", "external_temperature")
                spr_sht.SetCellValue("G13", "encoder_value")
                spr_sht.SetCellValue("H13", "sequence_number")

                spr_sht.SetCellValue("J13", "qc [kN]")

                spr_sht.SetCellValue("K13", "fs [kN]")

                spr_sht.SetCellValue("L13", "u2 [bar]")

                spr_sht.SetCellValue("M13", "Incination [°]")
                spr_sht.SetCellValue("N13", "Temperature[°C]")
                cone_w.WriteLine("qc_raw|fs_raw|u2_raw|ix_raw|iy_raw|ext_temp|encoder_pulses|cycle_number|" & Constants.vbCrLf)
                ' The processing buttons on this form and on the Wireline and Controls forms are
                ' disabled for the run; ResetProcessButtons is called at the end and from the
                ' outer catch.
                Wireline.BtnProcessWirelineData.Enabled = False
                Controls_form.BtnProcess.Enabled = False
                BtnManualWirelineProcess.Enabled = False
                BtnProcessWirelineFromDatabase.Enabled = False
                For flash_idx As Integer = 0 To temp_flash_ls.Count - 1
                    Dim fl_per_dpth = temp_flash_ls(flash_idx)
                    ' Only the part before the first "|" is parsed, and empty parts are skipped.
                    Dim flash_rd_dt As String = fl_per_dpth.Split("|")(0)
                    Dim flash_len = Len(flash_rd_dt)
                    If flash_len > 0 Then
                        Dim dt_start_ind As Integer = 0
                        ' Finds the first "02" at an even offset so scanning stays aligned on hex
                        ' byte pairs; if none is found, scanning starts at 0.
                        For ind = 0 To Len(flash_rd_dt) Step 2
                            If Mid(flash_rd_dt, ind + 1, 2) = "02" Then
                                dt_start_ind = ind
                                Exit For
                            End If
                        Next
                        Console.WriteLine(dt_start_ind.ToString & " start index")
                        Console.WriteLine(flash_len.ToString & " last index")
                        ' Each block handler advances j by its length minus 2 and Step 2 adds the
                        ' rest, so every iteration lands on the next block's first byte;
                        ' unrecognised pairs are stepped over two characters at a time.
                        For j As Long = dt_start_ind To flash_len Step 2
                            Dim full_rc_dt As String = ""
                            ' A 02 block is 16 hex characters: 14 are skipped here and the loop
                            ' step adds 2.
                            If Mid(flash_rd_dt, j + 1, 2) = "02" Then
                                j = j + 14
                            ElseIf Mid(flash_rd_dt, j + 1, 2) = "33" Then
                                ' A 33 block is 26 hex characters; the 8 after the two marker
                                ' characters are a signed 32-bit hex count, e.g. "000003E8" is
                                ' 1000. A parse error is logged and leaves cur_dpth unchanged.
                                full_rc_dt = full_rc_dt & Mid(flash_rd_dt, j + 1, 26)
                                Try
                                    cur_dpth = ((Convert.ToInt32(full_rc_dt.Substring(2, 8), 16) * inverted) - offline_current_p + offline_depth_p).ToString()
                                Catch ex As Exception
                                    Console.WriteLine("Excel error3:")
                                    Console.WriteLine(ex.Message)
                                End Try
                                j = j + 24
                            ElseIf Mid(fl_per_dpth, j + 1, 2) = "34" Then
                                Try
                                    ' The 4 hex characters at offset 12 give the payload length in
                                    ' bytes; the block is 16 header characters plus two per byte,
                                    ' e.g. 28 gives 72 characters.
                                    Dim rec_data_len As String = Convert.ToInt16(Mid(flash_rd_dt, j + 13, 4), 16)
                                    rec_len = ((CDbl(rec_data_len) * 2) + 16)
                                    full_rc_dt = full_rc_dt & Mid(flash_rd_dt, j + 1, rec_len)
                                    ' Payload fields by offset: 16, 24 and 32 are signed 32-bit
                                    ' values, and 44 and 48 are signed 16-bit, so "FFFF" reads as
                                    ' -1. Offset 48 feeds channel4 and offset 44 feeds channel5.
                                    channel1 = Format(Convert.ToInt32(full_rc_dt.Substring(16, 8), 16), "")
                                    channel2 = Format(Convert.ToInt32(full_rc_dt.Substring(24, 8), 16), "")
                                    channel3 = Format(Convert.ToInt32(full_rc_dt.Substring(32, 8), 16), "")
                                    channel4 = Format(Convert.ToInt16(full_rc_dt.Substring(48, 4), 16), "")
                                    channel5 = Format(Convert.ToInt16(full_rc_dt.Substring(44, 4), 16), "")
                                    ' Uses the form's zero_ixiy and k_ixiy arrays, not the
                                    ' _zero_ixiy and _k_ixiy parameters written to the header; the
                                    ' strings are converted implicitly and the result is stored
                                    ' back as a string.
                                    channel4 = (channel4 - zero_ixiy(0)) * k_ixiy(0)
                                    channel5 = (channel5 - zero_ixiy(1)) * k_ixiy(1)

                                    ' Only a 28-byte payload carries the unsigned 16-bit value at
                                    ' offset 52; shorter payloads get "N/A" in that field.
                                    If rec_data_len = 28 Then
                                        channel6 = Convert.ToUInt16(full_rc_dt.Substring(52, 4), 16).ToString()
                                        i = i + 1
                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    Else
                                        channel6 = "N/A"
                                        i = i + 1
                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    End If
                                Catch ex5 As Exception
                                    Console.WriteLine("cone_out_str build error:")
                                    Console.WriteLine(ex5.Message)
                                End Try
                                ' Together with the loop step this moves j exactly rec_len
                                ' characters forward; if parsing threw before rec_len was set, the
                                ' previous block's length is used, or only the loop step if none.
                                j = j + Math.Max(rec_len - 2, 0)
                            End If

                            ' A row is written only when both a 33 and a 34 block have been seen
                            ' since the last row. Both values are cleared after writing, and
                            ' because they live outside the loops a lone block waits for its
                            ' partner, possibly in a later list entry.
                            If cone_out_str <> "" And cur_dpth <> "" Then

                                ' The addresses use row_nr before it is incremented, so the first
                                ' row lands in row 14 with sequence number 1.
                                Dim r_cell As String = "A" & (row_nr + 14).ToString
                                Dim Y_cell As String = "B" & (row_nr + 14).ToString
                                Dim X_cell As String = "C" & (row_nr + 14).ToString
                                Dim Ix_cell As String = "D" & (row_nr + 14).ToString
                                Dim Iy_cell As String = "E" & (row_nr + 14).ToString
                                Dim T_cell As String = "F" & (row_nr + 14).ToString
                                Dim E_cell As String = "G" & (row_nr + 14).ToString
                                Dim S_cell As String = "H" & (row_nr + 14).ToString
                                Dim qc_col As String = "J" & (row_nr + 14).ToString
                                Dim Fs_col As String = "K" & (row_nr + 14).ToString
                                Dim u2_col As String = "L" & (row_nr + 14).ToString
                                Dim Inc_cell As String = "M" & (row_nr + 14).ToString
                                Dim Temp_cell As String = "N" & (row_nr + 14).ToString

                                tempcount += 1
                                ' e.g. 3 entries with flash_idx 1 give 100 / 2 = 50%.
                                SetProcessButtons(Math.Truncate((flash_idx * 100) / Math.Max(temp_flash_ls.Count - 1, 1)).ToString & "%")
                                row_nr += 1
                                spr_sht.SetCellValue(r_cell, Convert.ToInt32(channel1))
                                spr_sht.SetCellValue(Y_cell, Convert.ToInt32(channel2))
                                spr_sht.SetCellValue(X_cell, Convert.ToInt32(channel3))
                                spr_sht.SetCellValue(Ix_cell, Convert.ToDouble(channel4))
                                spr_sht.SetCellValue(Iy_cell, Convert.ToDouble(channel5))
                                Try
                                    spr_sht.SetCellValue(T_cell, Convert.ToDouble(channel6))
                                Catch ex As Exception
                                    spr_sht.SetCellValue(T_cell, "N/A")
                                End Try

                                spr_sht.SetCellValue(E_cell, cur_dpth)
                                spr_sht.SetCellValue(S_cell, row_nr.ToString())

                                ' For the first row this is "=((A14-B2)*B3)", i.e. (raw - zero) *
                                ' gain taken from the header cells, so editing B2 to B7 in the
                                ' workbook recalculates every row.
                                spr_sht.SetCellValue(qc_col, "=((" & r_cell & "-" & "B2" & ")*" & "B3" & ")")
                                spr_sht.SetCellValue(Fs_col, "=((" & Y_cell & "-" & "B4" & ")*" & "B5" & ")")
                                spr_sht.SetCellValue(u2_col, "=((" & X_cell & "-" & "B6" & ")*" & "B7" & ")")
                                ' Magnitude of the two converted inclinations, e.g. 3 and 4 give
                                ' 5.
                                spr_sht.SetCellValue(Inc_cell, "=(SQRT(" & Ix_cell & "^2+" & Iy_cell & "^2))")
                                ' Same formula as the Temp value below, e.g. 32768 gives 175.72 *
                                ' 0.5 - 46.85 = 41.01.
                                spr_sht.SetCellValue(Temp_cell, "=(((175.72*" & T_cell & ")/65536)-46.85)")

                                ' These variables live outside the loop; Temp is reset for each
                                ' row, so when its conversion throws (channel6 "N/A"), the
                                ' swallowed error leaves "N/A" in that field.
                                Temp = "N/A"
                                Try
                                    qc = ((Convert.ToInt32(channel1) - Convert.ToInt32(_qc_zero)) * _gain_ch0).ToString()
                                    fs = ((Convert.ToInt32(channel2) - Convert.ToInt32(_fs_zero)) * _gain_ch1).ToString()
                                    u2 = ((Convert.ToInt32(channel3) - Convert.ToInt32(_u_zero)) * _gain_ch2).ToString()
                                    Inc_mag = Math.Sqrt((Math.Pow(Convert.ToDouble(channel4), 2) + Math.Pow(Convert.ToDouble(channel5), 2))).ToString
                                    Temp = (((175.72 * Convert.ToDouble(channel6)) / 65536) - 46.85).ToString
                                Catch ex As Exception

                                End Try
                                preprocessed_str = qc & "|" & fs & "|" & u2 & "|" & Inc_mag & "|" & Temp
                                ' Log row: the six channels, the encoder value and the sequence
                                ' number, then qc, fs, u2, inclination and temperature.
                                cone_w.WriteLine(cone_out_str & "|" & cur_dpth & "|" & row_nr.ToString & "|" & preprocessed_str & "|" & Constants.vbCrLf)
                                preprocessed_str = ""
                                cone_out_str = ""
                                cur_dpth = ""
                            End If
                        Next
                    End If
                Next
                Console.WriteLine("test4")
                cone_w.Close()
                ResetProcessButtons()
                ' Saved only after every entry is processed; an exception anywhere above skips the
                ' save.
                spr_sht.SaveAs(full_out_path)
                Me.TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "All flash memory processed" & vbNewLine)

            End Using
        Catch ex As Exception
            ' This path resets the buttons and reports the failure in the status log.
            ResetProcessButtons()
            Me.TxtBoxStatusLog.SelectionColor = Color.Red
            Me.TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Processing failed, processed data not saved" & vbNewLine)
            Me.TxtBoxStatusLog.SelectionColor = Color.Black
            Console.WriteLine(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Starts a manual download, but only while communication is stopped. It records the addresses
    ''' and the calibration ID, optionally looks up the matching database IDs, resets the counters
    ''' and the list that receive the data, and sends the request on sck_bririro when both record
    ''' numbers parse.
    ''' </summary>
    Private Sub BtnManualWireline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnManualWirelineDownload.Click
        Try
            ResetProcessButtons()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        If active_stop = False Then
            MessageBox.Show("Stop communication first")
        Else
            LatestOrcaWirelineStartID = CmbBxStartAddress.Text.Split(")")(0)
            SetDownloadButtons("Downloading data")
            Me.TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Starting manual download of raw wireline data from the orcatool" & vbNewLine)
            Me.function_code = 703
            OrcaStartAddress = TxtBxManualBeginRecord.Text
            OrcaStopAddress = TxtBxManualEndRecord.Text
            ' e.g. "A12 - x" gives "A12".
            OrcaConeCalibrationID = CmbBxCalFiles.Text.Split("-")(0).Trim()
            Try
                If DBUsed Then
                    Dim query As String
                    ' Start ID: the row whose StopAddress equals the begin record and Started = 1;
                    ' if several match, the last one read wins.
                    query = "SELECT ID FROM dbo.Wireline" _
                    & " WHERE StopAddress = @StopAddress" &
                " AND Started = 1"
                    Using SQLFileConnection As New SqlConnection(SQLFileConnectionString)
                    SQLFileConnection.Open()
                    Dim CMD As New SqlCommand(query, SQLFileConnection)
                    CMD.Parameters.AddWithValue("@StopAddress", TxtBxManualBeginRecord.Text)
                    Dim rdr As SqlDataReader = CMD.ExecuteReader()
                    Do While rdr.Read()
                        If Not rdr.IsDBNull(rdr.GetOrdinal("ID")) Then
                            OrcaDatabaseStartID = rdr.GetInt32(rdr.GetOrdinal("ID"))
                        End If
                    Loop
                    ' Closing the connection also ends the open reader, so after reopening the
                    ' same connection can run the second command.
                    SQLFileConnection.Close()
                    SQLFileConnection.Open()
                    ' Stop ID: the row whose StopAddress equals the end record and Started = 0.
                    query = "SELECT ID FROM dbo.Wireline" _
                   & " WHERE StopAddress = @StopAddress" &
                " AND Started = 0"
                    Dim CMD_2 As New SqlCommand(query, SQLFileConnection)
                    CMD_2.Parameters.AddWithValue("@StopAddress", TxtBxManualEndRecord.Text)
                    rdr = CMD_2.ExecuteReader()
                    Do While rdr.Read()
                        If Not rdr.IsDBNull(rdr.GetOrdinal("ID")) Then
                            OrcaDatabaseStopID = rdr.GetInt32(rdr.GetOrdinal("ID"))
                        End If
                    Loop
                    SQLFileConnection.Close()
                    End Using
                End If
            Catch ex As Exception
                ' A failed lookup is only logged to the console, leaves the IDs unchanged, and the
                ' request below is still sent.
                Console.WriteLine(ex.Message)
            End Try
            total_rd = ""
            If TxtBxManualEndRecord.Text = "" Then
                MessageBox.Show("Stopping flash record number cannot be empty")
            ElseIf (TxtBxManualBeginRecord.Text = "") Then
                MessageBox.Show("Starting flash record number cannot be empty")
            Else
                Try
                    ' Both boxes hold hex record numbers, e.g. begin "1A" (26) and end "2F" (47)
                    ' give "21".
                    total_rd = (Convert.ToInt32(TxtBxManualEndRecord.Text, 16) - Convert.ToInt32(TxtBxManualBeginRecord.Text, 16)).ToString()
                Catch ex As Exception
                    MessageBox.Show("Download failed, check record numbers")
                End Try

            End If

            flash_nr_count = 0
            dl_st_time = DateTime.Now
            ttl_bits = 0
            ' Val of an empty total_rd is 0, so temp_flash_ls keeps its contents unless the count
            ' is positive.
            If CInt(Val(total_rd)) > 0 Then
                temp_flash_ls.Clear()
            End If
            If total_rd <> "" Then
                ' Request format is "test_dl|active_ec|begin|end", encoded with the system default
                ' code page.
                Dim dat_2_send As Byte() = System.Text.Encoding.Default.GetBytes("test_dl|" & active_ec & "|" & TxtBxManualBeginRecord.Text & "|" & TxtBxManualEndRecord.Text)
                sck_bririro.Send(dat_2_send, 0, dat_2_send.Length, System.Net.Sockets.SocketFlags.None)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no calibration entry selected this falls back to Dump_data. Otherwise it loads the
    ''' calibration values for the ID before the "-" from the database, then processes the
    ''' downloaded data, so the values are in place before processing.
    ''' </summary>
    Private Sub BtnManualWirelineProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnManualWirelineProcess.Click
        If CmbBxCalFiles.Text = "" Then
            Dump_data(sender, e)
        Else
            Dim oriCalFile As String
            oriCalFile = CmbBxCalFiles.Text.Split("-")(0).Trim()
            GetCalibrationValuesFromDatabase(oriCalFile)
            PreProcessDownloadedWirelineData()
        End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a calibration CSV, starting in the folder named in
    ''' TxtBxRawCalibrationLocation, and passes all its lines to ProcessCalibrationData; cancelling
    ''' the dialog does nothing.
    ''' </summary>
    Private Sub GetCalibrationValuesFromFile()
        OpenFileDialog1.Filter = "Digital cal-files (*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = TxtBxRawCalibrationLocation.Text
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Path As String = OpenFileDialog1.FileName
            Dim Calibration As String() = System.IO.File.ReadAllLines(Path)
            ProcessCalibrationData(Calibration)
        End If
    End Sub

End Class
