' Turns the raw byte chunks received from the device connection into line-based replies and acts
' on them according to the form's current function_code. Bririro_receive_update moves itself onto
' the UI thread, converts each chunk to text and hex text, and appends it to a mode-specific
' buffer (record_str, cal_read, unknow_str, reply_hex and others) until a chunk that is a lone
' line feed closes the line. The closed line is then checked, mostly against fixed reply strings
' or the two characters at offset 10, and the result goes to the status log, buttons, registry,
' memo storage or files. Several modes switch function_code and then send the next command over
' sck_bririro, forming chains such as 1000 to 1007 for starting wireline mode and 1008 to 1010 for
' stopping it. Because function_code and the buffers are form fields shared by all modes, a reply
' is parsed the intended way only if function_code already names the matching mode when its chunks
' arrive.
Imports System.IO
Imports System.Threading
Imports System.Deployment.Application
Imports System.Net.Sockets
Imports System.Management
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Globalization.NumberStyles
Imports Microsoft.Win32
Imports GeomilMemo


Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles one received chunk. In the line-based modes a line ends only when a call's chunk
    ''' converts to exactly a line feed; a chunk that contains a line feed among other characters is
    ''' appended as ordinary text. A function_code value that no branch names leaves the chunk
    ''' unused. Exceptions not caught inside a branch go to the outer Catch at the end.
    ''' </summary>
    Public Sub Bririro_receive_update(ByVal _byte() As Byte) 'Update the RichTextBoxText with receive data

        Try
            If InvokeRequired Then
                ' The chunk is wrapped in an Object array so Invoke passes it as the single _byte
                ' argument. Invoke is synchronous: the calling thread waits until this same method
                ' has run on the UI thread, so chunks from that caller are parsed one at a time
                ' and in order.
                Invoke(New bririro_receive_data(AddressOf Bririro_receive_update), New Object() {_byte}) 'InvokeRequired required compares the thread ID of the 'calling thread to the thread ID of the creating thread.

            Else

                ' Both forms are built for every chunk. Most modes use byte_str for the line-feed
                ' test and the buffer; modes 115, 202 and 203 instead test and collect
                ' Hexbyte_str, so their buffers hold the hex text of the received bytes.
                Dim byte_str As String = UnicodeBytesToString(_byte) ' functie gebruiken om bytes naar string om te zetten in unicode
                Dim Hexbyte_str As String = BytesToHexString(_byte) ' functie gebruiken om bytes naar string om te zetten in hex

                ' Mode 4 expects one line of two hexadecimal numbers separated by '|', logged as
                ' first and last record, followed by their difference.
                If function_code = 4 Then
                    If byte_str <> vbLf Then
                        record_str = record_str & byte_str
                    Else

                        Try
                            ' Index 1 is read first, so a line with no '|' throws here and ends in
                            ' the local Catch, which logs 'Incorrect response' before anything
                            ' else is logged.
                            last_byte = record_str.Split(New Char() {"|"c})(1)
                            firt_byte = record_str.Split(New Char() {"|"c})(0)
                            TxtBoxStatusLog.AppendText("First record : " & firt_byte)
                            TxtBoxStatusLog.AppendText(" Last record : " & last_byte & Chr(13) + Chr(10))
                            record_str = ""
                            ' Both values are parsed as hexadecimal without a prefix and then
                            ' narrowed to Integer. Example: first '1A' and last '40' give 26 and
                            ' 64, so the logged total is 38. Text that is not hex, or a value
                            ' above Integer.MaxValue, throws and is reported as 'Incorrect
                            ' response'.
                            Dim acknowledge As Integer = UInt32.Parse(firt_byte, AllowHexSpecifier)
                            Dim limite As Integer = UInt32.Parse(last_byte, AllowHexSpecifier)
                            TxtBoxStatusLog.AppendText("Total record number : " & (limite - acknowledge).ToString & Chr(13) + Chr(10))
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText("Incorrect response")
                        End Try

                    End If
                ElseIf function_code = 5 Then
                    ' Mode 5 has no line framing: each chunk is written to the log as it arrives,
                    ' line feeds included.
                    TxtBoxStatusLog.AppendText(byte_str)
                ElseIf function_code = 3 Then
                    ' Mode 3 collects a line into record_str and drops it when the line feed
                    ' arrives; nothing is logged or parsed.
                    If byte_str <> vbLf Then
                        record_str = record_str & byte_str
                    Else
                        record_str = ""
                    End If
                ElseIf function_code = 501 Then
                    ' Mode 501 gathers a line into GPS but, at its end, logs only the word GPS and
                    ' empties the buffer, so the received content is not kept by this branch.
                    If byte_str <> vbLf Then
                        GPS = GPS & byte_str
                    Else
                        TxtBoxStatusLog.AppendText("GPS" & Chr(13) & Chr(10))
                        GPS = ""
                    End If
                ElseIf function_code = 7 Then
                    ' Mode 7 reads calibration data. Every non-line-feed chunk clears
                    ' check_eprom_ready and grows cal_read; at the line feed the whole line is
                    ' either the fixed reply handled as a lost sensor, or is parsed for firmware
                    ' and passed to Process_calibration_new.
                    If byte_str <> vbLf Then
                        check_eprom_ready = False
                        cal_read = cal_read & byte_str

                    ElseIf cal_read = "1234565F" Then 'sensor lost?
                        ' On the lost-sensor reply the calibration is not processed; after a 500
                        ' ms pause, during which the UI thread does nothing else, Disc is called.
                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "GSN sensor lost during scanning, rescan starts" + Chr(13) + Chr(10))
                        System.Threading.Thread.Sleep(500) 'even wachten tot poort vrij is
                        Disc()
                    Else

                        ' Only the last 22 characters are used for the firmware check. Example: a
                        ' 60-character line gives start index 38. A line shorter than 22
                        ' characters makes Substring throw, which ends in the outer Catch and its
                        ' mode 7 recovery.
                        Dim cal_read_temp As String = cal_read.Substring(cal_read.Length - 22, 22)

                        ' Only a tail starting with '02' updates a firmware slot; any other tail
                        ' leaves the slot as it was, but the calibration below is still processed.
                        If (cal_read_temp.Substring(0, 2) = "02") Then
                            ' When the two characters at offset 10 of the tail are '84', the
                            ' firmware value is the pair starting six characters from the end,
                            ' offset 16 of the tail, read as hex. Its decimal text gets a dot
                            ' after the first digit: '1A' is 26 and becomes '2.6', '0C' becomes
                            ' '1.2', while a single digit such as '05' becomes '5.'.
                            If (cal_read_temp.Substring(10, 2) = "84") Then
                                Dim firmware As Int16
                                Dim firm_string As String
                                firmware = Convert.ToInt16(cal_read_temp.Substring(cal_read_temp.Length - 6, 2), 16)
                                firm_string = firmware.ToString.Insert(1, ".")
                                ' The slot is check_count - 1, so check_count 1 fills
                                ' firmware_pidList(0) and 16 fills slot 15. A check_count outside
                                ' 1 to 16 matches no Case and nothing is stored; within that range
                                ' the Select is the same as indexing firmware_pidList with
                                ' check_count - 1.
                                Select Case (check_count - 1)
                                    Case 0
                                        firmware_pidList(0) = firm_string
                                    Case 1
                                        firmware_pidList(1) = firm_string
                                    Case 2
                                        firmware_pidList(2) = firm_string
                                    Case 3
                                        firmware_pidList(3) = firm_string
                                    Case 4
                                        firmware_pidList(4) = firm_string
                                    Case 5
                                        firmware_pidList(5) = firm_string
                                    Case 6
                                        firmware_pidList(6) = firm_string
                                    Case 7
                                        firmware_pidList(7) = firm_string
                                    Case 8
                                        firmware_pidList(8) = firm_string
                                    Case 9
                                        firmware_pidList(9) = firm_string
                                    Case 10
                                        firmware_pidList(10) = firm_string
                                    Case 11
                                        firmware_pidList(11) = firm_string
                                    Case 12
                                        firmware_pidList(12) = firm_string
                                    Case 13
                                        firmware_pidList(13) = firm_string
                                    Case 14
                                        firmware_pidList(14) = firm_string
                                    Case 15
                                        firmware_pidList(15) = firm_string
                                End Select
                            Else 'no 84 pid found in cal data
                                ' Same slot choice as above, but the slot is set to 'unknown'
                                ' because the tail lacks the '84' field.
                                Select Case (check_count - 1)
                                    Case 0
                                        firmware_pidList(0) = "unknown"
                                    Case 1
                                        firmware_pidList(1) = "unknown"
                                    Case 2
                                        firmware_pidList(2) = "unknown"
                                    Case 3
                                        firmware_pidList(3) = "unknown"
                                    Case 4
                                        firmware_pidList(4) = "unknown"
                                    Case 5
                                        firmware_pidList(5) = "unknown"
                                    Case 6
                                        firmware_pidList(6) = "unknown"
                                    Case 7
                                        firmware_pidList(7) = "unknown"
                                    Case 8
                                        firmware_pidList(8) = "unknown"
                                    Case 9
                                        firmware_pidList(9) = "unknown"
                                    Case 10
                                        firmware_pidList(10) = "unknown"
                                    Case 11
                                        firmware_pidList(11) = "unknown"
                                    Case 12
                                        firmware_pidList(12) = "unknown"
                                    Case 13
                                        firmware_pidList(13) = "unknown"
                                    Case 14
                                        firmware_pidList(14) = "unknown"
                                    Case 15
                                        firmware_pidList(15) = "unknown"
                                End Select
                            End If
                        End If

                        ' Process_calibration_new receives the whole line, not just the
                        ' 22-character tail, together with check_id, and runs whether or not a
                        ' firmware slot was set. cal_read is cleared only after it returns, so the
                        ' next sensor's data starts from an empty buffer.
                        Process_calibration_new(cal_read, check_id)
                        cal_read = ""
                    End If
                ElseIf function_code = 8 Then
                    ' Mode 8 ignores line feeds and collects chunks until cal_read holds at least
                    ' 400 characters. The chunk that finds it full triggers the log write and is
                    ' itself discarded. Example: at 398 characters a 5-character chunk is appended
                    ' (403); the next chunk logs those 403 characters and is dropped.
                    If cal_read.Length < 400 Then
                        cal_read = cal_read & byte_str
                    Else
                        TxtBoxStatusLog.AppendText(cal_read)
                        cal_read = ""
                    End If
                ElseIf function_code = 115 Then ' check for weird data
                    ' Mode 115 works on hex text, so the line feed shows as '0A'. unknow_str_syn
                    ' is emptied only after Evaluate_syn returns, so the collected hex line is
                    ' still in the field while it runs.
                    If Hexbyte_str <> "0A" Then
                        unknow_str_syn = unknow_str_syn & Hexbyte_str
                    Else
                        Evaluate_syn()
                        unknow_str_syn = ""
                    End If
                ElseIf function_code = 111 Then ' check for weird data
                    ' Mode 111 collects text in unknow_str and clears it only after
                    ' Evaluate_system_status has returned, in the same way.
                    If byte_str <> vbLf Then
                        unknow_str = unknow_str & byte_str
                    Else
                        Evaluate_system_status() 'invoke really noticeable
                        unknow_str = ""
                    End If
                ElseIf function_code = 300 Then 'new sampling

                    ' Mode 300 receives sample lines whose fields are separated by '|'. The second
                    ' field decides the destination: one of the 16 pidList entries, 'gps', or
                    ' 'CRCCounter'. A line without '|' is dropped uncounted; a line with '|' that
                    ' matches nothing is still counted.
                    If byte_str <> vbLf Then
                        unknow_str = unknow_str & byte_str
                    Else

                        Try
                            ' The Contains test guards the Split(...)(1) reads below, which would
                            ' throw on a line without a separator. The line is split again for
                            ' each comparison.
                            If unknow_str.Contains("|") Then
                                ' pidList is tested from 0 to 15 and the first equal entry wins,
                                ' so if two entries share a value the lower index takes the line.
                                ' Example: with pidList(2) equal to the second field, the line
                                ' goes to pid3_buffer.
                                If unknow_str.Split(New Char() {"|"c})(1) = pidList(0) Then 'something is supposet to be in 'unknow str
                                    ' The stored line gets CRLF appended. pidList_buffer(n) is set
                                    ' to the matching buffer again on every line, and the n-th
                                    ' stopwatch restarts, so it measures the time since that entry
                                    ' last received a line.
                                    pid1_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(0) = pid1_buffer
                                    NoMessageStopwatchList(0).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(1) Then
                                    pid2_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(1) = pid2_buffer
                                    NoMessageStopwatchList(1).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(2) Then
                                    pid3_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(2) = pid3_buffer
                                    NoMessageStopwatchList(2).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(3) Then
                                    pid4_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(3) = pid4_buffer
                                    NoMessageStopwatchList(3).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(4) Then
                                    pid5_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(4) = pid5_buffer
                                    NoMessageStopwatchList(4).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(5) Then
                                    pid6_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(5) = pid6_buffer
                                    NoMessageStopwatchList(5).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(6) Then
                                    pid7_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(6) = pid7_buffer
                                    NoMessageStopwatchList(6).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(7) Then
                                    pid8_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(7) = pid8_buffer
                                    NoMessageStopwatchList(7).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(8) Then
                                    pid9_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(8) = pid9_buffer
                                    NoMessageStopwatchList(8).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(9) Then
                                    pid10_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(9) = pid10_buffer
                                    NoMessageStopwatchList(9).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(10) Then
                                    pid11_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(10) = pid11_buffer
                                    NoMessageStopwatchList(10).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(11) Then
                                    pid12_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(11) = pid12_buffer
                                    NoMessageStopwatchList(11).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(12) Then
                                    pid13_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(12) = pid13_buffer
                                    NoMessageStopwatchList(12).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(13) Then
                                    pid14_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(13) = pid14_buffer
                                    NoMessageStopwatchList(13).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(14) Then
                                    pid15_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(14) = pid15_buffer
                                    NoMessageStopwatchList(14).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = pidList(15) Then
                                    pid16_buffer.Add(unknow_str & Chr(13) + Chr(10))
                                    pidList_buffer(15) = pid16_buffer
                                    NoMessageStopwatchList(15).Restart()

                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = "gps" Then

                                    ' gps lines go to gps_rec. The decrement here cancels the
                                    ' increment after the If, so gps lines leave
                                    ' MessageReceivedCount unchanged.
                                    gps_rec.Add(unknow_str & Chr(13) + Chr(10))
                                    'change message count ' if not its double
                                    MessageReceivedCount -= 1
                                ElseIf unknow_str.Split(New Char() {"|"c})(1) = "CRCCounter" Then
                                    'change message count ' if not its double
                                    MessageReceivedCount -= 1
                                    'CRCERror in serialdata present
                                    Try
                                        ' The first field becomes ActualCRCCounter; as with gps,
                                        ' the decrement above and the increment below cancel. If
                                        ' this assignment throws, CRCCounterSupported is left as
                                        ' it was and the error goes only to the console.
                                        ActualCRCCounter = (unknow_str.Split(New Char() {"|"c})(0))
                                        CRCCounterSupported = True
                                    Catch ex As Exception
                                        Console.WriteLine("CRCCounter error:")
                                        Console.WriteLine(ex.Message)
                                    End Try
                                End If

                                ' Runs for every line containing '|': matched entries raise the
                                ' count by one, unmatched lines too, and gps and CRCCounter lines
                                ' net to zero.
                                MessageReceivedCount += 1 ' message received 

                            End If
                        Catch ex As Exception
                            ' Errors while routing a line, for example a pidList or stopwatch list
                            ' with fewer than 16 items, are written to the console with the line;
                            ' unknow_str is still cleared after the Try, so the next line starts
                            ' empty.
                            Console.WriteLine("function_code 300 exeption: " & ex.Message)
                            Console.WriteLine(unknow_str)
                        End Try
                        unknow_str = ""
                    End If
                ElseIf function_code = 201 Then
                    ' Mode 201 waits for the fixed start-sampling reply, tested with Contains, so
                    ' it may sit inside a longer line. Every line is printed to the console; a
                    ' line without it is dropped and the mode stays 201, so later lines are
                    ' checked again.
                    If byte_str <> vbLf Then
                        unknow_str = unknow_str & byte_str
                    Else
                        Console.WriteLine(unknow_str)
                        If unknow_str.Contains("020000000070000106C288") Then
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Sampling started OK" + Chr(13) + Chr(10))
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Start getting data" + Chr(13) + Chr(10))
                            ' The mode is set to 300 before the timers start and Startup runs, so
                            ' every following line is parsed as sample data. Startup is skipped
                            ' when cal_only is True; the timers are started in both cases.
                            function_code = 300
                            send_update_delay.Start()
                            RefreshTimer_send_new.Start()
                            Thread.Sleep(10)
                            If cal_only = False Then
                                Startup()
                            End If
                        End If
                        unknow_str = ""
                    End If

                ElseIf function_code = 301 Then ' bbb sampling ok
                    ' Modes 301 and 302 do not inspect the reply: they wait for one complete line,
                    ' discard it and return to mode 300, clearing unknow_str as well so sampling
                    ' resumes with an empty buffer.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        function_code = 300
                        unknow_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 302 Then ' Referestimer restart
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        function_code = 300
                        unknow_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 202 Then ' Referestimer stop
                    ' Mode 202 collects hex text, so the fixed reply is compared against the hex
                    ' form of the received bytes, while mode 201 compares the same constant
                    ' against the text form. On a match the cone is marked stopped and Disc is
                    ' called; other lines are dropped and the mode does not change.
                    If Hexbyte_str <> "0A" Then
                        unknow_str = unknow_str & Hexbyte_str
                    Else
                        If unknow_str = "020000000070000106C288" Then

                            active_cone_is_stopped = True

                            Disc()

                        End If
                        unknow_str = ""
                    End If
                ElseIf function_code = 700 Then
                    ' Mode 700 passes the finished line to Evaluate_ee as an argument, so the
                    ' field can be cleared right after.
                    If byte_str <> vbLf Then
                        write_ee_status = write_ee_status & byte_str
                    Else
                        Evaluate_ee(write_ee_status)
                        write_ee_status = ""

                    End If
                ElseIf function_code = 203 Then ' sampling stopped
                    ' Mode 203 discards one hex line and then switches to sample mode 300; the
                    ' content is not checked.
                    If Hexbyte_str <> "0A" Then
                        unknow_str = unknow_str & Hexbyte_str
                    Else
                        unknow_str = ""
                        function_code = 300 ' switch to get sampling
                    End If
                ElseIf function_code = 204 Then ' check for weird data

                    ' Mode 204 handles the discovery reply. When the line ends, the scan timeout
                    ' stopwatch is reset and the scan timer stopped whatever the reply says, so
                    ' any finished line ends the timeout.
                    If byte_str <> vbLf Then
                        unknow_str_dis = unknow_str_dis & byte_str
                    Else

                        scanning_timeout_watch.Reset()
                        scanning_timeout_watch.Stop()
                        RefreshTimer_scan.Stop()
                        ' If the mode text box says master in any letter case, Restart_orca is
                        ' called and the discovered id is not evaluated. Otherwise only a line
                        ' containing the fixed prefix, or an empty line (a line feed with nothing
                        ' before it), reaches Evaluate_discovered_id; any other line is dropped.
                        If TxtBxOrcaMode.Text.ToLower = "master" Then
                            Restart_orca(restart_ec)
                        ElseIf unknow_str_dis.Contains("0200000000010004") Or unknow_str_dis = "" Then
                            Evaluate_discovered_id(unknow_str_dis)
                        End If

                        unknow_str_dis = ""
                        byte_str = ""

                    End If

                ElseIf function_code = 601 Then 'Get serial no from connected GSN
                    ' Mode 601 shows the whole collected line in TxtBxGMEID, waits one second and
                    ' calls Networkscan. reply_hex is cleared only after Networkscan returns. This
                    ' branch leaves function_code unchanged.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else

                        TxtBxGMEID.Text = reply_hex
                        Thread.Sleep(1000)
                        Networkscan()
                        reply_hex = ""
                    End If
                ElseIf function_code = 701 Then
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 701 logs only on an exact match with the fixed reply; any other
                        ' line is dropped without a message.
                        If reply_hex = "0200000000710001063E89" Then
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "flash of " & active_ec & " is empty" + Chr(13) + Chr(10))
                        End If
                        reply_hex = ""
                        byte_str = ""
                    End If
                ElseIf function_code = 801 Then 'Check BMS relais 'power'
                    ' Mode 801 knows two fixed replies, logged as enabled and disabled; any other
                    ' line is dropped. Each known reply records the state in bms_on_status_last
                    ' and bms_off_status_last and swaps which of bms_ctr(0) and bms_ctr(1) is
                    ' enabled, so after enabled only bms_ctr(1) is usable and after disabled only
                    ' bms_ctr(0).
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex = "02000000003300010184DC" Then
                            Try
                                TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "BMS load is enabled" + Chr(13) + Chr(10))

                                ' bms_on_status_last still holds the previous state here, because
                                ' it is set only below. With bms_auto_enable set and the previous
                                ' state not on, the code stops, waits 500 ms, rescans and clears
                                ' the auto flag; a repeated enabled reply, or one without the auto
                                ' flag, clicks Start instead.
                                If (bms_auto_enable And bms_on_status_last = False) Then
                                    Stopbutton()
                                    System.Threading.Thread.Sleep(500)
                                    BtnScan.PerformClick()
                                    bms_auto_enable = False
                                Else
                                    BtnStart.PerformClick()
                                End If

                                bms_on_status_last = True
                                bms_off_status_last = False
                                bms_ctr(0).Enabled = False
                                bms_ctr(1).Enabled = True

                                reply_hex = ""
                                byte_str = ""
                            Catch ex As Exception
                                Console.WriteLine("BMS load enable error")
                                Console.WriteLine(ex.Message)
                            End Try
                        ElseIf reply_hex = "020000000033000100441D" Then
                            Try

                                TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "BMS load is disabled" + Chr(13) + Chr(10))
                                bms_on_status_last = False
                                bms_off_status_last = True
                                bms_ctr(0).Enabled = True
                                bms_ctr(1).Enabled = False
                                reply_hex = ""
                                byte_str = ""
                            Catch ex As Exception
                                Console.WriteLine("BMS load disables error")
                                Console.WriteLine(ex.Message)
                            End Try

                        Else
                            reply_hex = ""
                            byte_str = ""
                        End If
                    End If


                    'BBB Serial nr


                ElseIf function_code = 901 Then 'Get serial number in printable format
                    ' Mode 901 hands each finished line to BMS2.ProcessPrintInput and then clears
                    ' it; function_code is not changed.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' byte_str is the line feed at this point; the collected line is in
                        ' reply_hex.
                        BMS2.ProcessPrintInput(byte_str, reply_hex)
                        reply_hex = ""
                    End If

                ElseIf function_code = 702 Then     '   get_record cmd send
                    ' Mode 702 takes the eight characters at offset 24 of the reply, so the reply
                    ' must be at least 32 characters long; a shorter one makes Substring throw and
                    ' ends in the outer Catch, which clears reply_hex.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else

                        'Fifte position is last record before disconnect                  
                        TxtBxFlashRecordBefore.Text = reply_hex.Substring(24, 8)
                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Last record before disconnection of " & active_cone & " is " & TxtBxFlashRecordBefore.Text & Chr(13) + Chr(10))
                        reply_hex = ""
                        byte_str = ""
                    End If

                ElseIf function_code = 703 Then 'Collect raw flash data send to orca
                    ' Mode 703 downloads raw flash data line by line: each finished line is
                    ' counted, stored with its number and shown as a percentage on three buttons.
                    ' When the count reaches total_rd, the buttons are restored and all stored
                    ' lines are written to a file.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        flash_nr_count += 1
                        ' ttl_bits counts four bits per received character and divides by 1000.
                        ' Example: 10 lines of 64 characters give 10 × 512 / 2 / 1000 = 2.56.
                        ttl_bits = (flash_nr_count * (reply_hex.Length * 8) / 2) / 1000
                        ' Each line is kept as its text followed by '|' and its running number, so
                        ' the third line is stored with the suffix '|3'.
                        temp_flash_ls.Add(reply_hex & "|" & flash_nr_count.ToString)

                        Try
                            ' The percentage is truncated, not rounded: 37 of 120 lines is 30.83
                            ' and shows '30 %'. Any error while setting these captions is ignored,
                            ' and captions after the failing one are left as they were.
                            Wireline.BtnDownloadRecordedData.Text = Math.Truncate(flash_nr_count / total_rd * 100).ToString & " %"
                            Controls_form.BtnRetrieve.Text = Math.Truncate(flash_nr_count / total_rd * 100).ToString & " %"
                            BtnManualWirelineDownload.Text = Math.Truncate(flash_nr_count / total_rd * 100).ToString & " %"
                        Catch ex As Exception

                        End Try

                        ' Completion is an exact equality with Val(total_rd), which accepts text
                        ' or a number. This branch resets neither flash_nr_count nor
                        ' temp_flash_ls, so the file is written at the moment the count equals
                        ' that value.
                        If flash_nr_count = Val(total_rd) Then
                            ' The time is taken once, so the file name matches the moment the
                            ' download completed.
                            Dim download_time = DateTime.Now
                            Wireline.BtnDownloadRecordedData.Text = "Download recorded data from orcatool"
                            Wireline.BtnDownloadRecordedData.Enabled = True
                            Controls_form.BtnRetrieve.Text = "Retrieved Data"
                            Controls_form.BtnRetrieve.Enabled = True
                            BtnManualWirelineDownload.Text = "Downloaded"
                            BtnManualWirelineDownload.Enabled = True
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireline data downloaded" + Chr(13) + Chr(10))
                            Try
                                ' StreamWriter does not create missing folders, so BRIRIRO-700\Raw
                                ' data\WireLine must already exist on the desktop; otherwise the
                                ' error goes to the console. The timestamp in the name gives each
                                ' download its own file.
                                Dim file_str As New StreamWriter(My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\WireLine\Raw_" & download_time.ToString("yyyy_MM_dd HH_mm_ss") & ".data")
                                ' Lines are written in the order they arrived, each with its
                                ' '|number' suffix, one per line.
                                For Each flash_line As String In temp_flash_ls
                                    file_str.WriteLine(flash_line)
                                Next
                                file_str.Close()
                            Catch ex As Exception
                                Console.WriteLine(".data writing error:")
                                Console.WriteLine(ex.Message)
                            End Try


                            ' Logged after the Try, so it appears even when writing the file
                            ' failed and only the console shows the error.
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireline data saved" + Chr(13) + Chr(10))
                        End If


                        reply_hex = ""
                        byte_str = ""
                    End If
                ElseIf function_code = 704 Then 'new? not complete (ticks 1000)

                    ' Mode 704 expects a 36-character reply starting with '02'. A valid reply
                    ' gives two 8-character fields, offsets 16 to 23 and 24 to 31, which go to
                    ' MemoDevices as lower and upper address, and the second is also shown as the
                    ' current last record.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' The request is resent when either test fails, that is, when the line
                        ' does not start with 02 or is not 36 characters long. It is then sent
                        ' again with stop_ss.
                        If reply_hex.Length <> 36 OrElse reply_hex.Substring(0, 2) <> "02" Then
                            reply_hex = ""
                            byte_str = ""
                            ' The resend uses print_list(0); function_code stays 704, so the next
                            ' reply is checked the same way.
                            sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_record|" & print_list(0) & "|" & "stop_ss"))
                        Else
                            ' The fields are passed as their raw eight-character text here, while
                            ' modes 1011, 1014 and 1015 first convert the same fields from hex to
                            ' UInt32.
                            MemoDevices.AddLowerAddres(reply_hex.Substring(16, 8))
                            MemoDevices.AddUpperAddres(reply_hex.Substring(24, 8))
                            'Fifte position is last record before disconnect  
                            TxtBxFlashRecordAfter.Text = reply_hex.Substring(24, 8)
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Last record now of " & active_cone & " is " & TxtBxFlashRecordAfter.Text & Chr(13) + Chr(10))

                            reply_hex = ""
                            byte_str = ""
                        End If

                    End If


                ElseIf function_code = 705 Then   'End flash reset
                    ' Mode 705 handles the stroke reset reply. The two characters at offset 10
                    ' must be 'A4'; at offset 16, '06' is logged as success and clicks Start after
                    ' 100 ms, '15' is logged as failure, and any other value is ignored.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Length >= 16 Then

                            If reply_hex.Substring(10, 2) = "A4" Then

                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Orca stroke reset completed" + Chr(13) + Chr(10))
                                    System.Threading.Thread.Sleep(100) 'even wachten tot poort vrij is
                                    BtnStart.PerformClick()

                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    ' SelectionColor is set before AppendText so only the appended
                                    ' text is red, and set back to black so later log lines are
                                    ' not red.
                                    TxtBoxStatusLog.SelectionColor = Color.Red
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Orca stroke reset failed" + Chr(13) + Chr(10))
                                    TxtBoxStatusLog.SelectionColor = Color.Black
                                End If
                            End If
                        End If
                        reply_hex = ""
                        byte_str = ""
                    End If
                ElseIf function_code = 1000 Then 'start wireline recording "0200000000A7000115BBF0" cord cleaen
                    ' Mode 1000 is the first step of starting wireline mode. reply_hex.Count is
                    ' its number of characters; the local Try catches a reply too short for the
                    ' offset 10 read. The success reply moves on to mode 1001 and sends the sensor
                    ' list command; the failure reply restores the start buttons and triggers a
                    ' stop.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try
                            If reply_hex.Count >= 11 Then
                                If reply_hex.Substring(10, 2) = "A7" Then
                                    If reply_hex = "0200000000A700010676B1" Then
                                        ' The log line is left open without CRLF; later steps
                                        ' append '-' or ' -' and step 1007 appends ' completed.',
                                        ' so the whole sequence shows on one line.
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Switching to wireline mode ")
                                        If active_cone <> "" Then
                                            'set next dfunction code
                                            function_code = 1001
                                            ' function_code is switched before Sensor_list_cmd
                                            ' sends, so the reply is read by the 1001 step.
                                            ' Without an active_cone the sequence stops here with
                                            ' a message and the mode stays 1000.
                                            Sensor_list_cmd(active_cone, 75, 200, 0, "0000")
                                        Else
                                            TxtBoxStatusLog.AppendText(vbCrLf & Now.ToString("H:mm") & Space(5) & "No active cone present to put in sensorlist!" + Chr(13) + Chr(10))
                                        End If
                                    ElseIf reply_hex = "0200000000A7000115BBF0" Then
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Cleaning sensor list for wireline mode  " & active_ec & " fails!!" + Chr(13) + Chr(10))
                                        Wireline.BtnStartWirelineRecording.Enabled = True
                                        Wireline.BtnStartWirelineRecording.Text = "Starting wireline failed"
                                        Controls_form.BtnStartRecording.Enabled = True
                                        Controls_form.BtnStartRecording.Text = "Failed"
                                        Try
                                            ' The stop is requested through the Wireline form's
                                            ' button; if that click throws, the Controls_form stop
                                            ' button is clicked instead.
                                            Wireline.BtnStopFromWireline.PerformClick()
                                        Catch ex As Exception
                                            Controls_form.BtnStopRecording.PerformClick()
                                        End Try
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            Console.WriteLine(ex.Message & ", in Function_code = 1000")
                        End Try

                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 1001 Then 'start wireline recording "0200000000A5000136009432" add cone to sensor list
                    ' Mode 1001 checks the sensor list reply. On success it moves to 1002 and
                    ' requests the record position; on the failure reply it restores the start
                    ' buttons. Like the steps after it, it reads offset 10 without a length check,
                    ' so a reply shorter than 12 characters ends in the outer Catch, which clears
                    ' reply_hex and leaves the mode unchanged.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Substring(10, 2) = "A5" Then
                            If reply_hex = "0200000000A500020600B43F" Then
                                TxtBoxStatusLog.AppendText("-")
                                If active_ec <> "" Then
                                    function_code = 1002
                                    ' Without an active_ec the step logs '-' but sends nothing,
                                    ' and the mode stays 1001.
                                    sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_record|" & active_ec))
                                End If
                            ElseIf reply_hex = "0200000000A5000215008432" Then
                                TxtBoxStatusLog.SelectionColor = Color.Red
                                TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Adding cone to sensor list for wireline mode  " & active_ec & " failed!!" + Chr(13) + Chr(10))
                                TxtBoxStatusLog.SelectionColor = Color.Black
                                Wireline.BtnStartWirelineRecording.Enabled = True
                                Wireline.BtnStartWirelineRecording.Text = "Starting wireline failed"
                                Controls_form.BtnStartRecording.Enabled = True
                                Controls_form.BtnStartRecording.Text = "Failed"
                            End If
                        End If

                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 1002 Then 'start wireline recording "get_record {cone_id}"
                    'dont se wireline switch without record_counter incremented!!
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str

                    Else
                        ' Mode 1002 saves the record position before recording: the eight
                        ' characters at offset 24 go to TxtBxFlashRecordBefore and to the
                        ' 'lastrecord' registry value, then enable_cone is sent for active_cone
                        ' and the mode becomes 1003.
                        If reply_hex.Substring(10, 2) = "76" Then
                            TxtBxFlashRecordBefore.Text = reply_hex.Substring(24, 8)

                            Dim regKey As Microsoft.Win32.RegistryKey

                            ' OpenSubKey with True opens the key for writing, which SetValue
                            ' needs; it returns Nothing when the key does not exist, so the key is
                            ' then created, which also yields a writable key.
                            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)

                            If regKey Is Nothing Then
                                ' key can't be found so create it and open it
                                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
                            End If

                            regKey.SetValue("lastrecord", TxtBxFlashRecordBefore.Text)
                            regKey.Close()

                            TxtBoxStatusLog.AppendText(" -")
                            If active_cone <> "" Then
                                function_code = 1003
                                sck_bririro.Send(System.Text.Encoding.Default.GetBytes("enable_cone|" & active_cone))
                            End If
                        End If

                        byte_str = ""
                        reply_hex = ""

                    End If

                ElseIf function_code = 1003 Then 'start wireline recording "enable_cone|{cone_id}"
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 1003 accepts only the exact enable reply and then sends
                        ' set_ec_delay for active_ec. cycle_time is written as four hex digits:
                        ' 100 becomes '0064'.
                        If reply_hex.Substring(10, 2) = "70" Then
                            If reply_hex = "020000000070000106C288" Then
                                TxtBoxStatusLog.AppendText(" -")
                                If (active_ec <> "") Then
                                    function_code = 1004

                                    'get cycle time
                                    Dim cycle_time As Integer = 100
                                    sck_bririro.Send(System.Text.Encoding.Default.GetBytes("set_ec_delay|" & active_ec & "|" & cycle_time.ToString("X4")))

                                End If
                            End If
                        End If

                        byte_str = ""
                        reply_hex = ""

                    End If


                ElseIf function_code = 1004 Then 'start wireline recording "set_ec_delay|{cone_id}
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else

                        ' Mode 1004 accepts only the exact delay reply, moves to 1005 and sends
                        ' enable_ec for active_ec.
                        If reply_hex.Substring(10, 2) = "AB" Then
                            If reply_hex = "0200000000AB00010626B2" Then

                                function_code = 1005
                                TxtBoxStatusLog.AppendText(" -")
                                sck_bririro.Send(System.Text.Encoding.Default.GetBytes("enable_ec|" & active_ec))
                            End If
                        End If

                        byte_str = ""
                        reply_hex = ""
                    End If


                ElseIf function_code = 1005 Then 'start wireline 3 
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 1005 accepts only the exact enable reply. Without a BMS2 module
                        ' (active_BMS2 empty) it goes straight to 1007 and sets sample mode '03';
                        ' with one it goes to 1006 and asks BMS2 to enable the battery supply
                        ' first.
                        If reply_hex.Substring(10, 2) = "81" Then
                            If reply_hex = "0200000000810001063EBA" Then
                                TxtBoxStatusLog.AppendText(" -")

                                If active_ec <> "" Then
                                    If active_BMS2 = "" Then 'no bbb module connected to turn on
                                        'start sample mode "set_sm|{cone_id}|03"
                                        function_code = 1007
                                        sck_bririro.Send(System.Text.Encoding.Default.GetBytes("set_sm|" & active_ec & "|" & "03"))
                                    Else
                                        'batterycontrol by bbb
                                        'send request to power cycle
                                        function_code = 1006
                                        BMS2.EnableDisableBatterySupply(active_BMS2, True)
                                    End If
                                End If


                            End If
                        End If

                        byte_str = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1006 Then 'turn on bms
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 1006 accepts two fixed replies and then sets sample mode as 1005
                        ' would. Another reply with the same offset 10 field resends the enable
                        ' request and stays in 1006, so this repeats until an accepted reply
                        ' arrives; a reply with a different field is dropped without a resend,
                        ' leaving the sequence waiting.
                        If reply_hex.Substring(10, 2) = "3A" Then  'should be 01 (bms on) off = 02
                            If reply_hex = "02000000003A00010118DF" Or reply_hex = "02000000003A000106DA9E" Then
                                TxtBoxStatusLog.AppendText(" -")
                                If active_ec <> "" Then
                                    'start cycling ec again
                                    'start sample mode "set_sm|{cone_id}|03"
                                    function_code = 1007
                                    sck_bririro.Send(System.Text.Encoding.Default.GetBytes("set_sm|" & active_ec & "|" & "03"))
                                End If

                            Else
                                ' no response

                                If active_ec <> "" Then
                                    'batterycontrol by bbb
                                    'send request to power cycle
                                    function_code = 1006
                                    BMS2.EnableDisableBatterySupply(active_BMS2, True)
                                End If

                            End If
                        End If

                        reply_hex = ""
                    End If
                ElseIf function_code = 1007 Then 'start wireline recording "set_sm|{cone_id}|03"
                    ' Mode 1007 finishes the start sequence: it closes the log line, records the
                    ' current depth and encoder value, and stores orca_id and orca_status 'master'
                    ' in the registry before telling the user the tool may be disconnected.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Substring(10, 2) = "A0" Then
                            If reply_hex = "0200000000A000010602B0" Then
                                TxtBoxStatusLog.AppendText(" completed." & Chr(13) + Chr(10))
                                ' Val returns 0 when lb_depth.Text does not start with a number,
                                ' so an empty label stores depth 0.
                                offline_depth_p = Val(lb_depth.Text)
                                offline_current_p = current_encoder_new

                                Dim regKey As Microsoft.Win32.RegistryKey
                                regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                                If regKey Is Nothing Then
                                    ' key can't be found so create it and open it
                                    regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
                                End If
                                regKey.SetValue("orca_id", active_ec)
                                regKey.SetValue("orca_status", "master")
                                regKey.Close()
                                ' MessageBox.Show blocks until it is closed; the buttons below are
                                ' restored only after that, and the thread that called Invoke
                                ' waits as well.
                                MessageBox.Show("Wireline tool can be disconnected, click <Stop wireline mode> or <Stop recording> when connected back to GSN")
                                Wireline.BtnStartWirelineRecording.Enabled = True
                                Wireline.BtnStartWirelineRecording.Text = "Start wireline mode"
                                Controls_form.BtnStartRecording.Enabled = True
                                Controls_form.BtnStartRecording.Text = "Start Recording"

                            End If
                        End If
                        byte_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 1011 Then 'get memory adresses wireline orca
                    ' Mode 1011 reads the memory addresses: the reply must be longer than 32
                    ' characters and have '76' at offset 10. The fields at offsets 16 and 24 are
                    ' hex converted to UInt32, for example '00001000' gives 4096, and are added
                    ' before the loop whether or not an item matches.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try
                            If reply_hex.Length > 32 Then
                                If reply_hex.Substring(10, 2) = "76" Then
                                    MemoDevices.AddLowerAddres(Convert.ToUInt32((reply_hex.Substring(16, 8)), 16))
                                    MemoDevices.AddUpperAddres(Convert.ToUInt32((reply_hex.Substring(24, 8)), 16))

                                    ' For indexes up to EraseFlashList.Count - 1, the DataSizeList
                                    ' item whose Tag equals the second '|' field of the reply is
                                    ' enabled; only a match returns the mode to 300. A reply
                                    ' without '|' throws here and is ignored silently, leaving the
                                    ' mode at 1011.
                                    For i As Int16 = 0 To EraseFlashList.Count - 1
                                        If DataSizeList.Item(i).Tag = reply_hex.Split(New Char() {"|"c})(1) Then
                                            DataSizeList.Item(i).Enabled = True
                                            function_code = 300
                                        End If

                                    Next
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        byte_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 1012 Then 'get result of erase flash ops
                    ' Mode 1012 reports the flash erase result. With '71' at offset 10, '06' at
                    ' offset 16 marks the EraseFlashList item whose Tag equals the second '|'
                    ' field as enabled and captioned 'Erased'; '15' is only written to the
                    ' console. The mode is not changed here.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try
                            Console.WriteLine("Flash erase response " & reply_hex)
                            If reply_hex.Substring(10, 2) = "71" Then
                                If reply_hex.Substring(16, 2) = "06" Then
                                    Console.WriteLine("MemoDeviceAdrressFirst flash erased")
                                    Try

                                        For i As Int16 = 0 To EraseFlashList.Count - 1
                                            If EraseFlashList.Item(i).Tag = reply_hex.Split(New Char() {"|"c})(1) Then
                                                EraseFlashList.Item(i).Enabled = True
                                                EraseFlashList.Item(i).Text = "Erased"
                                            End If
                                        Next
                                    Catch ex As Exception

                                    End Try
                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    Console.WriteLine("MemoDeviceAdrressFirst flash erease failed")
                                End If
                            End If

                        Catch ex As Exception
                            Console.WriteLine(ex.Message & ", in function_code = 1012")
                        End Try

                        byte_str = ""
                        reply_hex = ""
                    End If


                ElseIf function_code = 1013 Then 'get raw data get_rd for loopee
                    ' Mode 1013 downloads memo records. A reply with '77' at offset 10 is stored
                    ' when a GetDataList item's Tag equals the current device's hardware id, and
                    ' the downloaded count is raised by one through its getter, for example from
                    ' 41 to 42.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try


                            If reply_hex.Substring(10, 2) = "77" Then

                                For i As Int16 = 0 To EraseFlashList.Count - 1

                                    If GetDataList.Item(i).Tag = MemoDevices.Device(MemoDevices.Current).HardwareID Then

                                        MemoRecordStorage.RecordToRawData(reply_hex)

                                        MemoDevices.AddNumberOfRecordsDownloaded(MemoDevices.GetNumberOfRecordssDownloaded + 1)

                                        ' When GetDownloadStatus reports the download as complete,
                                        ' the button is re-enabled and a save dialog offered. The
                                        ' status is set back to False before the dialog opens, so
                                        ' it is reset whether the user saves or cancels.
                                        If MemoDevices.GetDownloadStatus Then 'Update to Percentage
                                            GetDataList(i).Enabled = True 'Set download button to completed precentage

                                            Dim DataDialog As New SaveFileDialog

                                            With DataDialog   'Save Generated Data File
                                                .AddExtension = True
                                                .Filter = "(*.MemoData)|*.MemoData|" & "All files (*.*)|*.*"
                                                .DefaultExt = "MemoData"
                                                ' The default name puts underscores in the time,
                                                ' since colons are not allowed in Windows file
                                                ' names.
                                                .FileName = Now.ToString("yyyy_MM_dd HH_mm_ss")
                                                .OverwritePrompt = True
                                                .RestoreDirectory = True
                                                .Title = "Save memo data"
                                            End With

                                            MemoDevices.SetDownloadstatus(False)
                                            If DataDialog.ShowDialog = DialogResult.OK Then

                                                ' Runs only after the user confirms a file name,
                                                ' immediately before MemoRecordStorage is
                                                ' serialized.
                                                MemoRecordStorage.LoadCalibrationValues(MemoDevices)

                                                ' FileMode.Create empties an existing file first.
                                                ' Finally closes the stream even when Serialize
                                                ' fails. The rethrown exception then ends in the
                                                ' Catch of this branch, which logs it to the status
                                                ' box.
                                                Dim fs As New FileStream(DataDialog.FileName, FileMode.Create)
                                                Dim formatter As New BinaryFormatter
                                                Try
                                                    ' BinaryFormatter writes the whole MemoRecordStorage
                                                    ' object graph; a type in it that is not
                                                    ' serializable raises SerializationException, which
                                                    ' is logged and rethrown.
                                                    formatter.Serialize(fs, MemoRecordStorage)
                                                Catch e As System.Runtime.Serialization.SerializationException
                                                    Console.WriteLine("Failed to serialize. Reason: " & e.Message)
                                                    Throw
                                                Finally
                                                    fs.Close()

                                                End Try

                                            End If


                                        End If
                                    End If 'memo hardware ID
                                Next

                            End If
                        Catch ex As Exception
                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Memo data download error: " & ex.Message & Chr(13) + Chr(10))
                            TxtBoxStatusLog.SelectionColor = Color.Black
                        End Try
                        byte_str = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1014 Then 'Get FIRST flash address
                    ' Mode 1014 reads the first flash address of a memo device. With '76' at
                    ' offset 10, offset 24 becomes the test start address and offsets 16 and 24
                    ' are added as lower and upper addresses, all converted from hex.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        'rd:76,
                        If reply_hex.Count > 11 Then
                            If reply_hex.Substring(10, 2) = "76" Then

                                Try

                                    MemoDevices.SetTestStartAdresses(Convert.ToUInt32((reply_hex.Substring(24, 8)), 16))

                                    MemoDevices.AddLowerAddres(Convert.ToUInt32((reply_hex.Substring(16, 8)), 16))
                                    MemoDevices.AddUpperAddres(Convert.ToUInt32((reply_hex.Substring(24, 8)), 16))

                                    ' At most two devices are visited: the current one, then
                                    ' ActiveCone. When the reply came from ActiveCone, the buffers
                                    ' are cleared here because Exit Sub skips the clearing at the
                                    ' end of the branch, and ResumeGSN is called.
                                    If MemoDevices.Current = MemoDevices.ActiveCone Then 'last cone to get info

                                        byte_str = ""
                                        reply_hex = ""
                                        ResumeGSN()
                                        Exit Sub
                                    End If
                                    ' Otherwise the same request is sent for ActiveCone and
                                    ' Current is set to it, so the next reply takes the exit
                                    ' above. Current changes after Send, but the reply is handled
                                    ' on this same UI thread, so it cannot be parsed before this
                                    ' line has run.
                                    sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID))
                                    MemoDevices.Current = MemoDevices.ActiveCone

                                Catch
                                    ' A reply whose address fields are not valid hex, or too
                                    ' short, is logged and the sequence moves on in the same way,
                                    ' so a bad reply from the first device does not stop the query
                                    ' for ActiveCone.
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Invalid flash address response" & Chr(13) + Chr(10))
                                    If MemoDevices.Current = MemoDevices.ActiveCone Then
                                        ResumeGSN()
                                    Else
                                        sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID))
                                        MemoDevices.Current = MemoDevices.ActiveCone
                                    End If
                                End Try
                            End If

                        End If
                        byte_str = ""
                        reply_hex = ""

                    End If

                ElseIf function_code = 1015 Then 'Get LAST flash address

                    ' Mode 1015 mirrors 1014 for the last flash address, setting the test stop
                    ' address, and calls StoreMemoDevices before ResumeGSN once ActiveCone has
                    ' replied. It has no local Try, so a bad hex field ends in the outer Catch and
                    ' the sequence stays at this mode.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else

                        'rd:76,*
                        If reply_hex.Count > 11 Then
                            If reply_hex.Substring(10, 2) = "76" Then

                                MemoDevices.SetTestStopAdresses(Convert.ToUInt32((reply_hex.Substring(24, 8)), 16))

                                MemoDevices.AddLowerAddres(Convert.ToUInt32((reply_hex.Substring(16, 8)), 16))
                                MemoDevices.AddUpperAddres(Convert.ToUInt32((reply_hex.Substring(24, 8)), 16))

                                If MemoDevices.Current = MemoDevices.ActiveCone Then 'last cone to get info

                                    byte_str = ""
                                    reply_hex = ""
                                    StoreMemoDevices()
                                    ResumeGSN()
                                    Exit Sub
                                End If
                                sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID))
                                MemoDevices.Current = MemoDevices.ActiveCone
                            End If
                        End If
                        byte_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 1016 Then 'get raw data get_rd for loopee
                    ' Mode 1016 downloads test records into MemoRecordStorage, keeping the count
                    ' and the completion flag in MemoRecordStorage itself rather than in
                    ' MemoDevices, with no device matching.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try
                            If reply_hex.Substring(10, 2) = "77" Then

                                MemoRecordStorage.RecordToRawData(reply_hex)

                                MemoRecordStorage.AddNumberOfRecordsDownloaded(MemoRecordStorage.GetNumberOfRecordssDownloaded + 1)

                                ' PercentDownloaded becomes the caption of the DownloadTestList
                                ' button chosen by DownloadTestListCounter on every record, so
                                ' that button tracks progress until it is re-enabled at
                                ' completion.
                                DownloadTestList(DownloadTestListCounter).Text = MemoRecordStorage.PercentDownloaded

                                If MemoRecordStorage.GetDownloadStatus Then 'Update to Percentage
                                    Console.WriteLine("DownloadTestList should be complete")
                                    DownloadTestList(DownloadTestListCounter).Enabled = True

                                    Dim DataDialog As New SaveFileDialog


                                    With DataDialog   'Save Generated Data File
                                        .AddExtension = True
                                        .Filter = "(*.MemoData)|*.MemoData|" & "All files (*.*)|*.*"
                                        .DefaultExt = "MemoData"
                                        ' The default name is the recording's StartDateTime, with
                                        ' dashes and dots as separators.
                                        .FileName = MemoRecordStorage.StartDateTime.ToString("yyyy-MM-dd HH.mm.ss")
                                        .OverwritePrompt = True
                                        .RestoreDirectory = True
                                        .Title = "Save memo data"
                                    End With

                                    If DataDialog.ShowDialog = DialogResult.OK Then

                                        MemoRecordStorage.LoadCalibrationValues(MemoDevices)


                                        Dim fs As New FileStream(DataDialog.FileName, FileMode.Create)
                                        Dim formatter As New BinaryFormatter
                                        Try
                                            formatter.Serialize(fs, MemoRecordStorage)
                                            ' Clear runs only after Serialize returns, so a failed
                                            ' save keeps the records in memory; cancelling the
                                            ' dialog also keeps them.
                                            MemoRecordStorage.Clear()
                                        Catch e As System.Runtime.Serialization.SerializationException
                                            Console.WriteLine("Failed to serialize. Reason: " & e.Message)
                                            Throw
                                        Finally
                                            fs.Close()

                                        End Try

                                    End If


                                End If
                            End If
                        Catch ex As Exception
                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Test data download error: " & ex.Message & Chr(13) + Chr(10))
                            TxtBoxStatusLog.SelectionColor = Color.Black
                        End Try
                        byte_str = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1101 Then
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str

                    Else

                        ' bms_cell_pl says which cell the reply belongs to; it must be 1 when this
                        ' mode starts. Cells 1 and 2 each request the next cell after 100 ms; cell
                        ' 3 ends the walk by repainting the form and clicking Start.
                        If bms_cell_pl = 1 Then

                            ' Four characters at offset 16 are read as a signed Int16 current and
                            ' four at offset 20 as an unsigned voltage. Example: 'FF9C' gives -100
                            ' mA and '0E10' gives 3600 mV.
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "cell1 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell1 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & Chr(13) + Chr(10))
                            bms_cell_pl = 2
                            System.Threading.Thread.Sleep(100) 'even wachten tot poort vrij is
                            sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_cvc|" & active_BMS & "|" & "02"))

                        ElseIf bms_cell_pl = 2 Then

                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "cell2 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell2 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & Chr(13) + Chr(10))
                            bms_cell_pl = 3
                            System.Threading.Thread.Sleep(100) 'even wachten tot poort vrij is
                            sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_cvc|" & active_BMS & "|" & "03"))

                        ElseIf bms_cell_pl = 3 Then

                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "cell3 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell3 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & Chr(13) + Chr(10))
                            ' Refresh repaints the form so the logged values are visible before
                            ' the Start click runs.
                            Me.Refresh()
                            BtnStart.PerformClick()

                        End If

                        byte_str = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1102 Then
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str

                    Else

                        ' Mode 1102 reads only cell 1 in the same format and then clicks Start;
                        ' any other bms_cell_pl value leaves the line unlogged.
                        If bms_cell_pl = 1 Then

                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "cell1 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell1 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & Chr(13) + Chr(10))
                            BtnStart.PerformClick()
                        End If

                        byte_str = ""
                        reply_hex = ""
                    End If


                ElseIf function_code = 1008 Then
                    ' Mode 1008 handles the reply to leaving master mode. A text reply starting
                    ' with 'Fails' is tested before any offset 10 read; even then orca_status is
                    ' set to 'disable' and the stop sequence continues with disable_ec. A reply
                    ' shorter than five characters ends in the outer Catch.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Substring(0, 5) = "Fails" Then

                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Failed to switch to master mode disabled, check if cable is connect." + Chr(13) + Chr(10))
                            TxtBoxStatusLog.SelectionColor = Color.Black
                            Wireline.BtnStopFromWireline.Text = "Failed"
                            Controls_form.BtnStopRecording.Text = "Failed"

                            Dim regKey As Microsoft.Win32.RegistryKey
                            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                            If regKey Is Nothing Then
                                ' key can't be found so create it and open it
                                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
                            End If
                            regKey.SetValue("orca_status", "disable")
                            regKey.Close()
                            TxtBxOrcaMode.Text = "disable"

                            TxtBxOrcaMode.Text = "disable"

                            If active_ec <> "" Then
                                function_code = 1009
                                sck_bririro.Send(System.Text.Encoding.Default.GetBytes("disable_ec|" & active_ec))
                            End If


                        ElseIf reply_hex.Substring(10, 2) = "A0" Then
                            ' Both accepted replies, the one 1007 accepts plus a second, lead to
                            ' the same result: log, registry set to 'disable', and mode 1009 with
                            ' disable_ec.
                            If reply_hex = "0200000000A000010602B0" Or reply_hex = "0200000000A0000115CFF1" Then
                                TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Switching back to normal mode from wireline mode -")

                                Dim regKey As Microsoft.Win32.RegistryKey

                                regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                                If regKey Is Nothing Then
                                    ' key can't be found so create it and open it
                                    regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
                                End If
                                regKey.SetValue("orca_status", "disable")
                                regKey.Close()
                                TxtBxOrcaMode.Text = "disable"

                                If active_ec <> "" Then
                                    function_code = 1009
                                    sck_bririro.Send(System.Text.Encoding.Default.GetBytes("disable_ec|" & active_ec))
                                End If
                            End If

                        Else
                            ' Any other reply restores the stop buttons with failure captions; the
                            ' mode is left at 1008.
                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(vbCrLf & "Error with disabling master mode got: " & reply_hex & vbCrLf)
                            TxtBoxStatusLog.SelectionColor = Color.Black

                            Wireline.BtnStopWirelineRecording.Enabled = True

                            Wireline.BtnStopWirelineRecording.Text = "Stopping wireline failed"

                            Controls_form.BtnStopRecording.Enabled = True
                            Controls_form.BtnStopRecording.Text = "Failed"
                        End If


                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 1009 Then
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 1009 checks only the offset 10 field, not the whole reply, before
                        ' asking for the record position in mode 1010.
                        If reply_hex.Substring(10, 2) = "81" Then 'EC disabled
                            TxtBoxStatusLog.AppendText(" -")
                            If active_ec <> "" Then
                                function_code = 1010
                                sck_bririro.Send(System.Text.Encoding.Default.GetBytes("get_record|" & active_ec))
                            End If
                        End If


                        byte_str = ""
                        reply_hex = ""

                    End If

                    'get_record
                ElseIf function_code = 1010 Then
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str ' reply_hex = previous bytes + responce "0200000000760001F706CA71060000806F00008DAC"

                    Else
                        ' Mode 1010 finishes the stop: the eight characters at offset 24 go to
                        ' TxtBxFlashRecordAfter, the stop buttons are restored and, when
                        ' active_stop is False, Stopbutton is called.
                        If reply_hex.Substring(10, 2) = "76" Then
                            TxtBxFlashRecordAfter.Text = reply_hex.Substring(24, 8)
                            TxtBoxStatusLog.AppendText(" - completed." & Chr(13) + Chr(10))
                            Wireline.BtnStopWirelineRecording.Enabled = True
                            Wireline.BtnStopWirelineRecording.Text = "Stop wireline mode"
                            Controls_form.BtnStopRecording.Enabled = True
                            Controls_form.BtnStopRecording.Text = "Stop Recording"
                            If Not active_stop Then
                                'don't diable wireline mode
                                Stopbutton()
                            End If
                        End If


                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 2000 Then ' get scan result
                    ' Mode 2000 reads the number of nodes found by the gateway scan. The first two
                    ' tests use And, which evaluates both sides, so a reply shorter than 12
                    ' characters throws and is caught below.
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        Try
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "05" AndAlso cb_all_new.Count > 0 Then
                                For A As Int16 = 0 To cb_all_new.Count - 1
                                    If cb_all_new.Item(A).Text.ToLower.Contains("gateway") Then
                                        ' The node count is one hex byte at offset 16 shown in
                                        ' decimal, for example '0C' shows 12. Only when it exceeds
                                        ' total_found_node is the total raised and
                                        ' GetLatestWirelessDevice called, so an unchanged or lower
                                        ' count fetches nothing. Every row whose checkbox text
                                        ' mentions 'gateway' gets the same value.
                                        data_all_list(A).Item(0).Text = Convert.ToInt16(reply_hex.Substring(16, 2), 16).ToString
                                        If total_found_node < Val(data_all_list(A).Item(0).Text) Then
                                            total_found_node = Val(data_all_list(A).Item(0).Text)
                                            GetLatestWirelessDevice()

                                        End If
                                        byte_str = ""
                                        reply_hex = ""
                                    End If
                                Next
                            End If
                        Catch ex As Exception
                            byte_str = ""
                            reply_hex = ""
                        End Try

                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 2001 Then 'star wireless section
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Length >= 16 Then
                            ' Mode 2001 treats both '06' and '15' at offset 16 as a running
                            ' wireless section and sets gateway_is_started; any other value is
                            ' only logged as invalid.
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "03" Then
                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireless section is started" & Chr(13) + Chr(10))
                                    gateway_is_started = True
                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireless section was allready started" & Chr(13) + Chr(10))
                                    gateway_is_started = True
                                Else
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Invalid start wireless section response" & Chr(13) + Chr(10))
                                End If
                            End If
                        End If



                        byte_str = ""
                        reply_hex = ""

                    End If

                ElseIf function_code = 2002 Then 'get wireless section stopped response
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        If reply_hex.Length >= 16 Then
                            ' Mode 2002 mirrors 2001 for stopping; tweeter_is_found is cleared
                            ' only on '06', not when the section was already down.
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "04" Then
                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireless section is stopped" & Chr(13) + Chr(10))
                                    gateway_is_stopped = True
                                    tweeter_is_found = False

                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Wireless section was allready down" & Chr(13) + Chr(10))
                                    gateway_is_stopped = True
                                Else
                                    TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Invalid stop wireless section response" & Chr(13) + Chr(10))
                                End If
                            End If
                        End If


                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 2003 Then 'get wireless device

                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' lastest_count is raised for every finished line, valid or not. A valid
                        ' device reply first clicks Start and is then parsed.
                        lastest_count += 1
                        Console.WriteLine("2003: " & reply_hex)
                        If reply_hex.Length >= 12 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "06" Then
                                BtnStart.PerformClick()

                                'convert and place in table
                                Try
                                    Dim node_position As String
                                    Dim serial_nr1 As String
                                    Dim serial_nr2 As String
                                    Dim battery As String

                                    ' The position field is parsed as decimal text, not hex: '01'
                                    ' is a Parrot and '00' a Tweeter, while a field that is not a
                                    ' decimal number throws and is caught below, which still sets
                                    ' ready_for_next_node but leaves the mode at 2003.
                                    If Convert.ToUInt16(reply_hex.Substring(16, 2)) = 1 Then
                                        node_position = "Parrot"
                                        serial_nr1 = reply_hex.Substring(18, 8)
                                        serial_nr2 = reply_hex.Substring(32, 8)
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & Chr(13) + Chr(10))
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Top Node serial number= " & serial_nr1 & Space(5))
                                        TxtBoxStatusLog.AppendText("Bottom Node serial number= " & serial_nr2 & Space(5))
                                        ' A Parrot reply needs at least 60 characters: serials at
                                        ' offsets 18 and 32, eight characters each, and battery as
                                        ' one hex byte at offset 58, for example '4B' shows 75%.
                                        battery = Convert.ToUInt16((reply_hex.Substring(58, 2)), 16).ToString
                                        TxtBoxStatusLog.AppendText("Battery level= " & battery & "%" & Chr(13) + Chr(10))

                                        ' A BatteryPopUp is created and loaded with the battery
                                        ' value; this branch does not call Show on it.
                                        Dim test_battery As New BatteryPopUp

                                        test_battery.LoadDataFromOwner(Val(battery))

                                    ElseIf Convert.ToUInt16(reply_hex.Substring(16, 2)) = 0 Then
                                        node_position = "Tweeter"
                                        serial_nr1 = reply_hex.Substring(18, 8)
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & Chr(13) + Chr(10))
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Tweeter Node serial number= " & serial_nr1 & Chr(13) + Chr(10))
                                        tweeter_is_found = True

                                        ' index_gateway is used one-based here, so index_gateway 1
                                        ' marks row 0 of data_all_list.
                                        data_all_list.Item(index_gateway - 1).Item(1).Text = "Found"

                                    Else
                                        node_position = "Unknown"
                                    End If

                                    'strip and convert to number
                                    'new byte string
                                    function_code = 300
                                    ' Parrot, Tweeter and unknown positions all end here, with the
                                    ' mode back at 300 and ready_for_next_node set.
                                    ready_for_next_node = True
                                Catch ex As Exception
                                    ready_for_next_node = True
                                    byte_str = ""
                                    reply_hex = ""

                                End Try
                            End If

                        End If

                        byte_str = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 2004 Then 'get wireless device
                    If byte_str <> vbLf Then
                        reply_hex = reply_hex & byte_str
                    Else
                        ' Mode 2004 parses device replies exactly like 2003 but prints the reply
                        ' and never switches function_code, so it keeps reading device replies
                        ' after each one.
                        lastest_count += 1
                        If reply_hex.Length >= 12 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "06" Then
                                BtnStart.PerformClick()

                                'convert and place in table
                                Try
                                    Dim node_position As String
                                    Dim serial_nr1 As String
                                    Dim serial_nr2 As String
                                    Dim battery As String

                                    If Convert.ToUInt16(reply_hex.Substring(16, 2)) = 1 Then
                                        node_position = "Parrot"
                                        serial_nr1 = reply_hex.Substring(18, 8)
                                        serial_nr2 = reply_hex.Substring(32, 8)
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & Chr(13) + Chr(10))
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Top Node serial number= " & serial_nr1 & Space(5))
                                        TxtBoxStatusLog.AppendText("Bottom Node serial number= " & serial_nr2 & Space(5))
                                        battery = Convert.ToUInt16((reply_hex.Substring(58, 2)), 16).ToString
                                        TxtBoxStatusLog.AppendText("Battery level= " & battery & "%" & Chr(13) + Chr(10))

                                        Dim test_battery As New BatteryPopUp

                                        test_battery.LoadDataFromOwner(Val(battery))

                                    ElseIf Convert.ToUInt16(reply_hex.Substring(16, 2)) = 0 Then
                                        node_position = "Tweeter"
                                        serial_nr1 = reply_hex.Substring(18, 8)
                                        TxtBoxStatusLog.AppendText(Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & Chr(13) + Chr(10))
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Tweeter Node serial number= " & serial_nr1 & Chr(13) + Chr(10))
                                        tweeter_is_found = True

                                        data_all_list.Item(index_gateway - 1).Item(1).Text = "Found"

                                    Else
                                        node_position = "Unknown"
                                    End If

                                    'strip and convert to number
                                    'new byte string
                                    Console.WriteLine(reply_hex)
                                    ready_for_next_node = True
                                Catch ex As Exception
                                    ready_for_next_node = True
                                    byte_str = ""
                                    reply_hex = ""

                                End Try
                            End If

                        End If

                        byte_str = ""
                        reply_hex = ""

                    End If

                End If


            End If ''
        Catch ex As Exception
            ' Only these four buffers are cleared after an error. unknow_str_dis,
            ' record_str, GPS and write_ee_status keep their text.
            cal_read = ""
            unknow_str = ""
            unknow_str_syn = ""
            reply_hex = ""
            ' The full exception goes to the console; outside the calibration case below nothing
            ' else happens, so the current step keeps its function_code.
            Console.WriteLine(ex)


            ' In calibration mode 7, while check_count is still within print_list, the USB
            ' instances are searched for a deviceid that starts with CheckValue.
            If function_code = 7 AndAlso check_count <= print_list.Count Then
                Dim restart_cal As Boolean = False
                USBCollection = USBClass.GetInstances()
                For Each USB In USBCollection

                    ' Mid is one-based, so this compares the first 21 characters of deviceid; a
                    ' shorter id is compared whole.
                    If Mid(USB("deviceid"), 1, 21) = CheckValue Then 'So now you know the devices comport name

                        restart_cal = True
                        ' For each matching device the current sensor, print_list(check_count -
                        ' 1), is added to the table as 'unknown' and FunctionTypeList grows by
                        ' one, so two matching devices add two rows.
                        Populate_table("unknown", print_list(check_count - 1), "With firmware", check_count)
                        FunctionTypeList.Add("unknown")

                    End If
                Next
                ' Without any match the run is stopped, the user is told, and after one second a
                ' new scan is started by clicking the scan button.
                If restart_cal = False Then
                    Stopbutton()
                    MessageBox.Show("Calibration file error, going to rescan")
                    System.Threading.Thread.Sleep(1000)
                    BtnScan.PerformClick()
                End If

            End If
        End Try
    End Sub

End Class
