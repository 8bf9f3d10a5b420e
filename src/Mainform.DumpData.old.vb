' Turns the wireline records held in temp_flash_ls into three desktop outputs: a raw log, a
' pipe-separated pre-processed log and an Excel workbook. The calibration values come either from
' the active cone's form fields or from a cal file the user picks. Each record's first field is a
' hex string of packets. "33" packets give an encoder depth, "34" packets give three raw channels,
' two inclinations and an optional temperature, and a sheet row is written once one of each has
' been seen. The sheet holds raw values plus formulas that point at the calibration block in
' B1:B11, while the log repeats the computed results. Communication must be stopped first, and if
' the Excel path throws, Excel is shut down and the same calibration values go to
' DumpDataSpreadsheetlight.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Mail
Imports GeomilMemo
Imports Microsoft.Office.Interop

Partial Friend Class Mainform
    Inherits Form

    ''' <summary>
    ''' Does real work only when active_stop is True; otherwise it resets the two button captions
    ''' and shows a message. The calibration variables declared inside are shared by the Excel path
    ''' and the DumpDataSpreadsheetlight fallback.
    ''' </summary>
    Friend Sub Dump_data(sender As Object, e As EventArgs)

        ' These hold the computed qc, fs, u2, inclination and temperature of the current row as
        ' text, with "N/A" marking a value that could not be computed.
        Dim sens2 As String = "N/A"
        Dim sens3 As String = "N/A"
        Dim sens4 As String = "N/A"
        Dim sens5 As String = "N/A"
        Dim sens6 As String = "N/A"

        Controls_form.BtnRetrieve.Text = "Retrieve Data"
        BtnManualWirelineDownload.Text = "Download recorded data from orcatool"
        If active_stop = False Then
            MessageBox.Show("communication must be stopped first")
        Else

            Dim cone_id, ch1_zero, ch2_zero, ch3_zero As String
            Dim ch1_gain, ch2_gain, ch3_gain As Double
            Dim ch4_zero, ch5_zero As Integer
            Dim ch4_kn_raw, ch5_kn_raw As Double


            ' MessageBox.Show returns a DialogResult, and vbYes and vbNo have the same values as
            ' DialogResult.Yes and DialogResult.No, so the comparisons below match the button
            ' pressed.
            Dim pret As Integer = MessageBox.Show("Was " & active_cone_type & " used during wireline operations?" & " If not select the cal-file of the cone used during wireline operations.", "Warning", MessageBoxButtons.YesNo)
            If pret = vbNo Then
                OpenFileDialog1.Filter = "Cal-files (*.cal)|*.cal|txt files (*.csv)|*.csv|All files (*.*)|*.*"
                ' The filter is set before the call so the dialog offers cal files first; the call
                ' takes the same eleven variables that the Yes branch fills from the form.
                OrcaWirelineCalFileDecomposition(cone_id, ch1_zero, ch2_zero, ch3_zero, ch1_gain, ch2_gain, ch3_gain, ch4_zero, ch5_zero, ch4_kn_raw, ch5_kn_raw)
            ElseIf pret = vbYes Then
                ' The Yes branch uses the active cone: channel zeros from text boxes as strings,
                ' gains from gain_ch, and inclination zeros and factors from zero_ixiy and k_ixiy.
                cone_id = active_cone_type
                ch1_zero = qc_zero.Text
                ch2_zero = fs_zero.Text
                ch3_zero = u_zero.Text
                ch1_gain = gain_ch(0)
                ch2_gain = gain_ch(1)
                ch3_gain = gain_ch(2)
                ch4_zero = zero_ixiy(0)
                ch5_zero = zero_ixiy(1)
                ch4_kn_raw = k_ixiy(0)
                ch5_kn_raw = k_ixiy(1)
            End If

            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Processing wireline records, this can take a while" + vbNewLine)
            Dim sens_array_ix As String
            Dim sens_array_iy As String
            Dim sens As String
            Dim index1 As Integer
            Dim row_count As Integer
            ' Declared outside the Try so the outer handler can still close the log and quit Excel
            ' after a failure.
            Dim excelapp As Object = Nothing
            Dim str_data_txt As IO.StreamWriter = Nothing

            Try
                Dim time As Date = DateTime.Now()
                ' All three outputs share one timestamp, so the files of one run carry the same
                ' name suffix; the delete only matters when two runs fall in the same second.
                Dim excelfilename As String = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\Processed_" + time.ToString("yyyy_MM_dd HH_mm_ss") + ".xlsx"
                If System.IO.File.Exists(excelfilename) Then
                    File.Delete(excelfilename)
                End If

                ' Excel is started by late binding; the workbook and sheet are then handled
                ' through the interop types.
                excelapp = CreateObject("Excel.Application")
                Dim excelbook As Excel.Workbook = excelapp.Workbooks.Add
                Dim excelsheet As Excel.Worksheet = excelapp.Worksheets(1)

                excelsheet.Name = "Raw data"
                excelsheet.Range("A1").Value = "Calibrated cone id"
                excelsheet.Range("A2").Value = "Calibrated cone ch1 zero value"
                excelsheet.Range("A3").Value = "Calibrated cone ch1 gain raw2kn"
                excelsheet.Range("A4").Value = "Calibrated cone ch2 zero value"
                excelsheet.Range("A5").Value = "Calibrated cone ch2 gain raw2kn"
                excelsheet.Range("A6").Value = "Calibrated cone ch3 zero value"
                excelsheet.Range("A7").Value = "Calibrated cone ch3 gain raw2kn"
                excelsheet.Range("A8").Value = "Calibrated cone ch4 zero value"
                excelsheet.Range("A9").Value = "Calibrated cone ch4 gain raw2kn"
                excelsheet.Range("A10").Value = "Calibrated cone ch5 zero value"
                excelsheet.Range("A11").Value = "Calibrated cone ch5 gain raw2kn"

                Dim cone_out_str As String = ""
                Dim sens1 As String = ""
                Dim packet_str_tbw As String = ""

                ' The raw records are written before any parsing, so they survive a later failure.
                ' If the target folder does not exist, the constructor throws and control passes
                ' to the outer handler and its fallback.
                Dim raw_data_txt As New IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data\WireLine\Raw_" + time.ToString("yyyy_MM_dd HH_mm_ss") + ".log")

                For Each raw_line As String In temp_flash_ls
                    raw_data_txt.WriteLine(raw_line)
                Next
                raw_data_txt.Close()

                Dim count1 As Integer = 0
                str_data_txt = New IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data\WireLine\Pre-Processed_" + time.ToString("yyyy_MM_dd HH_mm_ss") + ".log")
                ' If writing the calibration block fails, the log is closed and Excel quits
                ' without saving. The method then returns without the fallback, leaving only the
                ' raw log.
                Try
                    excelsheet.Range("B1").Value = cone_id
                    excelsheet.Range("B2").Value = ch1_zero
                    excelsheet.Range("B3").Value = ch1_gain.ToString()
                    excelsheet.Range("B4").Value = ch2_zero
                    excelsheet.Range("B5").Value = ch2_gain.ToString()
                    excelsheet.Range("B6").Value = ch3_zero
                    excelsheet.Range("B7").Value = ch3_gain.ToString()
                    excelsheet.Range("B8").Value = ch4_zero
                    excelsheet.Range("B9").Value = ch4_kn_raw
                    excelsheet.Range("B10").Value = ch5_zero
                    excelsheet.Range("B11").Value = ch5_kn_raw

                    ' WriteLine adds its own line end after the appended vbNewLine, so entries in
                    ' this log are separated by blank lines.
                    str_data_txt.WriteLine("Calibrated cone id|" + cone_id + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch1 zero value|" + ch1_zero + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch1 gain raw2kn|" + ch1_gain.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch2 zero value|" + ch2_zero + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch2 gain raw2kn|" + ch2_gain.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch3 zero value|" + ch3_zero + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch3 gain raw2kn|" + ch3_gain.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch4 zero value|" + ch4_zero.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch4 gain raw2kn|" + ch4_kn_raw.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch5 zero value|" + ch5_zero.ToString + vbNewLine)
                    str_data_txt.WriteLine("Calibrated cone ch5 gain raw2kn|" + ch5_kn_raw.ToString + vbNewLine)


                Catch ex As Exception
                    TxtBoxStatusLog.SelectionColor = Color.Red
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Processing failed, missing cone data. But raw data is stored" + vbNewLine)
                    TxtBoxStatusLog.SelectionColor = Color.Black
                    Console.WriteLine("Error! - cone info missing")
                    Console.WriteLine(ex.ToString())
                    str_data_txt.Close()
                    excelapp.DisplayAlerts = False
                    excelapp.Quit()
                    Exit Sub
                End Try

                excelsheet.Range("A13").Value = "qc_raw"
                excelsheet.Range("B13").Value = "fs_raw"
                excelsheet.Range("C13").Value = "u2_raw"
                excelsheet.Range("D13").Value = "x inclination [°]"
                excelsheet.Range("E13").Value = "y inclination [°]"
                excelsheet.Range("F13").Value = "external_temperature"
                excelsheet.Range("G13").Value = "encoder_value"
                excelsheet.Range("H13").Value = "sequence_number"
                excelsheet.Range("J13").Value = "qc [kN]"
                excelsheet.Range("K13").Value = "fs [kN]"
                excelsheet.Range("L13").Value = "u2 [bar]"
                excelsheet.Range("M13").Value = "Incination [°]"
                excelsheet.Range("N13").Value = "Temperature[°C]"

                str_data_txt.WriteLine("qc_raw|fs_raw|u2_raw|ix_degree|iy_degree|temperature_raw|encoder_pulses|cycle_number|qc_kN|fs_kN|u2_bar|inclination|temperature_degree" + vbNewLine)

                ' The three process buttons are disabled for the loop and re-enabled after a
                ' successful save.
                Wireline.BtnProcessWirelineData.Enabled = False
                Controls_form.BtnProcess.Enabled = False
                BtnManualWirelineProcess.Enabled = False

                For sens_count As Integer = 0 To temp_flash_ls.Count - 1
                    sens = temp_flash_ls.Item(sens_count)
                    ' Only the first '|' field holds the hex packet stream; any other fields are
                    ' ignored.
                    Dim sensordata() As String = sens.Split("|"c)
                    Dim sensor_data As String = sensordata(0)
                    Dim str_length As Integer = Len(sensor_data)
                    If str_length > 0 Then

                        ' Scans even offsets for the first "02" pair (Mid is 1-based, hence i +
                        ' 1). When none is found, startpoint stays 0 and parsing starts at the
                        ' beginning.
                        Dim startpoint As Integer = 0
                        For i As Integer = 0 To Len(sensor_data) Step 2
                            If Mid(sensor_data, i + 1, 2) = "02" Then
                                startpoint = i
                                Exit For
                            End If
                        Next


                        Console.WriteLine(startpoint.ToString + " start index")
                        Console.WriteLine(str_length.ToString + " last index")

                        ' Walks the stream by packet type. Each branch moves i so that, with Step
                        ' 2, it lands on the next packet: "02" consumes 16 characters, "33" 26,
                        ' and "34" index1. Any other pair advances just two characters.
                        For i As Long = startpoint To str_length Step 2
                            sens_array_ix = ""
                            sens_array_iy = ""


                            If Mid(sensor_data, i + 1, 2) = "02" Then
                                i = i + 14
                            ElseIf Mid(sensor_data, i + 1, 2) = "33" Then

                                sens_array_iy = sens_array_iy & Mid(sensor_data, i + 1, 26)

                                Try
                                    ' The 8 hex digits after the type are read as a signed 32-bit
                                    ' count, scaled by inverted and shifted by offline_current_p
                                    ' and offline_depth_p. If this fails, sens1 keeps its previous
                                    ' value.
                                    sens1 = ((inverted * (Convert.ToInt32(sens_array_iy.Substring(2, 8), 16))) - offline_current_p + offline_depth_p).ToString
                                Catch ex As Exception
                                    Console.WriteLine("Excel error3:")
                                    Console.WriteLine(ex.Message)
                                End Try
                                i = i + 24
                            ElseIf Mid(sens, i + 1, 2) = "34" Then
                                Try
                                    Dim sensor_value As String

                                    ' The 4 hex digits at packet offsets 12–15 give the payload
                                    ' size, and the packet length in characters is twice that plus
                                    ' 16. For example, 28 gives 72 characters: i advances by 70,
                                    ' and Step 2 makes up the rest.
                                    sensor_value = Convert.ToInt16(Mid(sensor_data, i + 13, 4), 16)
                                    index1 = sensor_value * 2 + 16

                                    sens_array_ix = sens_array_ix & Mid(sensor_data, i + 1, index1)

                                    ' Packet offsets: ch1 16–23, ch2 24–31 and ch3 32–39 are
                                    ' signed 32-bit; ch5 44–47 and ch4 48–51 are signed 16-bit. A
                                    ' packet too short for these makes Substring throw into the
                                    ' handler below.
                                    channel1 = Format(Convert.ToInt32(sens_array_ix.Substring(16, 8), 16), "")
                                    channel2 = Format(Convert.ToInt32(sens_array_ix.Substring(24, 8), 16), "")
                                    channel3 = Format(Convert.ToInt32(sens_array_ix.Substring(32, 8), 16), "")
                                    channel4 = Format(Convert.ToInt16(sens_array_ix.Substring(48, 4), 16), "")
                                    channel5 = Format(Convert.ToInt16(sens_array_ix.Substring(44, 4), 16), "")

                                    ' The inclinations are converted here, so columns D and E and
                                    ' sens5 get degrees, not raw counts. For example, raw 1100
                                    ' with zero 1000 and factor 0.01 gives 1.0.
                                    channel4 = (channel4 - ch4_zero) * ch4_kn_raw
                                    channel5 = (channel5 - ch5_zero) * ch5_kn_raw

                                    ' Only a payload size of 28 carries a temperature, read
                                    ' unsigned from offsets 52–55. Other sizes store "N/A", so
                                    ' column F holds text and sens6 stays N/A.
                                    If sensor_value = 28 Then
                                        channel6 = (Convert.ToUInt16(sens_array_ix.Substring(52, 4), 16)).ToString
                                        count1 = count1 + 1

                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    Else
                                        channel6 = "N/A"
                                        count1 = count1 + 1

                                        cone_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    End If

                                Catch ex As Exception
                                    Console.WriteLine("cone_out_str build error:")
                                    Console.WriteLine(ex.Message)
                                    ' On failure index1 keeps whatever value it last held, raised
                                    ' to at least 2, so i never moves backward and the walk keeps
                                    ' advancing.
                                    If index1 < 2 Then index1 = 2
                                End Try

                                i = i + (index1 - 2)
                            End If
                            ' A row needs both a cone packet and an encoder value. These variables
                            ' live outside the record loop, so a pair can span two records, and a
                            ' later packet of the same type overwrites an unpaired earlier one.
                            If cone_out_str <> "" And sens1 <> "" Then
                                Dim zwcell As String = "A" + (row_count + 14).ToString
                                Dim dzcell As String = "B" + (row_count + 14).ToString
                                Dim ncell As String = "C" + (row_count + 14).ToString
                                Dim ixcell As String = "D" + (row_count + 14).ToString
                                Dim iycell As String = "E" + (row_count + 14).ToString
                                Dim tempcell As String = "F" + (row_count + 14).ToString
                                Dim encodercell As String = "G" + (row_count + 14).ToString
                                Dim counter As String = "H" + (row_count + 14).ToString
                                Dim qccell As String = "J" + (row_count + 14).ToString
                                Dim fscell As String = "K" + (row_count + 14).ToString
                                Dim u2cell As String = "L" + (row_count + 14).ToString
                                Dim inclicell As String = "M" + (row_count + 14).ToString
                                Dim temp_cell As String = "N" + (row_count + 14).ToString


                                tempcount += 1

                                ' Progress follows the record index, not the row count: record 50
                                ' of 101 gives 50 * 100 / 100 = 50%. Math.Max avoids dividing by
                                ' zero when there is only one record.
                                Wireline.BtnProcessWirelineData.Text = Math.Truncate(sens_count * 100 / Math.Max(temp_flash_ls.Count - 1, 1)).ToString + "%"
                                Controls_form.BtnProcess.Text = Math.Truncate(sens_count * 100 / Math.Max(temp_flash_ls.Count - 1, 1)).ToString + "%"
                                BtnManualWirelineProcess.Text = Math.Truncate(sens_count * 100 / Math.Max(temp_flash_ls.Count - 1, 1)).ToString + "%"

                                ' Incremented before being written, so the first data row (row 14)
                                ' gets sequence number 1.
                                row_count = row_count + 1

                                excelsheet.Range(zwcell).Value = channel1
                                excelsheet.Range(dzcell).Value = channel2
                                excelsheet.Range(ncell).Value = channel3
                                excelsheet.Range(ixcell).Value = channel4
                                excelsheet.Range(iycell).Value = channel5
                                excelsheet.Range(tempcell).Value = channel6
                                excelsheet.Range(encodercell).Value = sens1
                                excelsheet.Range(counter).Value = row_count.ToString()
                                ' The formulas point at the calibration cells, so editing B2–B7
                                ' recomputes every row: qc = (raw − zero) × gain. Inclination uses
                                ' the already-converted D and E columns.
                                excelsheet.Range(qccell).Formula = "=((" + zwcell + "-B2)*B3)"
                                excelsheet.Range(fscell).Formula = "=((" + dzcell + "-B4)*B5)"
                                excelsheet.Range(u2cell).Formula = "=((" + ncell + "-B6)*B7)"
                                excelsheet.Range(inclicell).Formula = "=(SQRT(" + ixcell + "^2+" + iycell + "^2))"
                                ' For example, a raw value of 32768 gives 175.72 × 32768 / 65536 −
                                ' 46.85 = 41.01 °C.
                                excelsheet.Range(temp_cell).Formula = "=(((175.72*" + tempcell + ")/65536)-46.85)"

                                sens2 = "N/A"
                                sens3 = "N/A"
                                sens4 = "N/A"
                                sens5 = "N/A"
                                sens6 = "N/A"
                                Try
                                    ' These values repeat the sheet formulas so the pre-processed
                                    ' log carries the computed results too. If a conversion fails,
                                    ' the fields after it are written as N/A.
                                    sens2 = ((Convert.ToInt32(channel1) - Convert.ToInt32(ch1_zero)) * ch1_gain).ToString
                                    sens3 = ((Convert.ToInt32(channel2) - Convert.ToInt32(ch2_zero)) * ch2_gain).ToString
                                    sens4 = ((Convert.ToInt32(channel3) - Convert.ToInt32(ch3_zero)) * ch3_gain).ToString
                                    sens5 = System.Math.Sqrt(((Convert.ToDouble(channel4) ^ 2) + (Convert.ToDouble(channel5) ^ 2))).ToString
                                    sens6 = ((175.72 * Convert.ToDouble(channel6) / 65536) - 46.85).ToString

                                Catch ex As Exception

                                End Try

                                packet_str_tbw = sens2 & "|" & sens3 & "|" & sens4 & "|" & sens5 & "|" & sens6

                                ' Each log row holds the six cone fields, the encoder value, the
                                ' sequence number and the five computed values, with a trailing
                                ' '|'.
                                str_data_txt.WriteLine(cone_out_str + "|" + sens1 + "|" + row_count.ToString + "|" + packet_str_tbw + "|" + vbNewLine)

                                ' Cleared so the next row again waits for a fresh cone packet and
                                ' encoder value.
                                cone_out_str = ""
                                sens1 = ""
                                packet_str_tbw = ""

                            End If

                        Next
                    End If
                Next

                ' The workbook is saved only after every record has been walked, so an exception
                ' inside the loop leaves no .xlsx from this path.
                str_data_txt.Close()
                excelbook.SaveAs(excelfilename)
                excelbook.Close()
                excelbook = Nothing
                excelapp.Quit()
                excelapp = Nothing

                Wireline.BtnProcessWirelineData.Enabled = True
                Wireline.BtnProcessWirelineData.Text = "Process data without CPTest"
                Controls_form.BtnProcess.Enabled = True
                Controls_form.BtnProcess.Text = "Process data"
                BtnManualWirelineProcess.Enabled = True
                BtnManualWirelineProcess.Text = "Process"

                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "All flash memory processed" + vbNewLine)

            Catch ae As Exception
                ' Cleanup has its own Try so that a failure while closing the log or quitting
                ' Excel still lets the fallback run.
                Try
                    If str_data_txt IsNot Nothing Then
                        str_data_txt.Close()
                    End If
                    If excelapp IsNot Nothing Then
                        excelapp.DisplayAlerts = False
                        excelapp.Quit()
                        excelapp = Nothing
                    End If
                Catch cleanupEx As Exception
                    Console.WriteLine(cleanupEx.Message)
                End Try
                ' The fallback gets the same calibration values already gathered, so the user is
                ' not asked again.
                DumpDataSpreadsheetlight(cone_id, ch1_zero, ch2_zero, ch3_zero, ch1_gain, ch2_gain, ch3_gain, ch4_zero, ch5_zero, ch4_kn_raw, ch5_kn_raw)
            End Try
        End If
    End Sub


End Class
