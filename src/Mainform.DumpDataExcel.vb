Option Explicit On
Option Strict Off
Imports System.IO
Imports Microsoft.Office.Interop

Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports Microsoft.Office.Core
Imports System.Management
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports SpreadsheetLight
Imports SpreadsheetLight.Charts
Imports System.Math
Imports DorraNex.BRIRIRO_database_module
Imports System.Data.OleDb

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

#Region "wireline"

    ''' <summary>
    ''' Decodes the hex records held in temp_flash_ls, read from the cone's flash memory, into a
    ''' timestamped Excel workbook and a pipe-separated log on the desktop. The user first picks the
    ''' calibration: either the active cone's values or a cal-file read through
    ''' OrcaWirelineCalFileDecomposition, kept in the Wireline_* fields and written as a header
    ''' block. Each record is scanned for two-character packet markers: "33" packets give depth and
    ''' "34" packets give raw cone channels. Once both are decoded, one row goes to the sheet with
    ''' Excel formulas and to the log with values computed in code. Communication must be stopped
    ''' first, and any Excel failure switches to DumpDataSpreadsheetlight.
    ''' </summary>
    Friend Sub Dump_data_old(sender As Object, e As EventArgs)
        Dim gain_ch1 As Double
        Dim gain_ch2 As Double
        Dim gain_ch3 As Double
        Dim WirelineQcGainn As Dictionary(Of Double, Double) = New Dictionary(Of Double, Double)()
        Dim WirelineFsGainn As Dictionary(Of Double, Double) = New Dictionary(Of Double, Double)()
        Dim WirelineU2Gainn As Dictionary(Of Double, Double) = New Dictionary(Of Double, Double)()
        Dim channel1n As String = "N/A"
        Dim channel2n As String = "N/A"
        Dim channel3n As String = "N/A"
        Dim channel4n As String = "N/A"
        Dim channel5n As String = "N/A"
        Dim current_cone_typen As String
        Dim has_inclinometer As Boolean
        Dim k As Integer
        Dim end_int As Integer
        Dim temp_array As String
        Dim i As Long
        Dim pack_count As Integer
        Dim pack_length As Integer

        ResetDownloadButtons()
        ' Processing only starts when the link to the cone is idle (active_stop True); otherwise
        ' the user is told and nothing is read.
        If active_stop = False Then
            MessageBox.Show("communication must be stopped first")
            Exit Sub
        End If

        ' The DialogResult is stored as its integer value and compared with the DialogResult
        ' members below. Yes reuses the calibration loaded for the active cone; No means another
        ' cone's calibration must come from its cal-file.
        Dim _wireline_cal As Integer = MessageBox.Show("Was " & active_cone_type & " used during wireline operations?" & Environment.NewLine & "If not select the _digit.csv cal-file of the cone used during wireline operations. The default location can be found by opening the settings tab and looking at the ""Calibration file storage"" option.", "Warning", MessageBoxButtons.YesNo)


        If _wireline_cal = DialogResult.No Then
            ' The CSV filter is set on the shared dialog before OrcaWirelineCalFileDecomposition
            ' runs, and the cone id, zero, gain and tilt fields for wireline use are handed to it.
            OpenFileDialog1.Filter = "Digital cal-files (*.csv)|*.csv|All files (*.*)|*.*"
            OrcaWirelineCalFileDecomposition(current_cone_typen, Wireline_qc_zero, Wireline_fs_zero, Wireline_u2_zero, gain_ch1, gain_ch2, gain_ch3, Wireline_zero_ixiy0, Wireline_zero_ixiy1, Wireline_k_ixiy0, Wireline_k_ixiy1)
        ElseIf _wireline_cal = DialogResult.Yes Then
            ' Reuse the active cone: zeros come from the form's text boxes as text, gains from
            ' gain_ch, and tilt zero and scale factors from zero_ixiy and k_ixiy, with index 0 for
            ' x and index 1 for y.
            current_cone_typen = active_cone_type
            Wireline_qc_zero = qc_zero.Text
            Wireline_fs_zero = fs_zero.Text
            Wireline_u2_zero = u_zero.Text
            WirelineQcGainn = WirelineQcGain
            WirelineFsGainn = WirelineFsGain
            WirelineU2Gainn = WirelineU2Gain
            gain_ch1 = gain_ch(0)
            gain_ch2 = gain_ch(1)
            gain_ch3 = gain_ch(2)
            Wireline_zero_ixiy0 = zero_ixiy(0)
            Wireline_zero_ixiy1 = zero_ixiy(1)
            Wireline_k_ixiy0 = k_ixiy(0)
            Wireline_k_ixiy1 = k_ixiy(1)
        End If
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Processing wireline records, this can take a while" & vbNewLine)

        Dim xlapp As Object = Nothing
        Dim xlbook As Excel.Workbook = Nothing
        Dim PreProcessSW As StreamWriter = Nothing
        Try
            Dim ts As DateTime = DateTime.Now
            ' The name carries the current time to the second, so each run writes a new workbook;
            ' the same ts also names the log file, so the two outputs pair up.
            Dim s As String = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\Processed_" & ts.ToString("yyyy_MM_dd HH_mm_ss") & ".xlsx"
            ' Removing any file at that path keeps SaveAs at the end from meeting an existing
            ' workbook.
            If File.Exists(s) Then
                File.Delete(s)
            End If
            'spreadsheet
            xlapp = CreateObject("Excel.Application")
            ' The Excel instance is late bound; if it cannot be created, control lands in the
            ' outer Catch and the fallback export runs.
            xlbook = xlapp.Workbooks.Add
            Dim xlsheet As Excel.Worksheet = xlapp.Worksheets(1)
            xlsheet.Name = "Raw data"

            'prefill the dataheaders with expected data
            xlsheet.Range("A1").Value = "Calibrated cone id"
            ' Rows 1 to 11 hold calibration labels in column A and values in column B. The row
            ' formulas written later refer to B2 to B7 by address, so these cells must not move.
            xlsheet.Range("A2").Value = "Calibrated cone ch1 zero value"
            xlsheet.Range("A3").Value = "Calibrated cone ch1 gain raw2kn"
            xlsheet.Range("A4").Value = "Calibrated cone ch2 zero value"
            xlsheet.Range("A5").Value = "Calibrated cone ch2 gain raw2kn"
            xlsheet.Range("A6").Value = "Calibrated cone ch3 zero value"
            xlsheet.Range("A7").Value = "Calibrated cone ch3 gain raw2kn"
            xlsheet.Range("A8").Value = "Calibrated cone ch4 zero value"
            xlsheet.Range("A9").Value = "Calibrated cone ch4 gain raw2kn"
            xlsheet.Range("A10").Value = "Calibrated cone ch5 zero value"
            xlsheet.Range("A11").Value = "Calibrated cone ch5 gain raw2kn"
            Dim sp_out_str As String = ""
            Dim ec_out_str As String = ""
            Dim processedstring As String = ""
            Dim ctr As Integer = 0
            ' WriteLine already ends each line, and every text passed to it also ends in
            ' vbNewLine, so each log entry is followed by a blank line.
            PreProcessSW = New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data\WireLine\Pre-Processed_" & ts.ToString("yyyy_MM_dd HH_mm_ss") & ".log")
            Try
                ' B2 to B7 are the zero and gain cells that the J, K and L formulas read; B8 to
                ' B11 hold the x and y tilt zero and scale factors.
                xlsheet.Range("B1").Value = current_cone_typen
                xlsheet.Range("B2").Value = Wireline_qc_zero
                xlsheet.Range("B3").Value = gain_ch1.ToString()
                xlsheet.Range("B4").Value = Wireline_fs_zero
                xlsheet.Range("B5").Value = gain_ch2.ToString()
                xlsheet.Range("B6").Value = Wireline_u2_zero
                xlsheet.Range("B7").Value = gain_ch3.ToString()
                xlsheet.Range("B8").Value = Wireline_zero_ixiy0
                xlsheet.Range("B9").Value = Wireline_k_ixiy0
                xlsheet.Range("B10").Value = Wireline_zero_ixiy1
                xlsheet.Range("B11").Value = Wireline_k_ixiy1
                PreProcessSW.WriteLine("Calibrated cone id|" & current_cone_typen & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch1 zero value|" & Wireline_qc_zero & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch1 gain raw2kn|" & gain_ch1.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch2 zero value|" & Wireline_fs_zero & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch2 gain raw2kn|" & gain_ch2.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch3 zero value|" & Wireline_u2_zero & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch3 gain raw2kn|" & gain_ch3.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch4 zero value|" & Wireline_zero_ixiy0.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch4 gain raw2kn|" & Wireline_k_ixiy0.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch5 zero value|" & Wireline_zero_ixiy1.ToString() & vbNewLine)
                PreProcessSW.WriteLine("Calibrated cone ch5 gain raw2kn|" & Wireline_k_ixiy1.ToString() & vbNewLine)
            Catch ex As Exception
                ' Any failure while writing the calibration block ends the method through
                ' LeaveSub, which skips the record loop and the fallback export.
                TxtBoxStatusLog.SelectionColor = Drawing.Color.Red
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Processing failed, missing cone data. But raw data is stored" & vbNewLine)
                TxtBoxStatusLog.SelectionColor = Drawing.Color.Black
                Console.WriteLine("Error! - cone info missing")
                Console.WriteLine(ex.ToString)
                CloseWirelineOutputs(xlapp, xlbook, PreProcessSW)
                GoTo LeaveSub
            End Try


            'write titles to excel
            xlsheet.Range("A13").Value = "qc_raw"
            xlsheet.Range("B13").Value = "fs_raw"
            xlsheet.Range("C13").Value = "u2_raw"
            xlsheet.Range("D13").Value = "x inclination [°]"
            xlsheet.Range("E13").Value = "y inclination [°]"
            xlsheet.Range("F13").Value = "external_temperature"
            xlsheet.Range("G13").Value = "encoder_value"
            xlsheet.Range("H13").Value = "sequence_number"
            xlsheet.Range("J13").Value = "qc [kN]"
            xlsheet.Range("K13").Value = "fs [kN]"
            xlsheet.Range("L13").Value = "u2 [bar]"
            xlsheet.Range("M13").Value = "Incination [°]"
            xlsheet.Range("N13").Value = "Temperature[°C]"

            'write titles to processed logfile
            PreProcessSW.WriteLine("qc_raw|fs_raw|u2_raw|ix_degree|iy_degree|temperature_raw|encoder_pulses|cycle_number|qc_kN|fs_kN|u2_bar|inclination|temperature_degree" & vbNewLine)

            'disable some buttons so they cant be used during processing
            My.Forms.Wireline.BtnProcessWirelineData.Enabled = False
            ' Process buttons on this form and on other forms are disabled so processing cannot be
            ' started a second time while the loop runs.
            Controls_form.BtnProcess.Enabled = False
            BtnManualWirelineProcess.Enabled = False
            BtnProcessWirelineFromDatabase.Enabled = False

            'process the wireline data
            For k = 0 To temp_flash_ls.Count - 1
                Dim temp_line As String = temp_flash_ls.Item(k)
                ' Each entry is a hex text record, and only the part before the first pipe is
                ' parsed, at two characters per byte.
                temp_array = temp_line.Split("|")(0)

                'write the information to a spreadsheet
                end_int = Len(temp_array)
                ' Empty records write nothing.
                If end_int > 0 Then
                    Dim count As Integer = 0
                    ' Find the first byte-aligned "02" marker and start parsing there, so any
                    ' leading bytes before it are ignored. If no marker is found, count stays 0
                    ' and parsing starts at the beginning.
                    For y As Integer = 0 To Len(temp_array) Step 2
                        If Mid(temp_array, y + 1, 2) = "02" Then
                            count = y
                            Exit For
                        End If
                    Next

                    Console.WriteLine(count.ToString() & " start index")
                    Console.WriteLine(end_int.ToString() & " last index")


                    ' Walk the record one byte (two hex characters) at a time. Each branch
                    ' advances i to the last byte of the packet it consumed, and Step 2 then moves
                    ' onto the next marker. Mid is 1-based, hence i + 1.
                    For i = count To end_int Step 2
                        Dim cone_data_temp As String = ""
                        Dim incl_temp As String = ""
                        ' A "02" packet is skipped whole: 14 here plus the step of 2 moves 16
                        ' characters, which is 8 bytes.
                        If Mid(temp_array, i + 1, 2) = "02" Then
                            'BIN (binnen sonde)/DEBUG (Temperature)
                            i += 14


                        ElseIf Mid(temp_array, i + 1, 2) = "33" Then
                            'ECONOMIC Sensor (inclinations, depth, current)
                            incl_temp += Mid(temp_array, i + 1, &H1A)

                            ' A "33" packet is 26 characters (&H1A). Characters 2 to 9 hold a
                            ' 32-bit hex count, and depth = inverted * count - offline_current_p +
                            ' offline_depth_p. Example: with inverted 1, count 000003E8 (1000),
                            ' offline_current_p 200 and offline_depth_p 50, depth is 1000 - 200 +
                            ' 50 = 850.
                            Try
                                Dim currentdepth As Integer = inverted * Convert.ToInt32(incl_temp.Substring(2, 8), 16) - offline_current_p + offline_depth_p
                                ec_out_str = currentdepth.ToString()
                            Catch ex As Exception
                                ' On a parse failure ec_out_str keeps its earlier value, which
                                ' after a written row is empty, so no row pairs with this packet.
                                Console.WriteLine("Error with ec_out_str")
                                Console.WriteLine(ex.Message)
                            End Try
                            ' 12 * 2 plus the loop step covers the 26 characters copied above.
                            i += 12 * 2
                        ElseIf Mid(temp_line, i + 1, 2) = "34" Then

                            '34 waneer nieuwste sonde met een IMU van
                            ' ethernet adapters gebruikt
                            'CONE Sensor (qc, fs, inclination, cone supply voltage resistance)
                            'loops starts here on 1 cycle of data of 1 cycle in a box
                            '(recordline)
                            'In "cone_data_temp" the contents of 1 cycle is
                            'put and thereafter de QC values are calculated

                            Try
                                'Take of the data length of each box
                                Dim lenght As String = CInt(Convert.ToInt16(Mid(temp_array, i + 13, 4), 16))
                                ' The 4 hex characters at packet offset 12 give the payload length
                                ' in bytes. The whole packet is that length times 2 characters
                                ' plus a 16-character head; for example, length &H1C (28) gives 28
                                ' * 2 + 16 = 72 characters.
                                pack_length = CDbl(lenght) * 2 + 16

                                'data of 1 cycle is added to cone_data_temp
                                cone_data_temp += Mid(temp_array, i + 1, pack_length)

                                ' Offsets are into the packet text. Channels 1 to 3 are
                                ' 8-hex-digit signed 32-bit values at offsets 16, 24 and 32. The
                                ' two tilt values are 4-hex-digit signed 16-bit values, with
                                ' channel5 at 44 and channel4 at 48.
                                channel1 = Format(Convert.ToInt32(cone_data_temp.Substring(16, 8), 16), "")
                                channel2 = Format(Convert.ToInt32(cone_data_temp.Substring(24, 8), 16), "")
                                channel3 = Format(Convert.ToInt32(cone_data_temp.Substring(32, 8), 16), "")
                                channel4 = Format(Convert.ToInt16(cone_data_temp.Substring(48, 4), 16), "")
                                channel5 = Format(Convert.ToInt16(cone_data_temp.Substring(44, 4), 16), "")
                                ' Each tilt axis is converted as (raw - zero) * k. For example,
                                ' raw 120 with zero 100 and k 0.05 gives 1.0 degree.
                                channel4 = (CDbl(channel4) - Wireline_zero_ixiy0) * Wireline_k_ixiy0
                                channel5 = (CDbl(channel5) - Wireline_zero_ixiy1) * Wireline_k_ixiy1


                                ' Only a 28-byte payload carries the extra channel6, read as
                                ' unsigned 16-bit at offset 52. It sets has_inclinometer, which
                                ' later selects the temperature conversion; shorter payloads store
                                ' N/A instead.
                                If CDbl(lenght) = &H1C Then
                                    channel6 = Convert.ToUInt16(cone_data_temp.Substring(52, 4), 16).ToString()
                                    ctr += 1
                                    sp_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    has_inclinometer = True
                                Else
                                    channel6 = "N/A"
                                    ctr += 1
                                    sp_out_str = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & channel6
                                    has_inclinometer = False
                                End If
                            Catch ex As Exception
                                Console.WriteLine("cone_out_str build error:")
                                Console.WriteLine(ex.Message)
                                If pack_length < 2 Then pack_length = 2

                            End Try
                            ' Advance to the packet's last byte so that Step 2 lands on the next
                            ' marker.
                            i += (pack_length - 2)
                        End If
                        ' A row is written only once both a cone packet and a depth packet have
                        ' been decoded since the last row. Both strings are cleared after writing,
                        ' so each row pairs one packet of each kind.
                        If (sp_out_str <> "") And (ec_out_str <> "") Then
                            ' All cells of the row use row number pack_count + 14, taken before
                            ' pack_count is incremented, so the first row is row 14. Column
                            ' letters, not variable names, decide placement, and they follow the
                            ' row-13 headings.
                            Dim qc_string As String = "A" & (pack_count + 14).ToString
                            Dim qc_first_zero_string As String = "B" & (pack_count + 14).ToString
                            Dim qc_k_string As String = "C" & (pack_count + 14).ToString
                            Dim fs_string As String = "D" & (pack_count + 14).ToString
                            Dim fs_first_zero_string As String = "E" & (pack_count + 14).ToString
                            Dim fs_k_string As String = "F" & (pack_count + 14).ToString
                            Dim u2_string As String = "G" & (pack_count + 14).ToString
                            Dim u2_first_zero_string As String = "H" & (pack_count + 14).ToString
                            Dim u2_k_string As String = "J" & (pack_count + 14).ToString
                            Dim inclination_string As String = "K" & (pack_count + 14).ToString
                            Dim temp_c_string As String = "L" & (pack_count + 14).ToString
                            Dim inclination_deg_string As String = "M" & (pack_count + 14).ToString
                            Dim temperature_deg_string As String = "N" & (pack_count + 14).ToString
                            tempcount += 1
                            ' Progress is based on the record index: for example, k = 5 of 11
                            ' records gives Truncate(500 / 10) = 50%.
                            Dim value As Double = Truncate((k * 100.0) / Max(temp_flash_ls.Count - 1, 1))
                            SetProcessButtons(value.ToString() & "%")

                            'write processed data to spreadsheet file
                            pack_count += 1
                            xlsheet.Range(qc_string).Value = channel1
                            xlsheet.Range(qc_first_zero_string).Value = channel2
                            xlsheet.Range(qc_k_string).Value = channel3
                            xlsheet.Range(fs_string).Value = channel4
                            xlsheet.Range(fs_first_zero_string).Value = channel5
                            xlsheet.Range(fs_k_string).Value = channel6
                            xlsheet.Range(u2_string).Value = ec_out_str
                            ' Column H gets the running row count, which is one-based after the
                            ' increment above.
                            xlsheet.Range(u2_first_zero_string).Value = pack_count.ToString()

                            'also enter a formula
                            xlsheet.Range(u2_k_string).Formula = "=((" & qc_string & "-B2)*B3)"
                            xlsheet.Range(inclination_string).Formula = "=((" & qc_first_zero_string & "-B4)*B5)"
                            xlsheet.Range(temp_c_string).Formula = "=((" & qc_k_string & "-B6)*B7)"
                            ' Column M is the magnitude of the two tilt values. Column N applies
                            ' the same linear temperature formula that the log uses below, to the
                            ' channel6 cell.
                            xlsheet.Range(inclination_deg_string).Formula = "=(SQRT(" & fs_string & "^2+" & fs_first_zero_string & "^2))"
                            xlsheet.Range(temperature_deg_string).Formula = "=(((175.72*" & fs_k_string & ")/65536)-46.85)"

                            'and write formulas to the processed file
                            'these are calculated from the gains & zero from the wireline file
                            Try
                                ' Log values are computed in code, not read back from Excel, as
                                ' (raw - zero) * gain per channel; raw 1500 with zero 1000 and
                                ' gain 0.01 gives 5. If a conversion throws, the fields not yet
                                ' set keep the previous row's values or N/A.
                                Dim value1 As Double = Convert.ToInt32(channel1) - Convert.ToInt32(Wireline_qc_zero)
                                value1 *= gain_ch1
                                channel1n = value1.ToString()
                                value1 = Convert.ToInt32(channel2) - Convert.ToInt32(Wireline_fs_zero)
                                value1 *= gain_ch2
                                channel2n = value1.ToString()
                                value1 = Convert.ToInt32(channel3) - Convert.ToInt32(Wireline_u2_zero)
                                value1 *= gain_ch3
                                channel3n = value1.ToString()

                                ' Combined inclination is sqrt(x^2 + y^2), so tilts of 3 and 4
                                ' give 5.
                                value1 = Sqrt(Pow(Convert.ToDouble(channel4), 2) + Pow(Convert.ToDouble(channel5), 2))
                                channel4n = value1.ToString()
                                If has_inclinometer Then
                                    ' For example, raw 32768 gives 175.72 * 32768 / 65536 - 46.85
                                    ' = 41.01.
                                    value1 = 175.72 * Convert.ToDouble(channel6) / 65536 - 46.85
                                    channel5n = value1.ToString()
                                Else
                                    ' Without the extra channel, the log shows channel6's N/A
                                    ' text.
                                    channel5n = channel6
                                End If

                            Catch ex As Exception
                                Console.WriteLine(ex)
                            End Try

                            processedstring = channel1n & "|" & channel2n & "|" & channel3n & "|" & channel4n & "|" & channel5n

                            'write raw data to the preprocessed logfile
                            PreProcessSW.WriteLine(sp_out_str & "|" & ec_out_str & "|" & pack_count.ToString() & "|" & processedstring & "|" & vbNewLine)
                            'reset variables
                            sp_out_str = ""
                            ec_out_str = ""
                            processedstring = ""

                        End If
                    Next
                End If

            Next k
            ' The log is closed before the workbook is saved, so its content is complete even if
            ' SaveAs fails.
            PreProcessSW.Close()

            'save spreadsheet
            xlbook.SaveAs(s)
            ' Closing the workbook and quitting the Excel instance after SaveAs ends the
            ' late-bound Excel session.
            xlbook.Close()
            xlbook = Nothing
            xlapp.Quit()
            xlapp = Nothing
            ResetProcessButtons()
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "All flash memory processed" & vbNewLine)

        Catch ex As Exception
            ' Any exception in the Excel path hands the same calibration values to
            ' DumpDataSpreadsheetlight for the fallback export.
            CloseWirelineOutputs(xlapp, xlbook, PreProcessSW)
            DumpDataSpreadsheetlight(current_cone_typen, Wireline_qc_zero, Wireline_fs_zero, Wireline_u2_zero, gain_ch1, gain_ch2, gain_ch3, Wireline_zero_ixiy0, Wireline_zero_ixiy1, Wireline_k_ixiy0, Wireline_k_ixiy1)
        End Try

' Target of the GoTo in the handler for failed calibration writes.
LeaveSub:


    End Sub

    Private Sub CloseWirelineOutputs(xlapp As Object, xlbook As Excel.Workbook, sw As StreamWriter)
        Try
            If sw IsNot Nothing Then sw.Close()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
            If xlbook IsNot Nothing Then xlbook.Close(False)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        Try
            If xlapp IsNot Nothing Then xlapp.Quit()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
    End Sub
#End Region

End Class
