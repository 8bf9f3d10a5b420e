' Turns the wireline flash lines collected in temp_flash_ls into a raw log, a pipe-delimited
' pre-processed log and a spreadsheet workbook, and handles the manual download and settings
' controls around that. DumpDataSpreadsheetlight parses each hex-encoded line into header, encoder
' and sensor packages. It pairs one encoder value with one sensor package per output row and
' writes the raw values, spreadsheet formulas and values calibrated in code.
' BtnManualWireline_Click asks the device for a hex range of records and clears temp_flash_ls for
' the incoming lines. The other handlers store checkbox states, the pulses-per-cm factor and the
' running average size as strings in the current user's registry, opening the key or creating it
' when it is missing.
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.Net.Sockets
Imports SpreadsheetLight
Imports System.Math
Imports Microsoft.Win32

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Settings root under HKEY_CURRENT_USER; per-device keys are formed by appending a device name
    ''' to this same path text.
    ''' </summary>
    Friend Const RegSubKey As String = "SOFTWARE\\Contoso\\BRIRIRO-Connect"

    ''' <summary>
    ''' Only the qc, fs and u zero and gain arguments feed the values calibrated in code below; the
    ''' inclination arguments are written only to B8:B11 and the log, while the inclination channels
    ''' are calibrated with the class-level zero_ixiy and k_ixiy.
    ''' </summary>
    Private Sub DumpDataSpreadsheetlight(ByRef _Active_cone As String, ByRef _qc_zero As String, ByRef _fs_zero As String, ByRef _u_zero As String, ByRef _gain_ch0 As Double, ByRef _gain_ch1 As Double, ByRef _gain_ch2 As Double, ByRef _zero_ixiy0 As Integer, ByRef _zero_ixiy1 As Integer, ByRef _k_ixiy0 As String, ByRef _k_ixiy1 As String)
        'Packages format { receivedByte = {int qc_raw, int fs_raw, int us_raw, int Incination_X, int Incination_Y,Int16 External_temp,Int16 Encoder,Int16 Identifar}}
        Dim qc As String = "N/A"
        Dim fs As String = "N/A"
        Dim u2 As String = "N/A"
        Dim inclination As String = "N/A"
        Dim temp_dc As String = "N/A"
        Dim cone_out_str As String = ""
        Dim tram_string As String = ""
        Dim nowtime_excel As DateTime
        Dim path_excel As String
        Dim excel_row As Integer
        Dim writer2 As System.IO.StreamWriter = Nothing
        Try

            ' The Using block disposes the document on every exit, including the early Exit Sub
            ' for bad calibration data, in which case no workbook is saved.
            Using document As New SLDocument()
                nowtime_excel = DateTime.Now
                ' One timestamp names the workbook, the raw log and the pre-processed log, so the
                ' three outputs of a run share the same suffix.
                path_excel = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\Processed_" & nowtime_excel.ToString("yyyy_MM_dd HH_mm_ss") & ".xlsx"
                document.RenameWorksheet(document.GetCurrentWorksheetName, "Raw data")
                document.SetCellValue("A1", "Calibrated cone id")
                document.SetCellValue("A2", "Calibrated cone ch1 zero value")
                document.SetCellValue("A3", "Calibrated cone ch1 gain raw2kn")
                document.SetCellValue("A4", "Calibrated cone ch2 zero value")
                document.SetCellValue("A5", "Calibrated cone ch2 gain raw2kn")
                document.SetCellValue("A6", "Calibrated cone ch3 zero value")
                document.SetCellValue("A7", "Calibrated cone ch3 gain raw2kn")
                document.SetCellValue("A8", "Calibrated cone ch4 zero value")
                document.SetCellValue("A9", "Calibrated cone ch4 gain raw2kn")
                document.SetCellValue("A10", "Calibrated cone ch5 zero value")
                document.SetCellValue("A11", "Calibrated cone ch5 gain raw2kn")


                cone_out_str = ""
                tram_string = ""
                Dim calibrated_str As String = ""
                'Raw data dump to file
                Dim writer_raw As New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\WireLine\Raw_" & nowtime_excel.ToString("yyyy_MM_dd HH_mm_ss") & ".log")
                For Each i As String In temp_flash_ls
                    writer_raw.WriteLine(i)
                Next

                writer_raw.Close()
                Dim cone_p As Integer = 0

                'Pre processed data dump to file
                writer2 = New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\Pre-Processed_" & nowtime_excel.ToString("yyyy_MM_dd HH_mm_ss") & ".log")
                ' Convert throws on an empty or non-numeric zero or gain string; the handler then
                ' reports it, closes the pre-processed log with whatever header lines were already
                ' written and returns without a workbook.
                Try
                    document.SetCellValue("B1", _Active_cone)
                    document.SetCellValue("B2", Convert.ToInt32(_qc_zero))
                    document.SetCellValue("B3", _gain_ch0)
                    document.SetCellValue("B4", Convert.ToInt32(_fs_zero))
                    document.SetCellValue("B5", _gain_ch1)
                    document.SetCellValue("B6", Convert.ToInt32(_u_zero))
                    document.SetCellValue("B7", _gain_ch2)
                    document.SetCellValue("B8", Convert.ToInt32(_zero_ixiy0))
                    document.SetCellValue("B9", Convert.ToDouble(_k_ixiy0))
                    document.SetCellValue("B10", Convert.ToInt32(_zero_ixiy1))
                    document.SetCellValue("B11", Convert.ToDouble(_k_ixiy1))
                    ' WriteLine already ends the line, so the added vbCrLf leaves a blank line
                    ' after every log entry.
                    writer2.WriteLine("Calibrated cone id|" & _Active_cone & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch1 zero value|" & _qc_zero & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch1 gain raw2kn|" & _gain_ch0.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch2 zero value|" & _fs_zero & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch2 gain raw2kn|" & _gain_ch1.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch3 zero value|" & _u_zero & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch3 gain raw2kn|" & _gain_ch2.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch4 zero value|" & _zero_ixiy0.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch4 gain raw2kn|" & _k_ixiy0.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch5 zero value|" & _zero_ixiy1.ToString & vbCrLf)
                    writer2.WriteLine("Calibrated cone ch5 gain raw2kn|" & _k_ixiy1.ToString & vbCrLf)

                Catch ex As Exception
                    TxtBoxStatusLog.SelectionColor = Color.Red
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Processing failed, missing cone data. But raw data is stored" & vbCrLf)
                    TxtBoxStatusLog.SelectionColor = Color.Black
                    Console.WriteLine("Error! - cone info missing")
                    Console.WriteLine(ex.ToString)
                    writer2.Close()
                    Exit Sub

                End Try


                ' Row 13 holds the table headings; data starts at row 14, and columns J to N hold
                ' formulas that point back to the calibration cells in column B.
                document.SetCellValue("A13", "qc_raw")
                document.SetCellValue("B13", "fs_raw")
                document.SetCellValue("C13", "u2_raw")
                document.SetCellValue("D13", "x inclination [°]")
                document.SetCellValue("E13", "y inclination [°]")
                document.SetCellValue("F13", "external_temperature")
                document.SetCellValue("G13", "encoder_value")
                document.SetCellValue("H13", "sequence_number")
                document.SetCellValue("J13", "qc [kN]")
                document.SetCellValue("K13", "fs [kN]")
                document.SetCellValue("L13", "u2 [bar]")
                document.SetCellValue("M13", "Incination [°]")
                document.SetCellValue("N13", "Temperature[°C]")


                writer2.WriteLine("qc_raw|fs_raw|u2_raw|ix_raw|iy_raw|ext_temp|encoder_pulses|cycle_number|" & vbCrLf)
                ' The three process buttons are disabled so processing cannot start twice; they
                ' show progress below and are restored after the loop or in the outer Catch.
                wireline.BtnProcessWirelineData.Enabled = False
                Controls_form.BtnProcess.Enabled = False
                Me.BtnManualWirelineProcess.Enabled = False
                For i As Integer = 0 To temp_flash_ls.Count - 1
                    Dim cone As String = temp_flash_ls(i)
                    ' Only the text before the first pipe is parsed; it is hex text with two
                    ' characters per byte, so every offset below counts characters and steps over
                    ' whole bytes.
                    Dim cone_raw() As String = cone.Split("|")
                    Dim raw_data_string As String = cone_raw(0)

                    'Traverse File from start to finish
                    Dim cone_current_len As Integer = Len(raw_data_string)
                    If cone_current_len > 0 Then
                        Dim cone_header_start As Integer = 0
                        ' Mid is 1-based, hence k + 1; if no 02 marker is found the start stays 0
                        ' and parsing begins at the first byte.
                        For k As Integer = 0 To Len(raw_data_string) Step 2
                            'Find header start of first package
                            If Mid(raw_data_string, k + 1, 2) = "02" Then
                                cone_header_start = k
                                Exit For

                            End If

                        Next

                        Console.WriteLine(cone_header_start.ToString & " start index")
                        Console.WriteLine(cone_current_len.ToString & " last index")
                        ' Each branch advances cone_ord past the rest of the package it
                        ' recognised, so the loop's own Step 2 lands on the next package marker.
                        For cone_ord As Long = cone_header_start To cone_current_len Step 2
                            Dim pre_temp_string As String = ""
                            Dim temp_string As String = ""
                            If Mid(raw_data_string, cone_ord + 1, 2) = "02" Then
                                ' A 02 header package is 8 bytes: these 14 characters plus the
                                ' loop step of 2 skip all 16.
                                cone_ord = cone_ord + 14
                            ElseIf Mid(raw_data_string, cone_ord + 1, 2) = "33" Then
                                ' A 33 encoder package is 13 bytes (26 characters); characters 2
                                ' to 9 after the marker hold the 4-byte encoder count.
                                temp_string = temp_string + Mid(raw_data_string, cone_ord + 1, 26)
                                Try
                                    ' Base-16 Convert.ToInt32 reads 8 hex digits as signed, so
                                    ' FFFFFFFF gives -1; e.g. count 500, inverted 1,
                                    ' offline_current_p 100, offline_depth_p 0 gives 400. On
                                    ' failure tram_string keeps its earlier value.
                                    tram_string = (inverted * Convert.ToInt32(temp_string.Substring(2, 8), 16) - offline_current_p + offline_depth_p).ToString
                                Catch ex As Exception
                                    Console.WriteLine("Excel error3:")
                                    Console.WriteLine(ex.Message)
                                End Try
                                'Skips 24 bytes to next header
                                cone_ord = cone_ord + 24

                            ElseIf Mid(cone, cone_ord + 1, 2) = "34" Then

                                Dim Pacage_length As Integer
                                Try
                                    ' The two bytes at character 12 give the payload length in
                                    ' bytes; the package spans twice that in characters plus the
                                    ' 16-character header, e.g. 28 gives 72 characters.
                                    Dim p As String = Convert.ToInt16(Mid(raw_data_string, cone_ord + 1 + 12, 4), 16)
                                    Pacage_length = (p * 2) + 16
                                    pre_temp_string = pre_temp_string + Mid(raw_data_string, cone_ord + 1, Pacage_length)

                                    ' Channels 1 to 3 are signed 32-bit values directly after the
                                    ' header, at characters 16, 24 and 32.
                                    channel1 = Format(Convert.ToInt32(pre_temp_string.Substring(16, 8), 16), "")
                                    channel2 = Format(Convert.ToInt32(pre_temp_string.Substring(24, 8), 16), "")
                                    channel3 = Format(Convert.ToInt32(pre_temp_string.Substring(32, 8), 16), "")

                                    ' The inclination values are signed 16-bit; channel4 comes
                                    ' from character 48 and channel5 from the earlier character
                                    ' 44.
                                    channel4 = Format(Convert.ToInt16(pre_temp_string.Substring(48, 4), 16), "")
                                    channel5 = Format(Convert.ToInt16(pre_temp_string.Substring(44, 4), 16), "")


                                    ' Each becomes (raw minus zero) times factor, e.g. raw 1200,
                                    ' zero 1000, factor 0.01 gives 2; these calibrated values, not
                                    ' raw counts, go to columns D and E.
                                    channel4 = ((channel4 - zero_ixiy(0)) * k_ixiy(0))
                                    channel5 = ((channel5 - zero_ixiy(1)) * k_ixiy(1))


                                    'Data includes external temp
                                    If p = 28 Then
                                        channel6 = Convert.ToUInt16(pre_temp_string.Substring(52, 4), 16).ToString
                                        cone_p = cone_p + 1
                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    Else
                                        channel6 = "N/A"

                                        cone_p = cone_p + 1
                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6

                                    End If


                                Catch ex As Exception
                                    Console.WriteLine("cone_out_str build error:")
                                    Console.WriteLine(ex.Message)

                                End Try
                                ' Pacage_length - 2 plus the loop step skips the whole package;
                                ' without a length the walk continues at the next byte.
                                If Pacage_length > 0 Then
                                    cone_ord = cone_ord + (Pacage_length - 2)
                                End If
                            End If
                            ' A row needs both an encoder value and a sensor package decoded since
                            ' the last row; both are cleared after writing, so a second package of
                            ' the same type before its partner replaces the first.
                            If cone_out_str <> "" And tram_string <> "" Then
                                ' excel_row counts rows already written from 0, so the first data
                                ' row goes to sheet row 14 directly below the headings.
                                Dim excel_col_raw1 = "A" & (excel_row + 14).ToString
                                Dim excel_col_raw2 = "B" & (excel_row + 14).ToString
                                Dim excel_col_raw3 = "C" & (excel_row + 14).ToString
                                Dim excel_col_raw4 = "D" & (excel_row + 14).ToString
                                Dim excel_col_raw5 = "E" & (excel_row + 14).ToString
                                Dim excel_col_raw6 = "F" & (excel_row + 14).ToString
                                Dim excel_col_raw7 = "G" & (excel_row + 14).ToString
                                Dim excel_col_raw8 = "H" & (excel_row + 14).ToString
                                Dim excel_cal_col_J = "J" & (excel_row + 14).ToString
                                Dim excel_cal_col_K = "K" & (excel_row + 14).ToString
                                Dim excel_cal_col_L = "L" & (excel_row + 14).ToString
                                Dim excel_cal_col_M = "M" & (excel_row + 14).ToString
                                Dim excel_cal_col_N = "N" & (excel_row + 14).ToString
                                tempcount += 1

                                ' Progress is the current line index over the last index,
                                ' truncated: with 5 lines, index 2 shows 50%; Math.Max prevents
                                ' division by zero for a single line.
                                wireline.BtnProcessWirelineData.Text = Math.Truncate((i * 100.0) / Math.Max(temp_flash_ls.Count - 1, 1)).ToString & "%"
                                Controls_form.BtnProcess.Text = Math.Truncate((i * 100.0) / Math.Max(temp_flash_ls.Count - 1, 1)).ToString & "%"
                                Me.BtnManualWirelineProcess.Text = Math.Truncate((i * 100.0) / Math.Max(temp_flash_ls.Count - 1, 1)).ToString & "%"

                                excel_row = excel_row + 1
                                document.SetCellValue(excel_col_raw1, Convert.ToInt32(channel1))
                                document.SetCellValue(excel_col_raw2, Convert.ToInt32(channel2))
                                document.SetCellValue(excel_col_raw3, Convert.ToInt32(channel3))
                                document.SetCellValue(excel_col_raw4, Convert.ToDouble(channel4))
                                document.SetCellValue(excel_col_raw5, Convert.ToDouble(channel5))
                                Try
                                    document.SetCellValue(excel_col_raw6, Convert.ToDouble(channel6))
                                Catch ex As Exception
                                    document.SetCellValue(excel_col_raw6, "N/A")
                                End Try

                                document.SetCellValue(excel_col_raw7, tram_string)

                                ' excel_row is already incremented, so the sequence number is
                                ' 1-based and equals the sheet row minus 13.
                                document.SetCellValue(excel_col_raw8, excel_row.ToString)
                                ' Formulas repeat the calibration so editing B2 to B7 recalculates
                                ' the table, e.g. raw 15000, zero 10000, gain 0.002 gives 10 kN.
                                document.SetCellValue(excel_cal_col_J, "=((" & excel_col_raw1 & "-B2)*B3)")
                                document.SetCellValue(excel_cal_col_K, "=((" & excel_col_raw2 & "-B4)*B5)")
                                document.SetCellValue(excel_cal_col_L, "=((" & excel_col_raw3 & "-B6)*B7)")
                                ' Total inclination is the length of the two calibrated axes, e.g.
                                ' 3 and 4 give 5.
                                document.SetCellValue(excel_cal_col_M, "=(SQRT(" & excel_col_raw4 & "^2+" & excel_col_raw5 & "^2))")

                                ' Temperature is 175.72 × raw / 65536 − 46.85, e.g. raw 32768
                                ' gives 41.01 °C.
                                document.SetCellValue(excel_cal_col_N, "=(((175.72*" & excel_col_raw6 & ")/65536)-46.85)")

                                temp_dc = "N/A"
                                ' Temperature is converted last, so an N/A channel6 that throws
                                ' here leaves qc, fs, u2 and inclination set and temp_dc as N/A.
                                Try
                                    qc = ((Convert.ToInt32(channel1) - Convert.ToInt32(_qc_zero)) * _gain_ch0).ToString
                                    fs = ((Convert.ToInt32(channel2) - Convert.ToInt32(_fs_zero)) * _gain_ch1).ToString
                                    u2 = ((Convert.ToInt32(channel3) - Convert.ToInt32(_u_zero)) * _gain_ch2).ToString
                                    inclination = (Sqrt(((Convert.ToDouble(channel4)) ^ 2) + (Convert.ToDouble(channel5)) ^ 2)).ToString
                                    temp_dc = ((175.72 * (Convert.ToDouble(channel6))) / 65536 - 46.85).ToString
                                Catch ex As Exception

                                End Try



                                calibrated_str = qc & "|" & fs & "|" & u2 & "|" & inclination & "|" & temp_dc

                                ' Log row order: six sensor fields, the encoder value, the
                                ' sequence number, then the five calibrated values.
                                writer2.WriteLine(cone_out_str & "|" & tram_string & "|" & excel_row.ToString & "|" & calibrated_str & "|" & vbCrLf)

                                cone_out_str = ""
                                tram_string = ""
                                calibrated_str = ""
                            End If
                        Next

                    End If
                Next
                Console.WriteLine("test4")
                ' The log is closed and the buttons restored before SaveAs, so the log is complete
                ' even if saving fails.
                writer2.Close()
                wireline.BtnProcessWirelineData.Enabled = True
                wireline.BtnProcessWirelineData.Text = "Process data without CPTest"
                Controls_form.BtnProcess.Enabled = True
                Controls_form.BtnProcess.Text = "Process data"
                Me.BtnManualWirelineProcess.Enabled = True
                Me.BtnManualWirelineProcess.Text = "Process"

                ' The workbook is saved only after every line is processed. An exception earlier
                ' skips the save, and the outer Catch restores the buttons and logs the failure.
                document.SaveAs(path_excel)
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "All flash memory processed" & vbCrLf)


            End Using
        Catch ex As Exception
            ' writer2 may already be closed when SaveAs fails; closing again is wrapped so a
            ' second error cannot escape the handler.
            If writer2 IsNot Nothing Then
                Try
                    writer2.Close()
                Catch
                End Try
            End If
            TxtBoxStatusLog.SelectionColor = Color.Red
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Processing failed, workbook not saved: " & ex.Message & vbCrLf)
            TxtBoxStatusLog.SelectionColor = Color.Black
            wireline.BtnProcessWirelineData.Enabled = True
            wireline.BtnProcessWirelineData.Text = "Process data without CPTest"
            Controls_form.BtnProcess.Enabled = True
            Controls_form.BtnProcess.Text = "Process data"
            Me.BtnManualWirelineProcess.Enabled = True
            Me.BtnManualWirelineProcess.Text = "Process"
        End Try

    End Sub


    ''' <summary>
    ''' Record numbers are hex and their difference is the record count, e.g. begin 10 and end 20
    ''' give 16. The request goes out as test_dl, active_ec, begin and end joined by pipes, encoded
    ''' with the system default encoding.
    ''' </summary>
    Private Sub BtnManualWireline_Click(sender As Object, e As EventArgs) Handles BtnManualWirelineDownload.Click
        If active_stop = False Then
            MessageBox.Show("Stop communication first")
            Exit Sub
        End If

        Me.BtnManualWirelineDownload.Enabled = False
        Me.BtnManualWirelineDownload.Text = "Downloading data"

        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Starting manual download of wireline data from the orcatool" & vbCrLf)
        function_code = &H2BF
        total_rd = ""
        ' total_rd stays empty on a missing or unparsable number, which blocks the send below.
        If Me.TxtBxManualEndRecord.Text = "" Then
            MessageBox.Show("Stopping flash record number cannot be empty")
        Else
            If Me.TxtBxManualBeginRecord.Text = "" Then
                MessageBox.Show("Starting flash record number cannot be empty")
            Else
                Try
                    total_rd = (Convert.ToInt32(Me.TxtBxManualEndRecord.Text, 16) - Convert.ToInt32(Me.TxtBxManualBeginRecord.Text, 16)).ToString
                Catch ex As Exception
                    MessageBox.Show("Download failed, check record numbers")
                End Try
            End If
        End If
        If total_rd <> "" Then
            Dim value_str As String = "test_dl|" & active_ec & "|" & Me.TxtBxManualBeginRecord.Text & "|" & Me.TxtBxManualEndRecord.Text
            Dim raw_msg As Byte() = Encoding.Default.GetBytes(value_str)
            sck_bririro.Send(raw_msg, 0, raw_msg.Length, SocketFlags.None)
        End If


        ' Val of an empty total_rd is 0, so the list is cleared only for a positive count; an end
        ' below begin still sends the request but keeps the old lines.
        flash_nr_count = 0
        dl_st_time = DateTime.Now
        ttl_bits = 0
        If Val(total_rd) > 0 Then
            temp_flash_ls.Clear()
        End If
    End Sub


    Private Sub BtnManualWirelineProcess_Click(sender As Object, e As EventArgs) Handles BtnManualWirelineProcess.Click
        Call Dump_data(sender, e)

    End Sub

    ''' <summary>
    ''' Stores the checkbox state as the text True or False under orcagui, creating the key when it
    ''' does not exist; CheckedChanged also fires when code changes the state.
    ''' </summary>
    Private Sub ChcBoxOrca_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxOrca.CheckedChanged
        Dim mRegKey As RegistryKey
        mRegKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If mRegKey Is Nothing Then
            mRegKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If

        mRegKey.SetValue("orcagui", IIf(ChcBoxOrca.Checked, "True", "False"))
        mRegKey.Close()
    End Sub



