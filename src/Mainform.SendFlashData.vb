Option Explicit On

Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Data.SqlClient
Imports System.Globalization

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replays the lines held in temp_flash_ls to the test program. It first archives them
    ''' unchanged to a timestamped log, then parses each line's hex stream into frames and turns
    ''' depth and channel frames into scaled values. Each matched depth and channel pair is written
    ''' to the Bririro500 serial port and also appended to all_rec_raw. It runs only when
    ''' active_stop is True, and it blocks the calling thread for 60 ms per record.
    ''' </summary>
    Friend Sub Send_flash_data(sender As Object, e As EventArgs)
        ' tempcount is a shared field that is reset for each replay; it counts the records that
        ' pass and drives the zero-depth check further down.
        tempcount = 0
        ' outstr and outdepth carry a pending channel record and a pending depth across loop
        ' passes, and a record goes out only once both are non-empty, so together they act as a
        ' pairing buffer.
        Dim outstr As String = ""
        Dim outdepth As String = ""
        ' Timestamp is decoded from the tail of each channel frame and compared with LastTime so
        ' that repeated frames are dropped.
        Dim Timestamp As Integer
        ' LTemp is incremented before the duplicate-timestamp test, so the sequence numbers that
        ' are actually written can skip values.
        Dim LTemp As Integer
        ' flash data test

        If active_stop = False Then
            MessageBox.Show("Communication must be stopped first")
            Exit Sub
        End If

        Dim T = DateTime.Now
        ' The name has one-second resolution, so two replays started in the same second write to
        ' the same file and the second one overwrites the first; the folder must already exist,
        ' because StreamWriter does not create directories.
        Dim outfile As New System.IO.StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\WireLine\Raw_" & T.ToString("yyyy_MM_dd HH_mm_ss") & ".log")

        ' Each line is archived whole, including any text after the first "|", even though only
        ' the part before it is parsed below.
        For Each item As String In temp_flash_ls           'writes the values (pll by pll) to file
            outfile.WriteLine(item)
        Next
        outfile.Close()

        ' If opening the port fails, the error goes only to the console, or to a message box in
        ' AdvancedMode; the send is then skipped, and the status log reports that no data was
        ' sent.
        If Bririro500.IsOpen = False Then
            Try
                Bririro500.Open()
            Catch ex As Exception
                Console.WriteLine("BRIRIRO open check")
                If AdvancedMode = True Then
                    MessageBox.Show(ex.Message & "Send_flash_data")
                End If
            End Try

        End If

        If Bririro500.IsOpen Then
            Wireline.BtnSendWirelineDataToCPTest.Text = "Sending data to CPTest"
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Sending flash data to serial com port, this can take a while" & vbCrLf)

            Dim cur_line_nr As Integer = 0

            For i = 0 To temp_flash_ls.Count - 1

                Dim flash_line As String = temp_flash_ls.Item(i)
                ' Only the text before the first "|" is parsed as hex data.
                Dim flash1 As String = flash_line.Split("|")(0)
                Dim n = Len(flash1)
                If n > 0 Then
                    Dim act_start_index As Integer = 0
                    ' Scans even offsets for the first "02" pair so that parsing starts aligned to
                    ' a frame; Mid is 1-based, hence index + 1. If no "02" is found, parsing
                    ' starts at 0.
                    For index As Integer = 0 To Len(flash1) Step 2
                        If Mid(flash1, index + 1, 2) = "02" Then
                            act_start_index = index
                            Exit For
                        End If
                    Next
                    Console.WriteLine(act_start_index.ToString & " start index")
                    Console.WriteLine(n.ToString & " last index")
                    ' Steps one byte (two hex chars) at a time. Each branch adds the frame length
                    ' minus 2, so together with Step 2 the index lands on the next frame; for
                    ' example, a "33" frame adds 24 + 2 = 26 chars.
                    For index As Long = act_start_index To n Step 2
                        Dim outstr_temp As String = ""
                        Dim outdepth_temp As String = ""
                        ' A "02" frame is skipped whole: 14 + 2 = 16 chars.
                        If Mid(flash1, index + 1, 2) = "02" Then
                            index += 14
                        ElseIf Mid(flash1, index + 1, 2) = "33" Then
                            ' A depth frame is 26 chars. Chars 2–9 are read as a signed 32-bit hex
                            ' count, multiplied by inverted and shifted by offline_depth_p −
                            ' offline_current_p. Example: "000003E8" = 1000, with inverted 1,
                            ' current 200 and depth 50, gives 850.
                            outdepth_temp &= Mid(flash1, index + 1, 26)
                            Try
                                outdepth = (inverted * System.Convert.ToInt32(outdepth_temp.Substring(2, 8), 16) - offline_current_p + offline_depth_p).ToString
                            Catch ex As Exception
                                Console.WriteLine("depth shizzle error:")
                                Console.WriteLine(ex.Message)
                            End Try
                            ' If the conversion fails, outdepth keeps its previous value, but the
                            ' index still advances past the frame.
                            index += 24
                        ElseIf Mid(flash_line, index + 1, 2) = "34" Then
                            Dim chn_length As Integer
                            Try
                                ' The length field is the 4 hex chars at frame offset 12, read as
                                ' Int16 and held as a string. The frame length in chars is value ×
                                ' 2 + 16, so value 28 gives 72.
                                Dim value As String = CInt(Convert.ToInt16(Mid(flash1, index + 13, 4), 16))
                                chn_length = CDbl(value) * 2 + 16
                                outstr_temp &= Mid(flash1, index + 1, chn_length)    'Build string until a complete line is there!
                                If offline_isdigit = True Then
                                    If offline_newprint = True Then
                                        ' Digital path: subtract the stored zero, divide by 300
                                        ' (or 900 when offline_newprint is False), multiply by 3
                                        ' and round with Format "0". Example: raw 0x00000BB8 =
                                        ' 3000 with zero 0 gives 30, or 10 with the 900 divisor.
                                        channel1 = Format(((Convert.ToInt32(outstr_temp.Substring(16, 8), 16) - offline_zero_list(0)) / 300 * 3), "0")
                                        channel2 = Format(((Convert.ToInt32(outstr_temp.Substring(24, 8), 16) - offline_zero_list(1)) / 300 * 3), "0")
                                        channel3 = Format(((Convert.ToInt32(outstr_temp.Substring(32, 8), 16) - offline_zero_list(2)) / 300 * 3), "0")
                                    Else
                                        channel1 = Format(((Convert.ToInt32(outstr_temp.Substring(16, 8), 16) - offline_zero_list(0)) / 900 * 3), "0")
                                        channel2 = Format(((Convert.ToInt32(outstr_temp.Substring(24, 8), 16) - offline_zero_list(1)) / 900 * 3), "0")
                                        channel3 = Format(((Convert.ToInt32(outstr_temp.Substring(32, 8), 16) - offline_zero_list(2)) / 900 * 3), "0")
                                    End If
                                Else

                                    ' Analogue path: raw × 10000 / 2^23 − 10000, then × 3.
                                    ' Example: 0x00800000 gives 0, and 0x01000000 gives 10000 × 3
                                    ' = 30000.
                                    channel1 = Format((((Convert.ToInt32(outstr_temp.Substring(16, 8), 16) * 10000.0 / (2 ^ 23)) - 10000) * 3), "0")
                                    channel2 = Format((((Convert.ToInt32(outstr_temp.Substring(24, 8), 16) * 10000.0 / (2 ^ 23)) - 10000) * 3), "0")
                                    channel3 = Format((((Convert.ToInt32(outstr_temp.Substring(32, 8), 16) * 10000.0 / (2 ^ 23)) - 10000) * 3), "0")

                                End If
                                ' Channels 4 and 5 are 16-bit signed fields at offsets 48 and 44,
                                ' in that order. Each is computed as value × 0.0517 + 2775, then ×
                                ' 3; a raw 0 gives 8325, and "FFFF" reads as −1.
                                channel4 = Format((((Convert.ToInt16(outstr_temp.Substring(48, 4), 16) * 0.0517 + 2775) * 3)), "0")   'No need to divide by 101.97
                                channel5 = Format((((Convert.ToInt16(outstr_temp.Substring(44, 4), 16) * 0.0517 + 2775) * 3)), "0")   'No need to divide by 101.97
                                ' The string value is compared numerically with 28. Only then is
                                ' the sixth field filled from Ext_temp(T_Ext_value1) × 10 × 3;
                                ' otherwise it is "0".
                                If value = 28 Then
                                    Dim ext_temp_value As String = Convert.ToInt16(Convert.ToDouble(Ext_temp(T_Ext_value1)) * 10 * 3).ToString   'No need to divide by 101.97
                                    cur_line_nr += 1
                                    outstr = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|" & ext_temp_value & "|0|0"
                                Else
                                    cur_line_nr += 1
                                    outstr = channel1 & "|" & channel2 & "|" & channel3 & "|" & channel4 & "|" & channel5 & "|0|0|0"
                                End If

                                ' The last 16 hex chars are read as UInt64, × 10 / 1000 (that is,
                                ' raw / 100), and rounded into an Integer. Example: 123456 gives
                                ' 1234.56, which becomes 1235. Values too large for Integer throw
                                ' and are caught below.
                                Timestamp = ((Convert.ToUInt64(outstr_temp.Substring(chn_length - 16, 16), 16) * 10) / 1000)
                            Catch ex As Exception
                                Console.WriteLine("cone_out_str error2:")
                                Console.WriteLine(ex.Message)
                            End Try
                            ' Skips the rest of the channel frame; together with Step 2 this
                            ' advances chn_length chars, and always at least one byte.
                            index += Math.Max(chn_length - 2, 0)        '16 hex length index
                        End If
                        ' Nothing is sent until a depth and a channel record are both pending.
                        If outstr <> "" And outdepth <> "" Then

                            ' In this branch neither buffer is cleared, so the pair waits until a
                            ' later depth frame replaces the zero, while later channel frames
                            ' overwrite outstr.
                            If outdepth = "0" And tempcount > 166 Then     ' 166 because it´s 1000/6 => pll are coming approx at the same rate as in mHKI device!
                                Console.WriteLine("ec out str:")
                                Console.WriteLine(outdepth)
                            Else
                                tempcount += 1      'This counter work as a time reference used in device mHki
                                Thread.Sleep(60)       'for p1375 60 ms to make it slow enough to analyse all transmit packages!
                                LTemp += 1

                                ' Splits Timestamp / 1000 into a whole part and hundredths.
                                ' Example: 12340 gives 12 and (12.34 − 12) × 100, which rounds to
                                ' 34.
                                Dim milisec_temp As Integer = CInt(Fix(Timestamp / 1000))
                                Dim milisec_h_temp As Int16 = ((Timestamp / 1000) - milisec_temp) * 100

                                ' LastTime and CycleCounter are shared fields that are not reset
                                ' here, so a first frame equal to the last timestamp sent by an
                                ' earlier replay is also skipped.
                                If Timestamp <> LastTime Then
                                    CycleCounter += 1
                                    ' The record has eight value fields, then depth, LTemp,
                                    ' seconds and hundredths, each followed by "|", and ends with
                                    ' CRLF; the same text is kept in all_rec_raw.
                                    Bririro500.Write(outstr & "|" & outdepth & "|" & LTemp.ToString & "|" & milisec_temp.ToString & "|" & milisec_h_temp.ToString & "|" & vbCrLf)
                                    all_rec_raw.Add(outstr & "|" & outdepth & "|" & LTemp.ToString & "|" & milisec_temp.ToString & "|" & milisec_h_temp.ToString & "|" & vbCrLf)
                                    LastTime = Timestamp
                                    Console.WriteLine(outstr)
                                End If
                                ' Both buffers are cleared even when the write was skipped as a
                                ' duplicate, so that channel record is discarded.
                                outstr = ""
                                outdepth = ""
                            End If

                        End If

                    Next
                End If
            Next
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "All flash memory data is sent" & vbCrLf)
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Serial com port could not be opened, no flash data was sent" & vbCrLf)
        End If
        Wireline.BtnSendWirelineDataToCPTest.Text = "Send data to CPTest"
    End Sub

    ''' <summary>
    ''' Asks the watchdog to restart the firmware. It pings IP with a 100 ms timeout, connects by
    ''' TCP to port 6001, waits 500 ms and sends the text "restart_script". Any failure, including a
    ''' failed connect, is reported as "offline".
    ''' </summary>
    Private Sub BtnRestartBRIRIROCode_Click(sender As Object, e As EventArgs) Handles BtnRestartBRIRIROCode.Click
        ' Holds "6001" as text; it is converted back to Integer implicitly when the endpoint is
        ' built.
        Dim sPort03_String As String = Convert.ToInt32("6001")
        ' IPAddress.Parse runs outside the Try, so a malformed IP throws out of the handler
        ' instead of logging "offline".
        Dim IP_address As IPAddress = IPAddress.Parse(IP)
        BRIRIRO_Watchdog_Socket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try

            If My.Computer.Network.Ping(IP, 100) Then

                BRIRIRO_Watchdog_Socket.Connect(New IPEndPoint(IP_address, sPort03_String))
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Restarting BRIRIRO-700 frimware from BRIRIRO-Connect" & vbCrLf)
                Thread.Sleep(500)
                Dim bytes As Byte() = Encoding.Default.GetBytes("restart_script")
                BRIRIRO_Watchdog_Socket.Send(bytes, 0, bytes.Length, SocketFlags.None)
                ' The socket is disposed on every path, and a new one is created on each click.
                BRIRIRO_Watchdog_Socket.Dispose()
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbCrLf)
                BRIRIRO_Watchdog_Socket.Dispose()
            End If

        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "BRIRIRO-700 watchdog is offline" & vbCrLf)
            BRIRIRO_Watchdog_Socket.Dispose()
        End Try

    End Sub

    Private Sub BtnUpdateParrots_Click(sender As Object, e As EventArgs) Handles BtnUpdateParrots.Click
        ' Builds a "write_byte|" command from "02", active_gateway and the fixed "210000" and
        ' sends it on sck_bririro, which must already be connected.
        Dim data_byte As Byte() = Encoding.Default.GetBytes("write_byte" & "|" & "02" & active_gateway & "2100" & "00")   'switch to COM up and down mode
        sck_bririro.Send(data_byte, 0, data_byte.Length, SocketFlags.None)
    End Sub

    Private Sub ChckBxUXODepthReset_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBxUXODepthReset.CheckedChanged
        ' These UXO handlers change settings only in memory; they are persisted when BtnSave or
        ' either status checkbox calls My.Settings.Save.
        My.Settings.UXOResetDepth = ChckBxUXODepthReset.Checked
    End Sub

    Private Sub ChckBxUXOInclinoReset_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBxUXOInclinoReset.CheckedChanged
        My.Settings.UXOResetInclination = ChckBxUXOInclinoReset.Checked
    End Sub

    Private Sub TxtBxPuls2cmUXO_TextChanged(sender As Object, e As EventArgs) Handles TxtBxPuls2cmUXO.TextChanged
        Try
            ' Unparsable text (checked with the current culture) is ignored, so the setting keeps
            ' its last valid value while the user is typing.
            My.Settings.UXOPPCM = Convert.ToDouble(TxtBxPuls2cmUXO.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TxtBxUXOAngleMin_TextChanged(sender As Object, e As EventArgs) Handles TxtBxUXOAngleMin.TextChanged
        Try
            My.Settings.UXOMinAngle = Convert.ToDouble(TxtBxUXOAngleMin.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TxtBxUXOAngleMax_TextChanged(sender As Object, e As EventArgs) Handles TxtBxUXOAngleMax.TextChanged
        Try
            My.Settings.UXOMaxAngle = Convert.ToDouble(TxtBxUXOAngleMax.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TxtBxUxoTestName_TextChanged(sender As Object, e As EventArgs) Handles TxtBxUxoTestName.TextChanged
        My.Settings.UXOTestName = TxtBxUxoTestName.Text
    End Sub

    ''' <summary>
    ''' Runs until cancelled. Each pass converts depth to metres as (current_depth_new − offset_ec)
    ''' / (pulses per cm × 100), stores the tilt values, time and depth, sleeps one refresh interval
    ''' and then redraws the chart. Example: 50000 counts at 50 pulses/cm gives 10 m.
    ''' </summary>
    Private Sub BckgrndWorkerUXO_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BckgrndWorkerUXO.DoWork
        Dim MyReturnClass As New UXOClass
        Do
            Try

                ' The pulse text box is re-read on every pass, so an edit takes effect at once; if
                ' its text is non-numeric the pass throws and nothing is added.
                UpdateTxtBxUXODepth(((current_depth_new - offset_ec) / (Convert.ToDouble(TxtBxPuls2cmUXO.Text) * 100)).ToString)
                MyReturnClass.IxList.Add(UXOIx)
                MyReturnClass.IyList.Add(UXOIy)
                MyReturnClass.ItotList.Add(UXOItot)
                MyReturnClass.DepthList.Add((current_depth_new - offset_ec) / (Convert.ToDouble(TxtBxPuls2cmUXO.Text) * 100))
                ' Time is stored as "seconds:hundredths" text, which is written unchanged to the
                ' CSV.
                MyReturnClass.TimeList.Add(SecondsCounter & ":" & HundredsSeconds)
                Thread.Sleep(RefreshTimer_update_new.Interval)
                UpdateChart(MyReturnClass.IxList, MyReturnClass.IyList, MyReturnClass.ItotList, MyReturnClass.DepthList)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
                Thread.Sleep(RefreshTimer_update_new.Interval)
            End Try

        Loop Until BckgrndWorkerUXO.CancellationPending = True

        ' The accumulated lists reach RunWorkerCompleted through e.Result.
        e.Result = MyReturnClass
    End Sub

    ''' <summary>
    ''' Writes one CSV row per IxList entry and indexes the other lists with the same i, so all five
    ''' lists must have the same length. The file is TxtBxUxoTestName under
    ''' TxtBxRawDataLocation\UXO, and an existing file with that name is overwritten.
    ''' </summary>
    Private Sub BckgrndWorkerUXO_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BckgrndWorkerUXO.RunWorkerCompleted
        BtnStartUXOTest.Enabled = True
        ChangeUxoSTatusLabel("Writing output file")
        Dim outputList As UXOClass = e.Result
        Using sw As New StreamWriter(TxtBxRawDataLocation.Text & "\UXO\" & TxtBxUxoTestName.Text & ".csv")
            sw.WriteLine("Ix[°],Iy[°],Itot[°],Depth[m],Time[Seconds:hundredth of a second]")
            For i As Integer = 0 To outputList.IxList.Count - 1
                sw.WriteLine(String.Format(CultureInfo.InvariantCulture, "{0},{1},{2},{3},{4}", outputList.IxList(i), outputList.IyList(i), outputList.ItotList(i), outputList.DepthList(i), outputList.TimeList(i)))
            Next
            sw.Flush()
            sw.Close()
        End Using
        ChangeUxoSTatusLabel("Output file written")
    End Sub

    Private Sub TxtBxCountryCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtBxCountryCode.KeyPress
        ' Lets backspace (code 8) through and accepts only the digits 48–57; everything else typed
        ' is swallowed.
        If (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TxtBxCompanyName_TextChanged(sender As Object, e As KeyPressEventArgs) Handles TxtBxCompanyName.KeyPress
        ' Rejects a typed apostrophe or comma; text that is pasted in is not filtered by this
        ' handler.
        Select Case InStr("',", e.KeyChar, CompareMethod.Binary)
            Case Is > 0
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtBxTaxNumber_TextChanged(sender As Object, e As KeyPressEventArgs) Handles TxtBxTaxNumber.KeyPress
        Select Case InStr("',", e.KeyChar, CompareMethod.Binary)
            Case Is > 0
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtBxFileOwner_TextChanged(sender As Object, e As KeyPressEventArgs) Handles TxtBxFileOwner.KeyPress
        Select Case InStr("',", e.KeyChar, CompareMethod.Binary)
            Case Is > 0
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtBxClient_TextChanged(sender As Object, e As KeyPressEventArgs) Handles TxtBxClient.KeyPress
        Select Case InStr("',", e.KeyChar, CompareMethod.Binary)
            Case Is > 0
                e.Handled = True
        End Select
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Save persists these five values together with any other settings changed since the last
        ' save.
        My.Settings.CounrtyNumber = TxtBxCountryCode.Text
        My.Settings.Company = TxtBxCompanyName.Text
        My.Settings.FileOwner = TxtBxFileOwner.Text
        My.Settings.TaxCode = TxtBxTaxNumber.Text
        My.Settings.Client = TxtBxClient.Text
        My.Settings.Save()
    End Sub

    Private Sub BtnSendToCPTest_Click(sender As Object, e As EventArgs) Handles BtnSendToCPTest.Click
        Send_flash_data(sender, e)
    End Sub

    ''' <summary>
    ''' Loads a wireline .data file and reads header "key: value" lines from its top. When DBUsed is
    ''' True, it looks up the calibration by date and checksum. If a match is found and the user
    ''' accepts it, the calibration comes from the database and PreProcessDownloadedWirelineData
    ''' runs; otherwise the calibration is read from file and ProcessDownloadedWirelineData runs.
    ''' When DBUsed is False, the calibration is read from file as well. All errors are written only to the
    ''' console.
    ''' </summary>
    Private Sub BtnProcessWirelineFromFile_Click(sender As Object, e As EventArgs) Handles BtnProcessWirelineFromFile.Click
        Try

            Dim ReadLineNr As Integer = 0       'meaning ReadLine(0) = first line in text file
            Dim VesselNumber As String
            Dim ProjectID As String
            Dim OperatorName As String
            Dim BoreholeID As String
            Dim TestSequenceNumber As Integer
            Dim TestDepth As Double
            Dim ConeUsed As String
            Dim ConeCalibrated As String
            Dim CalibrationChecksum As String
            Dim Remark As String
            Dim StartZeroDate As Date
            Dim StopZeroDate As Date
            Dim CreationInt As Integer
            Dim ZeroTimeInt As Integer
            Dim CalFileID As Integer
            Dim CalibrationString As String()
            Dim CreationDate As Date
            Dim WirelineStartID As String

            Dim openFileDialog1 As New OpenFileDialog()

            If SerialNumberList.Count >= 1 Then
                ' Drops the last SerialNumberList entry before each load.
                SerialNumberList.Remove(SerialNumberList.Last)
            End If
            openFileDialog1.Filter = "Wireline raw data file (*.data)|*.data|All files (*.*)|*.*" ' extention
            openFileDialog1.InitialDirectory = TxtBxRawDataLocation.Text & "\WireLine"
            If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                CalibrationString = File.ReadAllLines(openFileDialog1.FileName)
                ' Only the header region is scanned, with indices up to 20.
                For i = 0 To If(CalibrationString.Count > 20, 20, CalibrationString.Count - 1)
                    ' Each field takes its first match because of the = Nothing test, and ElseIf
                    ' lets a line fill at most one field, so the order of the checks matters. The
                    ' value is the text between the first and second colon.
                    If VesselNumber = Nothing AndAlso CalibrationString(i).ToLower.Contains("vessel name") Then
                        VesselNumber = CalibrationString(i).Split(":")(1).Trim
                    ElseIf ProjectID = Nothing AndAlso CalibrationString(i).ToLower.Contains("project id") Then
                        ProjectID = CalibrationString(i).Split(":")(1).Trim
                    ElseIf OperatorName = Nothing AndAlso CalibrationString(i).ToLower.Contains("operator") Then
                        OperatorName = CalibrationString(i).Split(":")(1).Trim
                    ElseIf BoreholeID = Nothing AndAlso CalibrationString(i).ToLower.Contains("bore hole id") Then
                        BoreholeID = CalibrationString(i).Split(":")(1).Trim
                    ElseIf TestSequenceNumber = Nothing AndAlso CalibrationString(i).ToLower.Contains("test sequence number") Then
                        ' The implicit string-to-number conversion throws on non-numeric text,
                        ' which aborts the whole load through the outer Catch. A parsed 0 counts
                        ' as Nothing, so scanning for it continues.
                        TestSequenceNumber = CalibrationString(i).Split(":")(1).Trim
                    ElseIf TestDepth = Nothing AndAlso CalibrationString(i).ToLower.Contains("test depth") Then
                        TestDepth = CalibrationString(i).Split(":")(1).Trim
                    ElseIf PulsesPerCm = Nothing AndAlso CalibrationString(i).ToLower.Contains("pulses per centimeter setting") Then
                        ' PulsesPerCm is a shared field, and it is filled only while it is still
                        ' 0, so a value left over from an earlier load is kept.
                        PulsesPerCm = CalibrationString(i).Split(":")(1).Trim
                    ElseIf CreationDate = Nothing AndAlso CalibrationString(i).ToLower.Contains("creation date") Then
                        CreationDate = StringDateToDateTime(CalibrationString(i))
                    ElseIf StartZeroDate = Nothing AndAlso CalibrationString(i).ToLower.Contains("start zero date") Then
                        StartZeroDate = StringDateToDateTime(CalibrationString(i))
                    ElseIf StopZeroDate = Nothing AndAlso CalibrationString(i).ToLower.Contains("stop zero date") Then
                        StopZeroDate = StringDateToDateTime(CalibrationString(i))
                    ElseIf ConeUsed = Nothing AndAlso CalibrationString(i).ToLower.Contains("cone used") Then
                        ConeUsed = CalibrationString(i).Split(":")(1).Trim
                    ElseIf ConeCalibrated = Nothing AndAlso CalibrationString(i).ToLower.Contains("cone calibrated") Then
                        ConeCalibrated = CalibrationString(i).Split(":")(1).Trim
                    ElseIf CalibrationChecksum = Nothing AndAlso CalibrationString(i).ToLower.Contains("calibration checksum") Then
                        CalibrationChecksum = CalibrationString(i).Split(":")(1).Trim
                    ElseIf Remark = Nothing AndAlso CalibrationString(i).ToLower.Contains("remark") Then
                        Remark = CalibrationString(i).Split(":")(1).Trim
                    ElseIf WirelineStartID = Nothing AndAlso CalibrationString(i).ToLower.Contains("orca flash start wireline id") Then
                        WirelineStartID = CalibrationString(i).Split(":")(1).Trim
                    End If
                Next
                Try
                    ' Example: a start zero time 2.5 s after creation gives 250000. Differences
                    ' above about 21474 s overflow Integer, and the values assigned before the
                    ' overflow are kept.
                    CreationInt = (StartZeroDate - CreationDate).TotalSeconds * 100000      'multiplied by 100000 due to Linxuhh writing 1303068305,24200 (has 5 decimal places)
                    ZeroTimeInt = (StopZeroDate - StartZeroDate).TotalSeconds * 100000      'same as "CreationInt"
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
                If DBUsed = True Then
                    Dim SelectString = "SELECT ID FROM dbo.CalFile WHERE CalibrationDate = @CalibrationDate AND Checksum = @Checksum"
                    Dim CalFileConnection As New SqlConnection(SQLFileConnectionString)
                    CalFileConnection.Open()
                    Dim CalFileCommand As New SqlCommand(SelectString, CalFileConnection)
                    ' A missing field is sent as an empty string, and a query parameter is used
                    ' instead of concatenated text.
                    CalFileCommand.Parameters.AddWithValue("@CalibrationDate", If(ConeCalibrated, ""))
                    CalFileCommand.Parameters.AddWithValue("@Checksum", If(CalibrationChecksum, ""))
                    Dim CalFileDataReader As SqlDataReader = CalFileCommand.ExecuteReader()
                    Dim CalFileOK As Boolean = False
                    ' If several rows match, the last non-null ID wins.
                    While CalFileDataReader.Read()
                        If CalFileDataReader.IsDBNull(CalFileDataReader.GetOrdinal("ID")) = False Then
                            CalFileID = CalFileDataReader.GetInt32(CalFileDataReader.GetOrdinal("ID"))
                            CalFileOK = True
                        End If
                    End While
                    CalFileConnection.Close()

                    If CalFileOK = True Then
                        If MessageBox.Show("The calibration file has been found in the database, do you want to use this, in stead of manually selecting a cal-file?", "Cal-file detected in database", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = System.Windows.Forms.DialogResult.Yes Then
                            GetCalibrationValuesFromDatabase(CalFileID.ToString)
                            SelectString = "SELECT ID FROM dbo.OrcaWirelineRawData WHERE WirelineStartID = @WirelineStartID"
                            CalFileConnection = New SqlConnection(SQLFileConnectionString)
                            CalFileConnection.Open()
                            CalFileCommand = New SqlCommand(SelectString, CalFileConnection)
                            CalFileCommand.Parameters.AddWithValue("@WirelineStartID", If(WirelineStartID, ""))
                            CalFileDataReader = CalFileCommand.ExecuteReader()
                            While CalFileDataReader.Read()
                                If CalFileDataReader.IsDBNull(CalFileDataReader.GetOrdinal("ID")) = False Then
                                    ' OrcaWirelineRawDataID is a shared field, and it stays
                                    ' unchanged when no row matches WirelineStartID.
                                    OrcaWirelineRawDataID = CalFileDataReader.GetInt32(CalFileDataReader.GetOrdinal("ID"))
                                    CalFileOK = True
                                End If
                            End While
                            CalFileConnection.Close()
                            PreProcessDownloadedWirelineData()
                        Else
                            GetCalibrationValuesFromFile()
                            ProcessDownloadedWirelineData(VesselNumber, ProjectID, OperatorName, BoreholeID, TestSequenceNumber, TestDepth, ConeUsed, ConeCalibrated, Remark, CalibrationString, ZeroTimeInt, CreationInt, CreationDate)
                        End If
                    Else
                        GetCalibrationValuesFromFile()
                        ProcessDownloadedWirelineData(VesselNumber, ProjectID, OperatorName, BoreholeID, TestSequenceNumber, TestDepth, ConeUsed, ConeCalibrated, Remark, CalibrationString, ZeroTimeInt, CreationInt, CreationDate)
                    End If
                Else
                    GetCalibrationValuesFromFile()
                    ProcessDownloadedWirelineData(VesselNumber, ProjectID, OperatorName, BoreholeID, TestSequenceNumber, TestDepth, ConeUsed, ConeCalibrated, Remark, CalibrationString, ZeroTimeInt, CreationInt, CreationDate)
                End If
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the text after the first colon and puts back the colons that Split removed, so
    ''' "key: a:b:c" becomes " a:b:c" before conversion with the current culture. A line with no
    ''' colon leaves FixedDate as Nothing, which converts to DateTime.MinValue.
    ''' </summary>
    Private Function StringDateToDateTime(ByVal InpoutString As String) As Date
        Dim FixedDate As String
        For datestring As Integer = 1 To InpoutString.Split(":").Count - 1
            If datestring = 1 Then
                FixedDate = FixedDate & InpoutString.Split(":")(datestring)
            Else
                FixedDate = FixedDate & ":" & InpoutString.Split(":")(datestring)
            End If
        Next
        Return Convert.ToDateTime(FixedDate)
    End Function


    Private Sub ChcKBxWarningStatus_CheckedChanged(sender As Object, e As EventArgs) Handles ChcKBxWarningStatus.CheckedChanged
        ' Saving here also persists any pending UXO and company settings.
        My.Settings.WarningAsStaus = ChcKBxWarningStatus.Checked
        My.Settings.Save()
    End Sub

    Private Sub ChckBxCommunicationQuality_CheckedChanged(sender As Object, e As EventArgs) Handles ChckBxCommunicationQuality.CheckedChanged
        My.Settings.QualityAsStaus = ChckBxCommunicationQuality.Checked
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Zeroes the inclinometer over 10 samples spaced one refresh interval apart. The samples come
    ''' from pidList_String entries whose checkbox in cb_all_new is checked and has "uxo" in its
    ''' name, and the X zero is stored as 2^14 − average. Example: an Ax average of 16000 gives 384.
    ''' With no matching checkbox, Average throws on the empty lists and the zero fields are left
    ''' unchanged.
    ''' </summary>
    Private Sub BckgrndWrkerZeroInclino_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BckgrndWrkerZeroInclino.DoWork
        ChangeUxoSTatusLabel("Zeroing inclino")
        Dim Ax As New List(Of Double)
        Dim Ay As New List(Of Double)
        Dim Az As New List(Of Double)
        For u As Integer = 1 To 10
            For I As Int16 = 0 To cb_all_new.Count - 1
                If cb_all_new.Item(I).Name.ToLower.Contains("uxo") = True And cb_all_new.Item(I).Checked = True Then
                    ' pidList_String must be indexed in parallel with cb_all_new. The fields at
                    ' offsets 40, 44 and 48 are signed 16-bit hex values and become Doubles when
                    ' added.
                    Ax.Add(Convert.ToInt16(pidList_String.Item(I).Substring(40, 4), 16).ToString)
                    Ay.Add(Convert.ToInt16(pidList_String.Item(I).Substring(44, 4), 16).ToString)
                    Az.Add(Convert.ToInt16(pidList_String.Item(I).Substring(48, 4), 16).ToString)
                End If
            Next
            Thread.Sleep(RefreshTimer_update_new.Interval)
        Next
        UXOAxZero = 2 ^ 14 - Ax.Average
        UXOAyZero = Ay.Average
        UXOAzZero = Az.Average

        ChangeUxoSTatusLabel("Inclino zeroed")
    End Sub


End Class
