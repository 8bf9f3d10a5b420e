Imports System.Threading
Imports System.Windows
Imports System.IO
Imports System.IO.Ports
Imports System.Drawing                                                                      'Used for icons tray
Imports System.Net.Sockets
Imports System.Text
Imports Msc = Microsoft.Win32
Imports System.Runtime.Serialization.Formatters
Imports System.Runtime.Serialization                                                        'Used for binary serialization
Imports GeomilMemo

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    '############################# bririro update gui##########################################################
    '============================================================================================
    Public Sub Bririro_receive_update(ByVal _byte As Byte())
        ' Everything below runs inside this Try, so a parsing error in any branch ends in the
        ' one catch at the end of the method. Such errors include a reply too short for
        ' Substring, a bad hex digit or an overflow.
        Try
            ' When InvokeRequired is true, the method calls itself again on the UI thread.
            ' Every buffer, flag and control below is therefore touched from one thread only.
            If Me.InvokeRequired Then
                ' The bririro_receive_data delegate must match this method's signature, taking
                ' one Byte array.
                Dim d As New bririro_receive_data(AddressOf Bririro_receive_update)

                ' Invoke is synchronous, so the receiving thread waits until this chunk has
                ' been fully handled and chunks are processed one at a time, in arrival order.
                ' The byte array travels as the only element of the argument array.
                Me.Invoke(d, New Object() {_byte})
            Else
                ' Every call makes both a text form and a hex form of the same chunk. Most
                ' branches collect the text form and treat a chunk that is exactly vbLf as the
                ' end of a reply. Codes 115, 202 and 203 collect the hex form and end on a
                ' chunk equal to "0A".
                Dim data As String = UnicodeBytesToString(_byte)
                Dim data_hex As String = BytesToHexString(_byte)

                ' function_code is the shared state that chooses which parser handles the
                ' chunk. Many branches change it just before sending a command, so the reply
                ' is routed to the next branch. The wireline start chain 1000 to 1007 and the
                ' stop chain 1008 to 1010 depend on this order.
                If function_code = 4 Then               'Function code 4 is reserved for the GSN record reading process
                    ' A reply counts as finished only when a call delivers nothing but a line
                    ' feed. A chunk that carries text and the line feed together is just
                    ' appended. This test, and every similar one below, relies on the
                    ' terminator arriving on its own.
                    If data <> vbLf Then
                        record_str += data
                    Else
                        Try                             'In case of an incoming response, we must separate the first and last record of the GSN
                            ' The reply is expected as two hex fields split by "|", first
                            ' record on the left. Without a "|" there is no index 1, and the
                            ' catch below logs "Incorrect response".
                            last_byte = record_str.Split("|")(1)
                            firt_byte = record_str.Split("|")(0)

                            TxtBoxStatusLog.AppendText("First record : " + firt_byte)
                            TxtBoxStatusLog.AppendText(" Last record : " + last_byte + vbCrLf)

                            record_str = ""

                            ' Parsing uses the hex style (no "0x" prefix accepted) into
                            ' UInt32, then CInt. A value above Int32.MaxValue overflows in
                            ' CInt and is reported by the catch. Example: "00000010|00000040"
                            ' gives T = 16 and L = 64.
                            Dim T As Integer = CInt(UInt32.Parse(firt_byte, System.Globalization.NumberStyles.AllowHexSpecifier))
                            Dim L As Integer = CInt(UInt32.Parse(last_byte, System.Globalization.NumberStyles.AllowHexSpecifier))
                            ' The total is the plain difference. With the example above O = 64
                            ' - 16 = 48; equal fields give 0, and a last record below the
                            ' first gives a negative count.
                            Dim O As Integer = L - T

                            TxtBoxStatusLog.AppendText("Total record number : " + O.ToString + vbCrLf)
                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText("Incorrect response")
                        End Try
                    End If
                ElseIf function_code = 5 Then
                    ' Code 5 prints each chunk as it arrives, with no buffering and no
                    ' end-of-reply test.
                    TxtBoxStatusLog.AppendText(data)

                ElseIf function_code = 3 Then
                    '################ async ######################################################
                    If data <> vbLf Then
                        record_str += data
                    Else
                        record_str = ""
                    End If

                ElseIf function_code = 501 Then         'Reserver for direct GPS communication

                    ' GPS text is collected until the terminator, but only the word "GPS" is
                    ' logged before the buffer is emptied.
                    If data <> vbLf Then
                        GPS += data
                    Else
                        TxtBoxStatusLog.AppendText("GPS" & vbCrLf)

                        GPS = ""
                    End If

                    'This part of bririro receive handles the GSN response after each undirected EEPROM value is read from the cones
                    'Most important commands
                    ' 
                    ' - if the values the value 01 close to 1234567f are detected is means that no response was got from the sensor (sensor connected but unvailable for communication with GSN)
                    ' - By the last character from cal file it can already be detected which cal file is necessary according to the so-called legacy firmware.
                    ' - When the values 02845A is detected it means that digit cal is present, to calculate put firmware pid at place 0x10 at posistion 0x84 to show if they manufacturer of the cone.
                    '
                ElseIf function_code = 7 Then               'Unknown BRIRIRO cone in combination with function code 501------------------------------------
                    If data <> vbLf Then
                        ' Set to False on every chunk of a calibration reply; this method
                        ' never sets it back to True.
                        check_eprom_ready = False

                        ' cal_read keeps the whole reply, not just its last 22 characters,
                        ' because Process_calibration_new below receives all of it.
                        cal_read += data

                    Else                                    'Loop until the last character of the response is reach

                        ' A reply exactly equal to this fixed value is taken as the sensor not
                        ' answering. In that case the else branch starts a rescan instead of
                        ' processing calibration.
                        If cal_read <> "1234565F" Then      'if cone is not connect and no response is got from the bririro cone  [123456 indictes no response]

                            ' A reply shorter than 22 characters makes Substring throw.
                            ' Control then goes to the outer catch and its calibration-error
                            ' handling for code 7.
                            Dim cal_str As String = cal_read.Substring(cal_read.Length - 22, 22)            'Substring cone response here it is to isolate the firmware str
                            Dim firmware = ""
                            Dim fm As Int16

                            ' When the tail does not start with "02", no firmware entry is
                            ' written for this sensor, and the code goes straight on to
                            ' Process_calibration_new.
                            If cal_str.Substring(0, 2) = "02" Then          'Check if the response does not contain a checksum error
                                'If the value 02845C is detected it indicates a digit callibration file is present

                                If cal_str.Substring(10, 2) = "84" Then         'Digit firware pid, see cal manual for more information
                                    ' The version byte is the two hex characters six from the
                                    ' end of the tail (positions 16 and 17), so its value is
                                    ' always 0 to 255. The three branches differ only in where
                                    ' the decimal point goes.
                                    If Convert.ToInt16(cal_str.Substring(cal_str.Length - 6, 2), 16) < 10 Then              'version no has less then 2 numbers example: 01|84|05   -> 1.5

                                        fm = Convert.ToInt16(cal_str.Substring(cal_str.Length - 6, 2), 16)
                                        ' Traced: "05" gives 5, and "5".Insert(0, "0.0")
                                        ' yields "0.05".
                                        firmware = fm.ToString.Insert(0, "0.0")
                                    ElseIf Convert.ToInt16(cal_str.Substring(cal_str.Length - 6, 2), 16) < 100 Then     'version no contains 2 numbers  example: 15|85|05  -> 15.5
                                        fm = Convert.ToInt16(cal_str.Substring(cal_str.Length - 6, 2), 16)
                                        ' Traced: "0F" gives 15, and "15".Insert(0, "0.")
                                        ' yields "0.15".
                                        firmware = fm.ToString.Insert(0, "0.")
                                    Else                                                                                    'version no contains 3 numbers  example: 315|86|05  -> 31.5
                                        fm = Convert.ToInt16(cal_str.Substring(cal_str.Length - 6, 2), 16)
                                        ' Traced: "9B" gives 155, and "155".Insert(1, ".")
                                        ' yields "1.55"; the largest byte, "FF", gives "2.55".
                                        firmware = fm.ToString.Insert(1, ".")
                                    End If

                                    ' The slot is check_count - 1, so check_count is 1-based;
                                    ' for example, check_count = 3 writes firmware_pidList(2).
                                    ' Only slots 0 to 15 are written, and any other value
                                    ' leaves the list unchanged without an error.
                                    Select Case check_count - 1
                                        Case 0
                                            firmware_pidList(0) = firmware
                                        Case 1
                                            firmware_pidList(1) = firmware
                                        Case 2
                                            firmware_pidList(2) = firmware
                                        Case 3
                                            firmware_pidList(3) = firmware
                                        Case 4
                                            firmware_pidList(4) = firmware
                                        Case 5
                                            firmware_pidList(5) = firmware
                                        Case 6
                                            firmware_pidList(6) = firmware
                                        Case 7
                                            firmware_pidList(7) = firmware
                                        Case 8
                                            firmware_pidList(8) = firmware
                                        Case 9
                                            firmware_pidList(9) = firmware
                                        Case 10
                                            firmware_pidList(10) = firmware
                                        Case 11
                                            firmware_pidList(11) = firmware
                                        Case 12
                                            firmware_pidList(12) = firmware
                                        Case 13
                                            firmware_pidList(13) = firmware
                                        Case 14
                                            firmware_pidList(14) = firmware
                                        Case 15
                                            firmware_pidList(15) = firmware
                                    End Select
                                Else
                                    ' Same 1-based slot rule as above, used when positions 10
                                    ' and 11 of the tail do not hold the expected marker.
                                    Select Case check_count - 1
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

                            ' Runs for every reply that is not the lost-sensor value, whether
                            ' or not a firmware entry was written above. check_id is passed
                            ' along to tell which sensor the reply belongs to.
                            Process_calibration_new(cal_read, check_id)

                            ' Cleared only after a full pass; if any step above throws, the
                            ' outer catch clears cal_read instead.
                            cal_read = ""
                        Else
                            ' Log lines are stamped with "H:mm", hours without a leading zero,
                            ' for example "9:05", followed by five spaces.
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "GSN sensor lost during scanning, rescan starts" & vbCrLf)
                            ' The 500 ms sleep runs on the UI thread, so the window does not
                            ' react until Disc() is reached.
                            Thread.Sleep(500)
                            Disc()
                        End If
                    End If

                ElseIf function_code = 8 Then               'Unknown BRIRIRO cone detected for the first time

                    ' The chunk that arrives once the limit is reached is not appended; the
                    ' collected text is printed and the buffer reset. For example, 398
                    ' characters plus a 5-character chunk grow the buffer to 403, which is
                    ' printed on the next call.
                    If cal_read.Length < 400 Then           'No fixed response length, therefore the algorithm must loop until the query buffer is 400 characters long
                        cal_read += data                                        'after full response is got, write eeprom response to txtbox
                    Else
                        TxtBoxStatusLog.AppendText(cal_read)
                        cal_read = ""
                    End If

                    'This part of bririro receive makes sure that when unknown messages are detected during BRIRIRO communication
                    'Function_code 111 is normally used for orca tool discovery
                ElseIf function_code = 115 Then             ''Eprom read firmware 2 bytes routine   [Only possible with BRIRIRO-700]
                    ' This branch compares hex, so the end of a reply is a chunk whose only
                    ' byte is 0x0A.
                    If data_hex <> "0A" Then
                        unknow_str_syn += data_hex

                    Else
                        ' Evaluate_syn runs while unknow_str_syn still holds the collected
                        ' hex; the buffer is emptied only after it returns.
                        Evaluate_syn()
                        unknow_str_syn = ""
                    End If
                ElseIf function_code = 111 Then

                    If data <> vbLf Then
                        unknow_str += data

                    Else                    'It loops until the end of line character is detected
                        ' Evaluate_system_status runs before unknow_str is emptied, so the
                        ' finished line is still in that field during the call.
                        Evaluate_system_status()        'With orca tool it is used to discover a DAQ tool connected to the GSN box
                        unknow_str = ""
                    End If

                ElseIf function_code = 300 Then             'Search for new cone [Only possible with BRIRIRO-700]
                    ' Code 300 is the steady streaming state that most other sequences return
                    ' to once their command has been answered.
                    If data <> vbLf Then

                        unknow_str += data

                    Else
                        Try
                            ' Lines without a "|" are dropped quietly and change no counter.
                            If unknow_str.Contains("|") Then
                                ' The second "|" field is compared with every entry of
                                ' pidList. Each matching device gets the whole line plus CRLF
                                ' as its latest value, its silence stopwatch restarted and its
                                ' message count raised. The loop runs to pidList_buffer.Count,
                                ' so pidList needs at least that many entries; otherwise the
                                ' index error is caught and logged below.
                                For i = 0 To pidList_buffer.Count - 1
                                    If unknow_str.Split("|")(1) = pidList(i) Then
                                        pidList_buffer(i) = unknow_str & vbCrLf  'New content replaces old content
                                        NoMessageStopwatchList(i).Restart()
                                        MessageReceivedDevice(i) += 1
                                    End If
                                Next

                                ' Lines tagged "gps" or "CRCCounter" are not device data, and
                                ' the -1 given to them cancels the +1 after this block. Every
                                ' other line with a "|" adds 1 to MessageReceivedCount,
                                ' whether or not it matched a device.
                                If unknow_str.Split("|")(1) = "gps" Then        'If a resonse for garveno cone holds a GPS response
                                    gps_rec.Add(unknow_str & vbCrLf)
                                    MessageReceivedCount -= 1              'MessageReceivedCount += 1 at Then end of the if statement
                                ElseIf unknow_str.Split("|")(1) = "CRCCounter" Then
                                    MessageReceivedCount -= 1
                                    Try
                                        ' The first field must be a whole decimal number for
                                        ' CInt. Otherwise the error is only printed, and
                                        ' CRCCounterSupported keeps its earlier value.
                                        ActualCRCCounter = CInt(unknow_str.Split("|")(0))
                                        CRCCounterSupported = True

                                    Catch ex As Exception
                                        Console.WriteLine("CRCCounter error:")
                                        Console.WriteLine(ex.Message)
                                    End Try
                                End If
                                MessageReceivedCount += 1

                            End If
                        Catch ex As Exception
                            Console.WriteLine("function_code 300 exeption: " & ex.Message)
                            Console.WriteLine(unknow_str)
                        End Try

                        ' Cleared in every outcome, including after a caught exception, so one
                        ' malformed line does not run into the next.
                        unknow_str = ""
                    End If

                    '##################################### orca wireline ####################################
                    'Install receive for master orca tool  -  First step in master mode
                ElseIf function_code = 201 Then
                    If data <> vbLf Then
                        unknow_str += data
                    Else
                        Console.WriteLine(unknow_str)
                        ' Contains is used, so extra text around the expected sequence is
                        ' accepted. Any other reply is printed to the console and dropped, and
                        ' the state stays at 201.
                        If unknow_str.Contains("020000000070000106C288") Then
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Sampling started OK" & vbCrLf)
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Start getting data" & vbCrLf)
                            ' Switching to 300 before the timers start means the next lines
                            ' are already parsed as streaming data.
                            function_code = 300 'Start async with the cones
                            send_update_delay.Start()
                            RefreshTimer_send_new.Start()
                            Thread.Sleep(10)
                            ' When cal_only is True, streaming and the timers start but
                            ' Startup() is skipped.
                            If cal_only = False Then
                                Startup()
                            End If

                        End If
                        ' Cleared whether or not the expected sequence was found.
                        unknow_str = ""
                    End If

                    'Ignore calibration data
                ElseIf function_code = 301 Then
                    ' Codes 301 and 302 take in one full reply and then return to streaming
                    ' state 300.
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        function_code = 300
                        unknow_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 302 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        function_code = 300
                        unknow_str = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 202 Then
                    ' The collected hex must equal this sequence exactly before the stop is
                    ' accepted.
                    If data_hex <> "0A" Then
                        unknow_str += data_hex
                    Else
                        If unknow_str = "020000000070000106C288" Then
                            ' The flag is set before Disc() is called, so it is already True
                            ' while Disc() runs.
                            active_cone_is_stopped = True
                            Disc()
                        End If

                        unknow_str = ""
                    End If

                ElseIf function_code = 700 Then
                    ' The finished reply is handed to Evaluate_ee as an argument, then the
                    ' buffer is emptied.
                    If data <> vbLf Then
                        write_ee_status += data
                    Else
                        Evaluate_ee(write_ee_status)
                        write_ee_status = ""
                    End If

                    '##################################### orca wireline end ##################################
                    '
                ElseIf function_code = 203 Then
                    ' Code 203 discards one full hex reply and returns to streaming.
                    If data_hex <> "0A" Then
                        unknow_str += data_hex
                    Else
                        unknow_str = ""
                        function_code = 300
                    End If

                    'Function code 204 is reserved for new sensor scanning algorithm [not being used anymore, buggy]
                ElseIf function_code = 204 Then
                    If data <> vbLf Then            'Add characters to buffer
                        unknow_str_dis += data
                    Else
                        ' Every finished scan reply stops both the timeout stopwatch and the
                        ' scan timer before any decision, so neither keeps running once a
                        ' reply has arrived.
                        scanning_timeout_watch.Reset()
                        scanning_timeout_watch.Stop()

                        RefreshTimer_scan.Stop()
                        ' The mode is read back from the text box and compared without regard
                        ' to case. In "master" mode the reply content is ignored and
                        ' Restart_orca is called.
                        If TxtBxOrcaMode.Text.ToLower = "master" Then
                            Restart_orca(restart_ec)
                        Else
                            ' An empty reply, a terminator with no text before it, is also
                            ' passed on, so Evaluate_discovered_id is called with "".
                            If unknow_str_dis.Contains("0200000000010004") Or unknow_str_dis = "" Then  'New cone is discovered
                                Evaluate_discovered_id(unknow_str_dis)

                            End If
                        End If
                        unknow_str_dis = ""
                        ' data is local to this call, so clearing it here has no effect on
                        ' later calls.
                        data = ""
                    End If
                    '================================== end of new sensor scanning algorithm ====================

                    'This part handles the GPS data request that is send at start-up (Get gps request) for the BRIRIRO-700 master-tool
                ElseIf function_code = 601 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else                     'here we get the txtbox, so we can use the bririro.scan function to zero the gps
                        ' The full reply is shown as received in TxtBxGMEID before the version
                        ' is parsed.
                        TxtBxGMEID.Text = reply_hex

                        ' The version is whatever follows the first "v" (the comparison is not
                        ' case-sensitive), split on dots. A reply with no "v" fails on index 1
                        ' and goes to the outer catch. In that case neither Networkscan nor
                        ' the clearing of reply_hex below takes place.
                        Dim number_space = reply_hex.ToLower.Split("v")(1)
                        Dim number_array = number_space.Split(".")
                        Select Case number_array.Count
                            Case 2
                                ' The text parts are compared with numbers, which VB converts
                                ' to Double, so "05" equals 5, and a non-numeric part throws
                                ' into the outer catch. Trace: "V1.6" becomes "v1.6", splits
                                ' into "" and "1.6", then into "1" and "6"; Count is 2, so the
                                ' update prompt appears.
                                If number_array(0) = 1 AndAlso (number_array(1) = 5 Or number_array(1) = 6 Or number_array(1) = 7 Or number_array(1) = 8) Then
                                    MessageBox.Show("Please update the BRIRIRO-700 if calibration errors occur. The updater is found on the Garveno website, or included in the BRIRIRO-Connect download folder.", "Please update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If

                            Case 3
                                ' Three-part versions prompt only for 1.8.0 and 1.8.1;
                                ' "v1.8.2", for example, shows nothing.
                                If number_array(0) = 1 AndAlso number_array(1) = 8 AndAlso (number_array(2) = 0 Or number_array(2) = 1) Then
                                    MessageBox.Show("Please update the BRIRIRO-700 if calibration errors occur. The updater is found on the Garveno website, or included in the BRIRIRO-Connect download folder.", "Please update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            ' A version with no dot lands here and shows nothing.
                            Case 1
                        End Select

                        Console.WriteLine(number_space)

                        ' After a one-second pause on the UI thread, Networkscan starts
                        ' whether or not the prompt was shown.
                        Thread.Sleep(1000)
                        Networkscan()

                        reply_hex = ""
                    End If

                    'Orca erased flash
                ElseIf function_code = 701 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' Only a reply containing this sequence updates the flash button,
                        ' which is re-enabled and relabelled.
                        If reply_hex.Contains("0200000000710001063E89") Then
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Flash of " & active_ec & " has been emptied" & vbCrLf)
                            data = ""
                            BtnEmptyOrcaFlash.Enabled = True
                            BtnEmptyOrcaFlash.Text = "Flash erased"

                        End If
                        reply_hex = ""
                    End If

                    '##################### end of orca wireline #####################################
                    'Handles BMS1 related response
                    'Enable bms1 load disables the BMS communication of the cones
                ElseIf function_code = 801 Then
                    ' Code 801 expects one of two exact replies: the first is logged as load
                    ' enabled, the second as disabled, and anything else is dropped.
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        If reply_hex = "02000000003300010184DC" Then
                            Try
                                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "BMS load is enabled" & vbCrLf)

                                ' The scan path runs only when the auto flag is set and the
                                ' last known state was not already enabled. It stops, waits
                                ' half a second on the UI thread and clicks Scan, then clears
                                ' the auto flag so this happens once. Otherwise Start is
                                ' clicked.
                                If bms_auto_enable = True And bms_on_status_last = False Then
                                    Stopbutton()
                                    Thread.Sleep(500)  'Wait until the GSN gets the startup command
                                    BtnScan.PerformClick()
                                    bms_auto_enable = False
                                Else
                                    BtnStart.PerformClick()
                                End If

                                bms_on_status_last = True
                                bms_off_status_last = False
                                ' bms_ctr(0) and bms_ctr(1) are kept opposite: after enabling,
                                ' only (1) is usable, and after disabling, only (0). The user
                                ' can therefore request only the opposite of the current
                                ' state.
                                bms_ctr(0).Enabled = False
                                bms_ctr(1).Enabled = True


                                reply_hex = ""
                                data = ""

                            Catch ex As Exception
                                Console.WriteLine("BMS load enable error")
                                Console.WriteLine(ex.Message)
                            End Try


                        ElseIf reply_hex = "020000000033000100441D" Then
                            Try
                                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "BMS load is disabled" & vbCrLf)

                                ' The two status flags are always set as an opposite pair,
                                ' here and in the enable branch.
                                bms_on_status_last = False
                                bms_off_status_last = True
                                bms_ctr(0).Enabled = True
                                bms_ctr(1).Enabled = False


                                reply_hex = ""
                                data = ""

                            Catch ex As Exception
                                Console.WriteLine("BMS load disables error")
                                Console.WriteLine(ex.Message)
                            End Try
                        Else
                            reply_hex = ""
                            data = ""
                        End If
                    End If
                ElseIf function_code = 901 Then         'BMS2 communication for only mantaray
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' At this point data holds only the line feed; the finished reply goes
                        ' in as the second argument.
                        BMS2.ProcessPrintInput(data, reply_hex)
                        reply_hex = ""
                    End If

                    '########################## orca wireline if error #################################################
                ElseIf function_code = 702 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' Characters 16-23 and 24-31 hold the first and last record in hex.
                        ' Convert.ToInt32 with base 16 reads eight digits as a signed 32-bit
                        ' value, one is added, and the result is printed back as 8 hex digits.
                        ' Example: "0000001F" gives 31 + 1 = 32, that is "00000020".
                        Dim first_record = (Convert.ToInt32(reply_hex.Substring(16, 8), 16) + 1).ToString("X8")
                        Dim second_record = (Convert.ToInt32(reply_hex.Substring(24, 8), 16) + 1).ToString("X8")

                        ' "FFFFFFFF" is reached only when the last-record field reads
                        ' "FFFFFFFE", which parses to -2; adding 1 gives -1, printed as
                        ' "FFFFFFFF". A field of "FFFFFFFF" parses to -1 and becomes
                        ' "00000000". "7FFFFFFF" overflows on the addition and ends in the
                        ' outer catch.
                        If second_record = "FFFFFFFF" Then
                            MessageBox.Show("The memory of the Orca CPT tool is full! User must mannually press the ""Empty Flash"" button in the Orca tab, before continuing using wireline mode. Emptying flash takes about two minutes, please be patient during this process.", "Wireline mode error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If

                        TxtBxFlashRecordBefore.Text = second_record
                        ' This call passes True, as does 1002; the readings in 704 and 1010
                        ' pass False.
                        AddwirelineToDatabase(first_record, second_record, True)

                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Last record before disconnection of " & active_cone & " is " & second_record & vbCrLf)
                        reply_hex = ""
                        data = ""

                    End If

                    'Tankbag auto recovery of orca tool
                ElseIf function_code = 703 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' Each finished line is one downloaded flash record, and this counter
                        ' drives both the progress text and the completion check.
                        flash_nr_count += 1

                        ' Worked value: after 10 lines of 40 characters, 10 * 40 * 8 / 2 /
                        ' 1000 = 1.6. Only the length of the current line enters the formula.
                        ttl_bits = flash_nr_count * reply_hex.Length * 8 / 2 / 1000

                        ' Every line is kept in temp_flash_ls in arrival order.
                        temp_flash_ls.Add(reply_hex)

                        Try
                            ' Progress is truncated, not rounded: 37 of 200 is 18.5, shown as
                            ' "18 %".
                            Dim percent = Math.Truncate(flash_nr_count / total_rd * 100)
                            SetDownloadButtons(percent.ToString & " %")

                        Catch ex As Exception
                            Console.WriteLine(ex.Message)
                        End Try
                        ' The save runs when the counter equals Val(total_rd) exactly; lines
                        ' counted beyond that do not trigger it again.
                        If flash_nr_count = Val(total_rd) Then
                            Dim datetime_finish = Date.Now

                            ResetDownloadButtons()
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Raw wireline data downloaded" & vbCrLf) 'End the reading button and display the result txt box
                            ' The catch only prints the error, so the "saved" line below is
                            ' logged in both outcomes.
                            Try                                                                                       '=================== create .data file ===================
                                WriteOrcaWirelineRawDataFile()

                            Catch ex As Exception
                                Console.WriteLine(".data writing error:")
                                Console.WriteLine(ex.Message)
                            End Try
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Raw wireline data saved" & vbCrLf) 'End the reading button and display the result txt box

                        End If


                        reply_hex = ""
                        data = ""
                    End If

                    'Tankbag reading of orca tool eeprom
                ElseIf function_code = 704 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' Both tests must fail before the request is repeated, so a reply is
                        ' parsed if it starts with "02" or is exactly 36 characters long. The
                        ' retry sends get_record for the first entry of print_list, with a
                        ' stop_ss field added.
                        If reply_hex.Substring(0, 2) <> "02" And reply_hex.Length <> 36 Then

                            reply_hex = ""
                            data = ""
                            Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_record|" & print_list(0) & "|stop_ss")
                            sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                        Else

                            ' Same +1 hex conversion as in 702; for example, "00000010"
                            ' becomes "00000011".
                            Dim first_record = (Convert.ToInt32(reply_hex.Substring(16, 8), 16) + 1).ToString("X8")
                            Dim second_record = (Convert.ToInt32(reply_hex.Substring(24, 8), 16) + 1).ToString("X8")

                            ' The addresses are stored here as the +1 hex text; 1011 stores
                            ' raw values as decimal text instead.
                            MemoDevices.AddLowerAddres(first_record)
                            MemoDevices.AddUpperAddres(second_record)

                            ' The after-record is copied into both the flash display and the
                            ' manual end-record box.
                            TxtBxFlashRecordAfter.Text = second_record

                            TxtBxManualEndRecord.Text = second_record

                            AddwirelineToDatabase(first_record, second_record, False)
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Last record now of " & active_cone & " is " & second_record & vbCrLf)

                            reply_hex = ""
                            data = ""
                        End If

                    End If

                    'Orca reset stroke
                ElseIf function_code = 705 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else

                        ' Replies of 16 or 17 characters pass this test, then make
                        ' Substring(16, 2) throw into the outer catch.
                        If reply_hex.Length >= 16 Then
                            ' Characters 10-11 name the command a reply answers, and only "A4"
                            ' is evaluated here. The status at 16-17 is "06" for completion
                            ' and "15" for failure, as the log texts show.
                            If reply_hex.Substring(10, 2) = "A4" Then

                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Orca stroke reset completed" & vbCrLf)
                                    Thread.Sleep(100)
                                    ' After a short pause, Start is clicked so measuring
                                    ' resumes once the stroke is reset.
                                    BtnStart.PerformClick()
                                ElseIf reply_hex.Substring(16, 2) = "15" Then

                                    ' The colour is set before appending and restored after,
                                    ' so only this line appears in red.
                                    TxtBoxStatusLog.SelectionColor = Color.Red
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Orca stroke reset failed" & vbCrLf)
                                    TxtBoxStatusLog.SelectionColor = Color.Black
                                End If
                            End If

                        End If
                        reply_hex = ""
                        data = ""

                    End If
                    'Switch mode to wireline mode
                ElseIf function_code = 1000 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        Try
                            ' Count here is the number of characters in the string.
                            If reply_hex.Count >= 11 Then
                                If reply_hex.Substring(10, 2) = "A7" Then
                                    ' Two exact replies are recognised: the first continues
                                    ' the switch and the second reports failure. Any other
                                    ' "A7" reply is dropped without a message.
                                    If reply_hex = "0200000000A700010676B1" Then
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Switching to wireline mode ")
                                        'Disconnect from active cone
                                        If active_cone <> "" Then
                                            ' The state moves to 1001 before the command is
                                            ' sent, so the reply to Sensor_list_cmd is parsed by
                                            ' the next branch.
                                            function_code = 1001
                                            Sensor_list_cmd(active_cone, 75, 200, 0, "0000") 'Clean the sensor list for the whole orca
                                        Else
                                            ' Without an active cone the chain halts here, and
                                            ' the state stays at 1000.
                                            TxtBoxStatusLog.AppendText(vbCrLf & Date.Now.ToString("H:mm") & Space(5) & "No active cone present to put in sensorlist!" & vbCrLf)
                                        End If
                                    ElseIf reply_hex = "0200000000A7000115BBF0" Then
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Cleaning sensor list for wireline mode  " & active_ec & " fails!!" & vbCrLf)
                                        Wireline.BtnStartWirelineRecording.Enabled = True
                                        Wireline.BtnStartWirelineRecording.Text = "Starting wireline failed"
                                        Controls_form.BtnStartRecording.Enabled = True
                                        Controls_form.BtnStartRecording.Text = "Failed"
                                        ' If clicking the stop button on the wireline form
                                        ' throws, the stop button on Controls_form is clicked
                                        ' instead.
                                        Try
                                            Wireline.BtnStopFromWireline.PerformClick()
                                        Catch
                                            Controls_form.BtnStopRecording.PerformClick()
                                        End Try
                                    End If
                                End If
                            End If

                        Catch ex As Exception
                            ' Errors in this branch are caught here instead of in the outer
                            ' catch, so the buffers below are still cleared.
                            Console.WriteLine(ex.Message & ", in Function_code = 1000")
                        End Try
                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1001 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else

                        ' From here on, each step sends the next command only after an exact
                        ' success reply. The status line grows by " -" per step until 1007
                        ' writes "completed.".
                        If reply_hex.Substring(10, 2) = "A5" Then
                            If reply_hex = "0200000000A500020600B43F" Then
                                TxtBoxStatusLog.AppendText("-")
                                ' With an empty active_ec nothing is sent and the state stays
                                ' at 1001, so the chain halts.
                                If active_ec <> "" Then
                                    function_code = 1002

                                    Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_record|" & active_ec)
                                    sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                                End If
                            ElseIf reply_hex = "0200000000A5000215008432" Then
                                ' The failure is logged in red and both start buttons are
                                ' re-enabled with failure text; the state stays at 1001.
                                TxtBoxStatusLog.SelectionColor = Color.Red
                                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Adding cone to sensor list for wireline mode  " & active_ec & " failed!!" & vbCrLf)
                                TxtBoxStatusLog.SelectionColor = Color.Black
                                Wireline.BtnStartWirelineRecording.Enabled = True
                                Wireline.BtnStartWirelineRecording.Text = "Starting wireline failed"
                                Controls_form.BtnStartRecording.Enabled = True
                                Controls_form.BtnStartRecording.Text = "Failed"

                            End If
                        End If

                        ' Cleared after every reply in this state, matched or not.
                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1002 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else

                        ' Replies to other commands are dropped, and the state stays at 1002.
                        If reply_hex.Substring(10, 2) = "76" Then

                            ' Same +1 hex conversion as 702. The second value becomes the
                            ' record from before wireline and also the manual begin record.
                            Dim first_record = (Convert.ToInt32(reply_hex.Substring(16, 8), 16) + 1).ToString("X8")
                            Dim second_record = (Convert.ToInt32(reply_hex.Substring(24, 8), 16) + 1).ToString("X8")

                            AddwirelineToDatabase(first_record, second_record, True)

                            TxtBxFlashRecordBefore.Text = second_record
                            TxtBxManualBeginRecord.Text = second_record

                            'Write to registry for wireline use
                            Dim regKey_new As Msc.RegistryKey

                            ' The key sits under HKEY_CURRENT_USER. It is opened writable, or
                            ' created when missing, and closed right after the write.
                            regKey_new = Msc.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                            'If key does not exst create suckey
                            If regKey_new Is Nothing Then regKey_new = Msc.Registry.CurrentUser.CreateSubKey(RegSubKey)
                            ' Stored as the text just placed in the box above.
                            regKey_new.SetValue("lastrecord", TxtBxFlashRecordBefore.Text)
                            regKey_new.Close()

                            TxtBoxStatusLog.AppendText(" -")
                            'Disconnect from active cone
                            If active_cone <> "" Then

                                function_code = 1003

                                ' The reply to enable_cone is handled by 1003.
                                Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("enable_cone|" & active_cone)
                                sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                            End If

                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1003 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        ' Only this exact "70" reply continues; the state then moves to 1004
                        ' and set_ec_delay is sent.
                        If reply_hex.Substring(10, 2) = "70" Then

                            If reply_hex = "020000000070000106C288" Then

                                TxtBoxStatusLog.AppendText(" -")

                                If active_ec <> "" Then

                                    function_code = 1004

                                    ' 100.ToString("X4") gives "0064", so the delay goes out
                                    ' as four hex digits.
                                    Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("set_ec_delay|" & active_ec & "|" & 100.ToString("X4"))
                                    sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                                End If
                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1004 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Substring(10, 2) = "AB" Then
                            If reply_hex = "0200000000AB00010626B2" Then
                                ' The state moves to 1005 before enable_ec is sent, so its
                                ' reply lands in the next branch.
                                function_code = 1005
                                TxtBoxStatusLog.AppendText(" -")

                                'Set sm command for wireline data
                                Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("enable_ec|" & active_ec)
                                sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1005 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Substring(10, 2) = "81" Then
                            ' Only this exact reply continues the chain; any other "81" reply
                            ' is dropped and the state stays at 1005.
                            If reply_hex = "0200000000810001063EBA" Then
                                TxtBoxStatusLog.AppendText(" -")

                                If active_ec <> "" Then 'active_ec for EC

                                    'if port is not used by the START command activate bms supply
                                    If active_BMS2 = "" Then
                                        ' With no BMS2 unit in use, the battery-supply step is
                                        ' skipped and set_sm goes out directly, leading to
                                        ' 1007. Otherwise 1006 first enables the supply.
                                        function_code = 1007

                                        Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("set_sm|" & active_ec & "|03")
                                        sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                                    Else
                                        ' The reply to the battery-supply command is expected
                                        ' in 1006.
                                        function_code = 1006
                                        BMS2.EnableDisableBatterySupply(active_BMS2, True)
                                    End If


                                End If
                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If


                ElseIf function_code = 1006 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Substring(10, 2) = "3A" Then

                            ' Either of two replies lets the chain continue. Any other "3A"
                            ' reply, while active_ec is set, repeats the battery-supply
                            ' request, so the chain keeps asking until one of the two arrives.
                            If reply_hex = "02000000003A00010118DF" Or reply_hex = "02000000003A000106DA9E" Then
                                TxtBoxStatusLog.AppendText(" -")
                                If active_ec <> "" Then 'active_ec for EC
                                    function_code = 1007
                                    Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("set_sm|" & active_ec & "|03")
                                    sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                                End If
                            ElseIf active_ec <> "" Then
                                function_code = 1006
                                BMS2.EnableDisableBatterySupply(active_BMS2, True)
                            End If
                        End If
                        reply_hex = ""


                    End If

                ElseIf function_code = 1007 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Substring(10, 2) = "A0" Then
                            If reply_hex = "0200000000A000010602B0" Then
                                TxtBoxStatusLog.AppendText(" completed." & vbCrLf)
                                ' Val takes the leading number of the depth label and CInt
                                ' rounds it to the nearest even value on a tie. "12.6 m" gives
                                ' 13, "12.5" gives 12, and text with no leading number gives
                                ' 0.
                                offline_depth_p = CInt(Val(lb_depth.Text))
                                ' The depth and encoder reading at the moment of switching are
                                ' kept in these two fields.
                                offline_current_p = current_encoder_new

                                ' write to registry as disable
                                Dim regKey As Msc.RegistryKey

                                regKey = Msc.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                                'If key does not exst create suckey
                                If regKey Is Nothing Then regKey = Msc.Registry.CurrentUser.CreateSubKey(RegSubKey)
                                ' These two values record which EC is now in master mode; the
                                ' stop sequence in 1008 writes "disable" over orca_status.
                                regKey.SetValue("orca_id", active_ec)
                                regKey.SetValue("orca_status", "master")
                                regKey.Close()


                                ' MessageBox.Show blocks until OK is pressed, so ZeroingForm
                                ' appears only after the user confirms.
                                MessageBox.Show("Wireline tool can be disconnected, click <Stop wireline mode> or <Stop recording> when connected back to GSN." & vbCrLf & "Please press <OK> when disconnected and ready to zero the cone.", "Wireline information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                ZeroingForm.Show()

                                ' The start buttons get their normal text back only on this
                                ' success path; the failure paths relabel them instead.
                                Wireline.BtnStartWirelineRecording.Enabled = True
                                Wireline.BtnStartWirelineRecording.Text = "Start wireline mode"
                                Controls_form.BtnStartRecording.Enabled = True
                                Controls_form.BtnStartRecording.Text = "Start Recording"
                            End If

                        End If

                        data = ""
                        reply_hex = ""
                    End If


                    'Orca start deleting record for wirelining
                    'This part also catches the data bits send back to the GSN box for linking the memo data devices
                ElseIf function_code = 1011 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else            'Get data from response

                        Try
                            ' Replies of 32 characters or fewer are dropped; longer "76"
                            ' replies carry both addresses.
                            If reply_hex.Length > 32 Then
                                If reply_hex.Substring(10, 2) = "76" Then
                                    ' Addresses are stored here as unsigned decimal text with
                                    ' no +1; for example, "000000FF" becomes "255".
                                    MemoDevices.AddLowerAddres(CStr(Convert.ToUInt32(reply_hex.Substring(16, 8), 16)))
                                    MemoDevices.AddUpperAddres(CStr(Convert.ToUInt32(reply_hex.Substring(24, 8), 16)))

                                    Dim cone_we_want_to_erase As Short

                                    ' The index runs up to EraseFlashList.Count - 1 and
                                    ' selects items of DataSizeList, so DataSizeList needs at
                                    ' least that many items. The text after the first "|" is
                                    ' compared with each item's Tag; a match re-enables the
                                    ' item and returns to state 300. Any exception in this
                                    ' branch is ignored without a message.
                                    For cone_we_want_to_erase = 0 To EraseFlashList.Count - 1 Step 1
                                        If DataSizeList.Item(cone_we_want_to_erase).Tag = (reply_hex.Split("|")(1)) Then
                                            DataSizeList.Item(cone_we_want_to_erase).Enabled = True
                                            function_code = 300
                                        End If
                                    Next

                                End If
                            End If

                        Catch ex As Exception
                        End Try

                        data = ""
                        reply_hex = ""

                    End If

                    'Orca erase flash first record
                ElseIf function_code = 1012 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        Try
                            Console.WriteLine("Flash erase response " & reply_hex)

                            ' "71" replies carry the erase result at 16-17: "06" marks the
                            ' matching erase button as done, and "15" is only printed to the
                            ' console.
                            If reply_hex.Substring(10, 2) = "71" Then

                                If reply_hex.Substring(16, 2) = "06" Then
                                    Console.WriteLine("MemoDeviceAdrressFirst flash erased")
                                    Try
                                        Dim cone_we_want_to_erase As Short

                                        For cone_we_want_to_erase = 0 To EraseFlashList.Count - 1 Step 1
                                            ' The device is picked out by the text after the
                                            ' first "|", compared with each button's Tag.
                                            If EraseFlashList.Item(cone_we_want_to_erase).Tag = (reply_hex.Split("|")(1)) Then

                                                EraseFlashList.Item(cone_we_want_to_erase).Enabled = True
                                                EraseFlashList.Item(cone_we_want_to_erase).Text = "Erased"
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
                        data = ""
                        reply_hex = ""

                    End If

                ElseIf function_code = 1013 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        Try
                            ' Each "77" reply carries one memo record for the device at
                            ' MemoDevices.Current.
                            If (reply_hex.Substring(10, 2) = "77") Then
                                Dim cone_we_want_to_read As Int16

                                ' The index runs over EraseFlashList's count and selects
                                ' GetDataList items, so GetDataList needs at least that many.
                                ' Every item whose Tag equals the current device's hardware ID
                                ' stores the record and adds one to the downloaded count.
                                For cone_we_want_to_read = 0 To EraseFlashList.Count - 1 Step 1

                                    If GetDataList.Item(cone_we_want_to_read).Tag = MemoDevices.Device(MemoDevices.Current).HardwareID Then
                                        MemoRecordStorage.RecordToRawData(reply_hex)
                                        MemoDevices.AddNumberOfRecordsDownloaded(MemoDevices.GetNumberOfRecordssDownloaded + 1)

                                        ' Once the device reports its download as complete,
                                        ' the button is re-enabled and the user is asked where
                                        ' to save.
                                        If MemoDevices.GetDownloadStatus Then
                                            GetDataList.Item(cone_we_want_to_read).Enabled = True

                                            Dim saveMemoDataDialog As New SaveFileDialog()

                                            saveMemoDataDialog.AddExtension = True
                                            saveMemoDataDialog.Filter = "(*.MemoData)|*.MemoData|All files (*.*)|*.*"
                                            saveMemoDataDialog.DefaultExt = "MemoData"

                                            ' The default file name comes from the current time,
                                            ' with underscores in place of characters Windows
                                            ' does not allow in file names.
                                            saveMemoDataDialog.FileName = Date.Now.ToString("yyyy_MM_dd HH_mm_ss")
                                            saveMemoDataDialog.OverwritePrompt = True
                                            saveMemoDataDialog.RestoreDirectory = True
                                            saveMemoDataDialog.Title = "Save memo data"

                                            With saveMemoDataDialog
                                                ' The status flag is cleared before the dialog
                                                ' opens, whether the user then saves or cancels.
                                                MemoDevices.SetDownloadstatus(False)
                                                If saveMemoDataDialog.ShowDialog = DialogResult.OK Then

                                                    ' Calibration values from MemoDevices are loaded
                                                    ' into the storage just before serialising, so they
                                                    ' are written into the file with the records.
                                                    MemoRecordStorage.LoadCalibrationValues(MemoDevices)

                                                    ' FileMode.Create replaces an existing file; the
                                                    ' dialog has already asked about overwriting.
                                                    Try
                                                        Dim stream As New FileStream(saveMemoDataDialog.FileName, FileMode.Create)
                                                        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                                                        Try
                                                            ' BinaryFormatter writes the whole MemoRecordStorage
                                                            ' object graph. A SerializationException is logged
                                                            ' and rethrown, and the catch around the save
                                                            ' reports it to the user; Finally still closes the
                                                            ' stream.
                                                            formatter.Serialize(stream, MemoRecordStorage)
                                                        Catch ex As SerializationException
                                                            Console.WriteLine("Failed to serialize. Reason: " & ex.Message)
                                                            Throw
                                                        Finally
                                                            stream.Close()
                                                        End Try
                                                    Catch saveEx As Exception
                                                        MessageBox.Show("The memo data could not be saved: " & saveEx.Message, "Save memo data", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Try
                                                End If

                                            End With
                                        End If
                                    End If
                                Next
                            End If

                        Catch ex As Exception
                        End Try
                        reply_hex = ""
                        data = ""

                    End If

                ElseIf function_code = 1014 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else

                        If reply_hex.Count > 11 Then

                            If reply_hex.Substring(10, 2) = "76" Then

                                Try
                                    ' The address at 24-31 is taken as the test start, and
                                    ' both addresses are also stored as unsigned values.
                                    MemoDevices.SetTestStartAdresses(Convert.ToUInt32(reply_hex.Substring(24, 8), 16))
                                    MemoDevices.AddLowerAddres(Convert.ToUInt32(reply_hex.Substring(16, 8), 16))
                                    MemoDevices.AddUpperAddres(Convert.ToUInt32(reply_hex.Substring(24, 8), 16))
                                    ' This state handles two replies. The first is for
                                    ' MemoDevices.Current; if that is not the active cone,
                                    ' get_memo_address is sent for the active cone and Current
                                    ' is set to it. The second reply then meets this test, and
                                    ' the gateway is resumed.
                                    If MemoDevices.Current = MemoDevices.ActiveCone Then

                                        ' The buffers are cleared here because Exit Sub skips
                                        ' the clearing at the end of the branch.
                                        data = ""
                                        reply_hex = ""

                                        ResumeGSN()

                                        Exit Sub

                                    End If

                                    ' The reply to this request comes back into the same state
                                    ' 1014.
                                    Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID)
                                    sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                                    MemoDevices.Current = MemoDevices.ActiveCone

                                Catch ex As Exception
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Invalid flash address response" & vbCrLf)
                                    If MemoDevices.Current = MemoDevices.ActiveCone Then
                                        ResumeGSN()
                                    Else
                                        Dim resend() As Byte = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID)
                                        sck_bririro.Send(resend, 0, resend.Length, SocketFlags.None)
                                        MemoDevices.Current = MemoDevices.ActiveCone
                                    End If
                                End Try
                                '============================================================================================================================

                            End If
                        End If

                        data = ""
                        reply_hex = ""

                    End If
                ElseIf function_code = 1015 Then
                    If data <> vbLf Then
                        reply_hex += data

                    Else

                        If reply_hex.Count > 11 Then
                            If reply_hex.Substring(10, 2) = "76" Then
                                ' Same two-reply pattern as 1014, except the address at 24-31
                                ' is the test stop and StoreMemoDevices runs before resuming.
                                MemoDevices.SetTestStopAdresses(Convert.ToUInt32(reply_hex.Substring(24, 8), 16))
                                MemoDevices.AddLowerAddres(Convert.ToUInt32(reply_hex.Substring(16, 8), 16))
                                MemoDevices.AddUpperAddres(Convert.ToUInt32(reply_hex.Substring(24, 8), 16))

                                If MemoDevices.Current = MemoDevices.ActiveCone Then

                                    data = ""
                                    reply_hex = ""
                                    StoreMemoDevices()

                                    ResumeGSN()

                                    Exit Sub

                                End If

                                ' The reply to this request comes back into state 1015.
                                Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_memo_address|" & MemoDevices.Device(MemoDevices.ActiveCone).HardwareID)
                                sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                                MemoDevices.Current = MemoDevices.ActiveCone
                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If
                ElseIf function_code = 1016 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        Try
                            If (reply_hex.Substring(10, 2) = "77") Then

                                ' Unlike 1013, no check is made on which device sent the
                                ' record; every "77" reply goes into MemoRecordStorage and its
                                ' own counter.
                                MemoRecordStorage.RecordToRawData(reply_hex)
                                MemoRecordStorage.AddNumberOfRecordsDownloaded(MemoRecordStorage.GetNumberOfRecordssDownloaded + 1)
                                ' The button at DownloadTestListCounter shows the storage's
                                ' percentage, updated on every record.
                                DownloadTestList(DownloadTestListCounter).Text = MemoRecordStorage.PercentDownloaded

                                If MemoRecordStorage.GetDownloadStatus Then
                                    Console.WriteLine("DownloadTestList should be complete")
                                    DownloadTestList(DownloadTestListCounter).Enabled = True

                                    Dim saveMemoDataDialog As New SaveFileDialog()

                                    saveMemoDataDialog.AddExtension = True
                                    saveMemoDataDialog.Filter = "(*.MemoData)|*.MemoData|All files (*.*)|*.*"
                                    saveMemoDataDialog.DefaultExt = "MemoData"

                                    ' The default file name uses the start time stored with
                                    ' the records, with dots in place of colons.
                                    saveMemoDataDialog.FileName = MemoRecordStorage.StartDateTime.ToString("yyyy-MM-dd HH.mm.ss")
                                    saveMemoDataDialog.OverwritePrompt = True
                                    saveMemoDataDialog.RestoreDirectory = True
                                    saveMemoDataDialog.Title = "Save memo data"

                                    If saveMemoDataDialog.ShowDialog = DialogResult.OK Then

                                        MemoRecordStorage.LoadCalibrationValues(MemoDevices)

                                        Dim stream As New FileStream(saveMemoDataDialog.FileName, FileMode.Create)
                                        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                                        Try
                                            formatter.Serialize(stream, MemoRecordStorage)
                                            ' The storage is cleared only after a successful
                                            ' write; if the user cancels, the records stay in
                                            ' MemoRecordStorage.
                                            MemoRecordStorage.Clear()
                                        Catch ex As SerializationException
                                            Console.WriteLine("Failed to serialize. Reason: " & ex.Message)
                                            Throw
                                        Finally
                                            stream.Close()
                                        End Try
                                    End If
                                End If


                            End If

                        Catch ex As Exception
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Test data download error: " & ex.Message & vbCrLf)
                        End Try
                        data = ""
                        reply_hex = ""

                    End If

                ElseIf function_code = 1101 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' bms_cell_pl steps through the cells one reply at a time: cell 1 is
                        ' logged and cell 2 requested, then cell 3, and after cell 3 Start is
                        ' clicked. Nothing here resets bms_cell_pl to 1, so the sender must do
                        ' that before a new series.
                        If bms_cell_pl = 1 Then

                            ' Characters 16-19 are read as a signed 16-bit current and 20-23
                            ' as an unsigned voltage, both in hex; "FF9C" gives -100 mA and
                            ' "0E10" gives 3600 mV.
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "cell1 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell1 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & vbCrLf)
                            bms_cell_pl = 2

                            ' A 100 ms pause on the UI thread before asking for the next cell.
                            Thread.Sleep(100)
                            ' The request uses active_BMS, not active_BMS2.
                            Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_cvc|" & active_BMS & "|02")
                            sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                        ElseIf bms_cell_pl = 2 Then
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "cell2 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell2 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & vbCrLf)
                            bms_cell_pl = 3

                            Thread.Sleep(100)
                            Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_cvc|" & active_BMS & "|03")
                            sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                        ElseIf bms_cell_pl = 3 Then
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "cell3 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell3 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & vbCrLf)

                            Me.Refresh()

                            BtnStart.PerformClick()

                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1102 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else
                        ' Code 1102 reads a single cell and then clicks Start.
                        If bms_cell_pl = 1 Then

                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "cell1 current mA :" & Convert.ToInt16(reply_hex.Substring(16, 4), 16).ToString & "   cell1 voltage mV :" & Convert.ToUInt16(reply_hex.Substring(20, 4), 16).ToString & vbCrLf)
                            BtnStart.PerformClick()
                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1008 Then
                    If data <> vbLf Then
                        reply_hex += data
                    Else

                        ' A reply starting with "Fails" is logged in red, but the status is
                        ' still stored as "disable" and disable_ec is still sent. A reply
                        ' under five characters makes Substring throw into the outer catch.
                        If reply_hex.Substring(0, 5) = "Fails" Then

                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Failed to switch to master mode disabled, check if cable is connect." & vbCrLf)
                            TxtBoxStatusLog.SelectionColor = Color.Black
                            Wireline.BtnStopFromWireline.Text = "Failed"
                            Controls_form.BtnStopRecording.Text = "Failed"

                            Dim regKey As Msc.RegistryKey

                            regKey = Msc.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                            'If key does not exst create suckey
                            If regKey Is Nothing Then regKey = Msc.Registry.CurrentUser.CreateSubKey(RegSubKey)
                            regKey.SetValue("orca_status", "disable")
                            regKey.Close()
                            TxtBxOrcaMode.Text = "disable"
                            TxtBxOrcaMode.Text = "disable"

                            If active_ec <> "" Then
                                function_code = 1009

                                Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("disable_ec|" & active_ec)
                                sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                            End If

                        ElseIf reply_hex.Substring(10, 2) = "A0" Then
                            ' Either of these two "A0" replies is accepted as a successful
                            ' switch back.
                            If reply_hex = "0200000000A000010602B0" Or reply_hex = "0200000000A0000115CFF1" Then

                                ' 1009 continues this status line with " -", and 1010 finishes
                                ' it with " - completed.".
                                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Switching back to normal mode from wireline mode -")

                                ' write to registry as disable
                                Dim regKey As Msc.RegistryKey

                                regKey = Msc.Registry.CurrentUser.OpenSubKey(RegSubKey, True)
                                'If key does not exst create suckey
                                If regKey Is Nothing Then regKey = Msc.Registry.CurrentUser.CreateSubKey(RegSubKey)
                                regKey.SetValue("orca_status", "disable")
                                regKey.Close()
                                TxtBxOrcaMode.Text = "disable"

                                If active_ec <> "" Then
                                    function_code = 1009

                                    Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("disable_ec|" & active_ec)
                                    sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)
                                End If
                            End If
                        Else
                            ' Any other reply is shown in full in red, and the stop buttons
                            ' are re-enabled with failure text; the state stays at 1008.
                            TxtBoxStatusLog.SelectionColor = Color.Red
                            TxtBoxStatusLog.AppendText(vbCrLf & "Error with disabling master mode got: " & reply_hex & vbCrLf)
                            TxtBoxStatusLog.SelectionColor = Color.Black
                            Wireline.BtnStopWirelineRecording.Enabled = True
                            Wireline.BtnStopWirelineRecording.Text = "Stopping wireline failed"
                            Controls_form.BtnStopRecording.Enabled = True
                            Controls_form.BtnStopRecording.Text = "Failed"

                        End If


                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1009 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        ' Any "81" reply moves the chain on; nothing else in the reply is
                        ' checked.
                        If reply_hex.Substring(10, 2) = "81" Then
                            TxtBoxStatusLog.AppendText(" -")
                            If active_ec <> "" Then
                                function_code = 1010

                                ' The reply to get_record is handled by 1010.
                                Dim datesend() As Byte = System.Text.Encoding.Default.GetBytes("get_record|" & active_ec)
                                sck_bririro.Send(datesend, 0, datesend.Length, SocketFlags.None)

                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 1010 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else

                        If reply_hex.Substring(10, 2) = "76" Then

                            ' Same +1 hex conversion as 702; here the second value is the
                            ' record after wireline mode.
                            Dim first_record = (Convert.ToInt32(reply_hex.Substring(16, 8), 16) + 1).ToString("X8")
                            Dim second_record = (Convert.ToInt32(reply_hex.Substring(24, 8), 16) + 1).ToString("X8")

                            AddwirelineToDatabase(first_record, second_record, False)
                            TxtBxFlashRecordAfter.Text = second_record
                            TxtBoxStatusLog.AppendText(" - completed." & vbCrLf)

                            Wireline.BtnStopWirelineRecording.Enabled = True
                            Wireline.BtnStopWirelineRecording.Text = "Stop wireline mode"
                            Controls_form.BtnStopRecording.Enabled = True
                            Controls_form.BtnStopRecording.Text = "Stop Recording"

                            ' Stopbutton runs only when active_stop is False.
                            If active_stop = False Then
                                Stopbutton()
                            End If
                        End If

                        data = ""
                        reply_hex = ""
                    End If

                    'Funcion code for wireless module requests, wil be used to read all battery levels from the different wireless modules [should work with both Orca and Scorpion wireless modules, withour public   option]

                ElseIf function_code = 2000 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        Try
                            ' Node-count replies start with "02" and have "05" at 10-11; the
                            ' count is the hex pair at 16-17.
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "05" Then

                                ' Every checkbox whose text contains "gateway" (in any case)
                                ' gets the count written into the first control of its row in
                                ' data_all_list; for example, "03" shows as "3".
                                If cb_all_new.Count > 0 Then
                                    For i As Short = 0 To cb_all_new.Count - 1
                                        If cb_all_new(i).Text.ToLower.Contains("gateway") Then


                                            data_all_list(i)(0).Text = Convert.ToInt16(reply_hex.Substring(16, 2), 16).ToString
                                            ' total_found_node only grows here. A higher count
                                            ' updates it and fetches the newest device; a lower
                                            ' count leaves it unchanged.
                                            If total_found_node < Val(data_all_list(i)(0).Text) Then    'If the gateway detects a wireless module but lacks power to power on or get listed in the network -> so 2002 if the gateway is still connected to the sensor node
                                                total_found_node = Val(data_all_list(i)(0).Text)
                                                GetLatestWirelessDevice()       'Get latest connected wireless receiver -> list the connected wireless modules depending on the packet counter
                                            End If

                                            data = ""
                                            reply_hex = ""
                                        End If
                                    Next

                                End If

                            End If
                        Catch ex As Exception
                            data = ""
                            reply_hex = ""
                        End Try
                        data = ""
                        reply_hex = ""
                    End If

                    '=============================================start wireless section==================================
                ElseIf function_code = 2001 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Length >= 16 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "03" Then     'Start wireless => response = 02|05|03|USI|LQI|Seq.nr.|randomac|timestamp|CRC|0Amsgnr
                                ' "06" and "15" both leave gateway_is_started True, since
                                ' either way the wireless section is running.
                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Wireless section is started" & vbCrLf)
                                    gateway_is_started = True
                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Wireless section was allready started" & vbCrLf)
                                    gateway_is_started = True
                                Else
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Invalid start wireless section response" & vbCrLf)
                                End If
                            End If
                        End If
                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 2002 Then ''stop wireless section
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        If reply_hex.Length >= 16 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "04" Then     'Stop wireless => response = 02|05|04|USI|LQI|Seq.nr.|randomac|timestamp|CRC|0Amsgnr
                                If reply_hex.Substring(16, 2) = "06" Then
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Wireless section is stopped" & vbCrLf)
                                    ' tweeter_is_found is cleared only when the stop actually
                                    ' happened ("06"), not when the section was already down.
                                    gateway_is_stopped = True
                                    tweeter_is_found = False


                                ElseIf reply_hex.Substring(16, 2) = "15" Then
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Wireless section was allready down" & vbCrLf)
                                    gateway_is_stopped = True
                                Else
                                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Invalid stop wireless section response" & vbCrLf)



                                End If
                            End If
                        End If
                        data = ""
                        reply_hex = ""
                    End If

                ElseIf function_code = 2003 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        ' lastest_count rises for every finished line, valid or not.
                        lastest_count += 1

                        Console.WriteLine("2003: " & reply_hex)

                        If reply_hex.Length >= 12 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "06" Then     '02|05|04|USI|LQI|Seq.nr.|randomac|type|firmware|BRIRIROMode|ModeSwitch|IsPresent|batterylvl|clos|disc|0Amsgnr
                                ' Start is clicked as soon as a detail reply is recognised,
                                ' before its fields are parsed.
                                BtnStart.PerformClick()
                                Try
                                    Dim node_position As String
                                    ' The node type at 16-17 is read as a decimal number,
                                    ' since no base is given, unlike the hex fields around it.
                                    ' Type 1 is shown as Parrot, 0 as Tweeter, and anything
                                    ' else as Unknown.
                                    If Convert.ToUInt16(reply_hex.Substring(16, 2)) = 1 Then      'Orca  [Type response]
                                        node_position = "Parrot"
                                        ' The serials are taken as raw text: the top one at
                                        ' 18-25, the bottom one at 32-39.
                                        Dim top_serial = reply_hex.Substring(18, 8)
                                        Dim bottom_serial = reply_hex.Substring(32, 8)
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & vbCrLf)
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Top Node serial number= " & top_serial & Space(5))
                                        TxtBoxStatusLog.AppendText("Bottom Node serial number= " & bottom_serial & Space(5))
                                        ' The battery level is the hex pair at 58-59; for
                                        ' example, "4B" gives 75. A reply shorter than 60
                                        ' characters throws, and the catch below still sets
                                        ' ready_for_next_node.
                                        Dim battery_percentage = Convert.ToUInt16(reply_hex.Substring(58, 2), 16).ToString
                                        TxtBoxStatusLog.AppendText("Battery level= " & battery_percentage & "%" & vbCrLf)

                                        Dim popwindow As New BatteryPopUp
                                        popwindow.LoadDataFromOwner(Val(battery_percentage))
                                    ElseIf Convert.ToUInt16(reply_hex.Substring(16, 2)) = 0 Then       'Send back type
                                        node_position = "Tweeter"

                                        Dim top_serial = reply_hex.Substring(18, 8)    'get serial
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & vbCrLf)
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Tweeter Node serial number= " & top_serial & vbCrLf)
                                        tweeter_is_found = True

                                        ' Worked case: index_gateway = 2 writes "Found" into
                                        ' the second control of row 1 of data_all_list.
                                        data_all_list(index_gateway - 1)(1).Text = "Found"  'Because the sensor gateway is at position (total_found_node - 1) -> gateway could be at position 1, so index_list 0 (minus 1)

                                    Else
                                        node_position = "Unknown"     'In another variable, not always chancing
                                    End If

                                    ' The state returns to streaming. ready_for_next_node is
                                    ' set in both the success and error paths.
                                    function_code = 300
                                    ready_for_next_node = True
                                Catch ex As Exception
                                    ready_for_next_node = True
                                    data = ""
                                    reply_hex = ""

                                End Try


                            End If
                        End If
                        data = ""
                        reply_hex = ""
                    End If

                    'Function_code 2004 may be outdated, not sure it gets used anymore
                ElseIf function_code = 2004 Then
                    If data <> vbLf Then

                        reply_hex += data

                    Else
                        ' Code 2004 parses exactly like 2003 but does not switch function_code
                        ' back to 300.
                        lastest_count += 1

                        If reply_hex.Length >= 12 Then
                            If reply_hex.Substring(0, 2) = "02" And reply_hex.Substring(10, 2) = "06" Then
                                BtnStart.PerformClick()

                                Try
                                    Dim node_position As String
                                    If Convert.ToUInt16(reply_hex.Substring(16, 2)) = 1 Then

                                        node_position = "Parrot"
                                        Dim top_serial = reply_hex.Substring(18, 8)
                                        Dim bottom_serial = reply_hex.Substring(32, 8)
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & vbCrLf)
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Top Node serial number= " & top_serial & Space(5))
                                        TxtBoxStatusLog.AppendText("Bottom Node serial number= " & bottom_serial & Space(5))
                                        Dim battery_percentage = Convert.ToUInt16(reply_hex.Substring(58, 2), 16).ToString
                                        TxtBoxStatusLog.AppendText("Battery level= " & battery_percentage & "%" & vbCrLf)

                                        Dim popwindow As New BatteryPopUp
                                        popwindow.LoadDataFromOwner(Val(battery_percentage))
                                    ElseIf Convert.ToUInt16(reply_hex.Substring(16, 2)) = 0 Then       'send back type


                                        node_position = "Tweeter"

                                        Dim top_serial = reply_hex.Substring(18, 8)    'get serial
                                        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") & Space(5) & "Get details for node: " & total_found_node.ToString & vbCrLf)
                                        TxtBoxStatusLog.AppendText(Space(20) & "Node position= " & node_position & Space(5))
                                        TxtBoxStatusLog.AppendText("Tweeter Node serial number= " & top_serial & vbCrLf)
                                        tweeter_is_found = True

                                        data_all_list(index_gateway - 1)(1).Text = "Found"  'Because the sensor gateway is at position (total_found_node - 1) -> gateway could be at position 1, so index_list 0 (minus 1)

                                    Else
                                        node_position = "Unknown"     'In another variable, not always chancing
                                    End If

                                    'If get detailed node list does not return, getdetailednode list can never be called, and so will ready_for_next_node not get here to restart a new get_detailed_nodelist
                                    Console.WriteLine(reply_hex)
                                    ready_for_next_node = True
                                Catch ex As Exception
                                    ready_for_next_node = True
                                    data = ""
                                    reply_hex = ""
                                End Try
                            End If
                        End If
                        data = ""
                        reply_hex = ""
                    End If

                End If              'Endfunction codes

            End If                      'Else of invoke required

        Catch ex As Exception
            ' reply_hex is cleared here with the other buffers, so text gathered in it
            ' before the exception does not run into the next reply.
            reply_hex = ""
            cal_read = ""
            unknow_str = ""
            unknow_str_syn = ""
            Console.WriteLine(ex)

            ' Only errors during a calibration read (code 7) get extra handling; errors in any
            ' other state are just printed.
            If function_code = 7 Then
                ' check_count is 1-based, and this guard keeps print_list(check_count - 1)
                ' inside the list for values from 1 up to print_list.Count.
                If check_count <= print_list.Count Then
                    If AdvancedMode = True Then
                        ' In advanced mode the sensor is listed as "unknown" and scanning goes
                        ' on without interruption.
                        Populate_table("unknown", print_list(check_count - 1), "With firmware", check_count)
                        FunctionTypeList.Add("unknown")
                    Else

                        '#########################################################
                        Stopbutton()
                        ' Outside advanced mode, measuring is stopped first. The dialog is
                        ' skipped once the user has chosen Ignore, because nothing here sets
                        ' IgnoreBadCal back to False.
                        If IgnoreBadCal = False Then
                            Dim dlg1 As DialogResult
                            dlg1 = MessageBox.Show("Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file.", "Calibration file error detected", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                            ' Retry waits one second on the UI thread and then starts a new
                            ' scan through the Scan button.
                            If dlg1 = DialogResult.Retry Then
                                Console.WriteLine("do nothing and continue")
                                System.Threading.Thread.Sleep(1000)
                                BtnScan.PerformClick()
                            ElseIf dlg1 = DialogResult.Ignore Then
                                Console.WriteLine("User aborted dialog")
                                IgnoreBadCal = True
                            ElseIf dlg1 = DialogResult.Abort Or dlg1 = DialogResult.Cancel Then

                                ' Abort, or Cancel if returned, leads to choosing a
                                ' calibration file by hand for this sensor's position and id.
                                ManuallyInsertCalFile(check_count, check_id)

                                Exit Sub
                            End If
                        End If

                    End If
                End If
            End If
        End Try

    End Sub

End Class