#Region "Runningvarage"


    ''' <summary>
    ''' Uses the first space-separated token of an ld_list entry containing 36-75- as the device key
    ''' name, the last match winning, then sets PulsesPerCm and stores pulse2cm under that device's
    ''' key. Errors go only to the console.
    ''' </summary>
    Private Sub BtnUpdatePulse_Click(sender As Object, e As EventArgs) Handles BtnUpdatePulse.Click
        Try
            Dim orca_serial_port_line As String
            Dim temp_dev_ls() As String
            For Each i In ld_list
                If i.Text.ToLower.Contains("36-75-") Then
                    temp_dev_ls = i.Text.Split(" ")
                    orca_serial_port_line = temp_dev_ls(0)
                End If
            Next
            Dim strRegSubKey = "SOFTWARE\\Contoso\\BRIRIRO-Connect\\" & orca_serial_port_line


            Dim mRegKey As RegistryKey


            mRegKey = Registry.CurrentUser.OpenSubKey(strRegSubKey, True)
            If mRegKey Is Nothing Then
                mRegKey = Registry.CurrentUser.CreateSubKey(strRegSubKey)

            End If
            PulsesPerCm = TxtBxPuls2cm.Text
            mRegKey.SetValue("pulse2cm", TxtBxPuls2cm.Text)

            mRegKey.Close()

        Catch ex As Exception
            Console.WriteLine(ex.Message & " BtnUpdatePulse_Click()")
        End Try

    End Sub

    ''' <summary>
    ''' Loads pulse2cm for the device into the text box, using 23 when the device has no key;
    ''' PulsesPerCm follows the text box, and exceptions are swallowed, leaving whatever was
    ''' assigned before them.
    ''' </summary>
    Private Sub UpdateOrcaPulses2cm(Device As String)
        Try
            Dim strRegSubKey = "SOFTWARE\\Contoso\\BRIRIRO-Connect\\" & Device
            Dim mRegKey As RegistryKey


            mRegKey = Registry.CurrentUser.OpenSubKey(strRegSubKey, True)
            If mRegKey Is Nothing Then
                TxtBxPuls2cm.Text = "23"

            Else
                TxtBxPuls2cm.Text = mRegKey.GetValue("pulse2cm")
            End If
            PulsesPerCm = TxtBxPuls2cm.Text
            mRegKey.Close()

        Catch ex As Exception

        End Try

    End Sub


    Private Sub TxtBxRunningAvarageSize_TextChanged(sender As Object, e As EventArgs) Handles TxtBxRunningAvarageSize.TextChanged

        Dim pattern = "[ ^ 0-9]"

        Dim input As String = TxtBxRunningAvarageSize.Text
        If Regex.IsMatch(input, pattern) Then

        End If

    End Sub

    ''' <summary>
    ''' CShort throws for non-numeric text or values outside the 16-bit range and the explicit check
    ''' rejects values below 1, so only 1 to 32767 is accepted; OrcaRunningAvarage is set before the
    ''' value is stored, exactly as typed.
    ''' </summary>
    Private Sub BtmUpdateRunningAvarageSize_Click(sender As Object, e As EventArgs) Handles BtmUpdateRunningAvarageSize.Click
        Dim mRegKey As RegistryKey
        Try
            If CShort(TxtBxRunningAvarageSize.Text) < 1 Then
                Throw New ArgumentOutOfRangeException("TxtBxRunningAvarageSize")
            End If
            OrcaRunningAvarage = CShort(TxtBxRunningAvarageSize.Text)
            mRegKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If mRegKey Is Nothing Then
                mRegKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If

            mRegKey.SetValue("orca_running_avarage", TxtBxRunningAvarageSize.Text)
            mRegKey.Close()
        Catch ex As Exception
            MessageBox.Show("Running avarage size is Not allowed, it must be between 1 and 32767", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


    End Sub

#End Region

#Region "Memo mode"

    ''' <summary>
    ''' Same pattern as orcagui: MemoMode stores the checkbox state as True or False text, creating
    ''' the key when missing.
    ''' </summary>
    Private Sub ChcBoxMemo_CheckedChanged(sender As Object, e As EventArgs) Handles ChcBoxMemo.CheckedChanged
        Dim mRegKey As RegistryKey
        mRegKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If mRegKey Is Nothing Then
            mRegKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If

        mRegKey.SetValue("MemoMode", IIf(ChcBoxMemo.Checked, "True", "False"))
        mRegKey.Close()
    End Sub
#End Region

End Class
