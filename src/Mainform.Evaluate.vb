Imports System.IO.Ports
Imports System.Runtime.InteropServices.Marshal

Partial Class Mainform
    Inherits Form

    Private aryText() As String

    Dim ConeType As Integer

    ''' <summary>
    ''' If calibration writing is off, waits three seconds on the calling thread and then starts
    ''' sampling; otherwise it only logs that flashing can begin.
    ''' </summary>
    Private Sub Evaluate_syn()
        ' evaluate input of syn
        'start sending data from the beginning
        If Not enable_write_cal Then
            System.Threading.Thread.Sleep(3000)
            Start_cone_sampling()
            ' start_data is set only after Start_cone_sampling returns.
            start_data = True
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Ready for calibraton file flashing" & vbNewLine)
        End If
    End Sub
    Private Sub Evaluate_discovered_id(ByVal input As String)
        ' evaluate discovered GSN sensor
        'Example input:
        '0200000000010004A1B601000001

        '0200000000010004A1B601000002

        'May also have scan ID message thrown in
        'e.g.
        ' 020000000075 0004 00270F0000000195F4 DA1E 02000000007500042FA00B000001B1033A01


        print_list.Clear()
        ' The scan result lists and maps are cleared first, so each scan rebuilds them from the
        ' new reply alone.
        bms_ctr.Clear()
        cone_dis.Clear()
        Dim ucn_str As String = input
        ' The length of the untouched reply is kept so the expected frame count can be worked out
        ' later as length / 28.
        Dim initial_message_length As Integer = input.Length
        NumberOfDevicesFound = 0
        NumberOfDevicesFoundForSending = 0
        Dim new_str = ""
        Try
            If scanning_timeout <= 20 Then
                If input = "" Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "No GSN sensor is detected" & vbNewLine)
                    MessageBox.Show(DateTime.Now.ToString("H:mm") & Space(10) & "No GSN sensor is detected")
                    BtnScan.Enabled = True
                    ' An empty reply still sets function_code to 200, restarts both refresh timers
                    ' and re-enables scanning, leaving the form in the only_jb state.
                    function_code = 200
                    RefreshTimer_send_new.Start()
                    RefreshTimer_update_new.Start()
                    only_jb = True
                Else
                    Dim error_data = False
                    ' Each pass takes the next 28-character frame at the discovery prefix, checks
                    ' it, and then cuts the input past that frame until fewer than 28 characters
                    ' are left.
                    Do
                        Try
                            If input.Length >= 28 Then
                                Dim hasArgumentException As Boolean = False

                                Try
                                    ' Code that could throw an exception e.g. Parse
                                    new_str = Mid(input, input.IndexOf("0200000000010004") + 1, 28)
                                Catch ex As ArgumentException
                                    ' Handle the exception here
                                    Console.WriteLine("{0}: {1}", ex.GetType().Name, ex.Message)
                                    hasArgumentException = True
                                End Try


                                ' Characters 0 to 23 are hashed and compared with characters 24 to
                                ' 27; for 0200000000010004A1B601000001 the address slice (16, 8)
                                ' is A1B60100 and the compared tail is 0001.
                                If new_str.Substring(24, 4) = CRC16(new_str.Substring(0, 24), 0) AndAlso Not hasArgumentException Then
                                    ' data we need looks like 0200000000010004000000165A2B
                                    If print_list.Contains(new_str.Substring(16, 8)) Then
                                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(10) & "Duplicate address found, ignoring duplicate. String was: " & ucn_str & ". Duplicate address was: " & new_str.Substring(16, 8) & vbCrLf)
                                        'do nothing
                                    Else
                                        print_list.Add(new_str.Substring(16, 8))  'add discovery response to the list  -> used for extracting output_data
                                        NumberOfDevicesFound += 1
                                        NumberOfDevicesFoundForSending += 1
                                    End If
                                Else
                                    Console.WriteLine("CRC check on discovery failed")
                                End If

                                ' Keeps only the text after this frame (prefix position + 28
                                ' characters); if the prefix is missing, IndexOf is -1 and the
                                ' first 27 characters are dropped instead.
                                input = Mid(input, input.IndexOf("0200000000010004") + 29)
                                If input.Length < 28 Then
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                        Catch ex As Exception
                            Console.WriteLine(input)
                            Console.WriteLine("evaluate_disco handeling error")
                            System.Threading.Thread.Sleep(1000)
                            Exit Do
                        End Try
                    Loop


                    ' Discovery Response helper for Orca GSN
                    '      -> ORC GSNs don't append the IDD field to discovery responses
                    '      --> We check if discovery responses found < number of devices, then take the GSN ID -> IDD mappings
                    ' and just add the appropriate messages to print_list (which is the function signature for running for the
                    'multi device dictionaries on other firmware.

                    If OrcaDiscoveryHelper Then
                        ' This is floating-point division: an 84-character reply expects 3 frames,
                        ' so finding 2 brings in the helper list.
                        If NumberOfDevicesFound < initial_message_length / 28 Then
                            For Each device In OrcaDiscoveryHelperList
                                ' A helper address is added only if it appears anywhere in the raw
                                ' reply and is not already listed, so the count can go up to, but
                                ' not past, what the reply contains.
                                If ucn_str.Contains(device) And Not print_list.Contains(device) Then
                                    print_list.Add(device)
                                    NumberOfDevicesFound += 1
                                    NumberOfDevicesFoundForSending += 1
                                End If
                            Next
                        End If

                        ' restart scan if detected # of GSNs is lower than it should be
                        If My.Settings.Autodiscovery Then
                            ' The same comparison runs again after the helper has added its
                            ' addresses, so a rescan happens only if the reply is still short of
                            ' devices.
                            If (NumberOfDevicesFound < initial_message_length / 28) Then
                                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(10) & "Discovery response error found, going to rescan" & vbCrLf)

                                scanning = False
                                scanning_timeout = 0
                                If My.Settings.AutodiscoveryDelay Then
                                    System.Threading.Thread.Sleep(250)
                                End If

                                ' Scanning state is reset before stopping and clicking Scan again;
                                ' the optional 250 ms pauses space out those steps.
                                Stopbutton()
                                If My.Settings.AutodiscoveryDelay Then
                                    System.Threading.Thread.Sleep(250)
                                End If


                                BtnScan.PerformClick()
                                ' Leaving here skips the device count message and the per-device
                                ' list setup, so that work is done only by the rescan's own
                                ' evaluation.
                                Exit Sub

                            End If
                        End If
                    End If

                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & NumberOfDevicesFound.ToString & " devices found" & vbNewLine)
                    If NumberOfDevicesFound = 0 Then
                        Console.WriteLine("0 devices found")
                    End If

                    scanning = False
                    scanning_timeout = 0

                    ' Called with the final address list, including any helper-added addresses,
                    ' before the per-device lists are extended.
                    Check_print_type(print_list)
                    ' create empty List for the number of GSN found
                    For i = 0 To NumberOfDevicesFound - 1
                        NoMessageStopwatchList.Add(New Stopwatch)
                        Error_PIDList.Add(False)
                        GSN_LostList.Add(False)
                        GSN_RdList.Add(False)
                        no_aconeList.Add(False)
                        syningList.Add(False)
                        with_t_List.Add(False)
                        pidList.Add("")
                        pidList_String.Add("")
                        pidList_buffer.Add("")
                        firmware_pidList.Add("")
                        zeroft_List.Add(0)
                        temp_ee_cbList.Add("")
                    Next i
                End If
            Else
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Scanning time out, please check GSN sensors" & vbNewLine)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Evaluate_discovered_id")
        End Try
    End Sub
    Private Sub Evaluate_system_status()
        ' evaluation for system status
        System.Threading.Thread.Sleep(100)

        ' Waits 100 ms on the calling thread and then starts a new discovery.
        Discovery()

    End Sub
    Private Sub Reset_encoder()
        ' Takes the current encoder reading as the new zero reference in reset_ec.
        reset_ec = current_encoder
    End Sub
    Private Sub Dump_file()
        Do
            Try
                ' Writes every queued line in order and then removes that same count from the
                ' front of the list, once a second, until keepdumping is False.
                If all_rec_raw.Count <> 0 Then
                    Dim written As Integer = all_rec_raw.Count
                    For i = 0 To written - 1
                        WriteLog(all_rec_raw.Item(i))
                    Next i
                    all_rec_raw.RemoveRange(0, written)
                End If
            Catch ex As Exception
                ' The list cleared by another thread meanwhile only ends this pass.
                Console.WriteLine(ex.Message & ", in Dump_file()")
            End Try
            System.Threading.Thread.Sleep(1000)
        Loop While keepdumping
    End Sub
    Friend Sub ChangeTxtBoxStatusLog(Input As String)
        Try
            If Me.InvokeRequired Then
                ' Calls from worker threads are sent to the UI thread through Invoke, which runs
                ' this same method again there.
                Me.Invoke(New ChangeTxtBoxStatusLogDelegate(AddressOf ChangeTxtBoxStatusLog), Input)
            Else
                ' No line break is added here, so callers must end Input with one.
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & Input)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    Private Sub Download_cal_temp(ByVal input As String, ByVal print_v As String)
        Dim mystring As String
        Dim real_string As String
        Dim string_array() As String
        Dim text_index As Integer
        Dim file_length As Integer
        ' A reply that has the given header within its first 16 characters loses those 16
        ' characters, so only the hex payload is decoded; input must be at least 16 characters
        ' long.
        If input.Substring(0, 16).Contains("020000000079") Then
            input = input.Remove(0, 16)
        End If
        mystring = ""
        real_string = ""
        For k = 0 To input.ToString.Length - 1 Step 2
            Try
                ' Each pair of hex digits becomes one character, for example 41 becomes A; a pair
                ' that cannot be converted is skipped, and all no-message stopwatches are reset
                ' instead.
                mystring += ChrW(CInt("&H" & input.ToString.Substring(k, 2)))
            Catch ex As Exception
                ' clear all stopwatch for every message received
                For i = 0 To NoMessageStopwatchList.Count - 1
                    NoMessageStopwatchList.Item(i).Reset()
                Next i
            End Try
        Next k

        ' The decoded text is a series of fields separated by underscores, each in key=value form,
        ' read below by fixed position.
        string_array = mystring.Split("_")


        If string_array.Length >= 7 Then
            Dim tmppath As String = TxtBxRawCalibrationLocation.Text + "\"

            ' When field 22 is CalType=0, fields 0 to 71 are copied, or fewer when the record is
            ' shorter; otherwise every field is copied.
            If string_array.Length > 22 AndAlso string_array(22) = "CalType=0" Then
                text_index = 0
                Do

                    ' ReDim Preserve grows aryText one slot at a time, so afterward its length
                    ' equals the number of copied fields and no entries are left over from an
                    ' earlier call.
                    ReDim Preserve aryText(text_index)
                    aryText(text_index) = string_array(text_index)
                    text_index += 1
                Loop While text_index <= 71 AndAlso text_index < string_array.Length

            Else
                file_length = string_array.Length - 1
                text_index = 0
                Do While text_index <= file_length
                    ReDim Preserve aryText(text_index)
                    aryText(text_index) = string_array(text_index)
                    text_index += 1
                Loop
            End If

            ' ConeType keeps its previous value when field 2 is neither Type=0 nor Type=1.
            If string_array(2) = "Type=0" Then
                ConeType = 0
            ElseIf string_array(2) = "Type=1" Then
                ConeType = 1
            End If


            Dim saveFileDialog1 As New SaveFileDialog()
            ' The suggested file name is the value after the equals sign in field 6, plus .cal, in
            ' the folder typed in TxtBxRawCalibrationLocation.
            saveFileDialog1.FileName = tmppath + aryText(6).Split("=")(1) + ".cal"
            saveFileDialog1.Filter = ""
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' Do some stuff with the file here
                Dim myWriter As New System.IO.StreamWriter(saveFileDialog1.FileName, False)
                ' Writing starts at field 1, so field 0 is never saved, and it stops before the
                ' first field that contains endcal.
                text_index = 1
                Do While text_index <= aryText.Length() - 1
                    If aryText(text_index) = "UnitStr=?" Then
                        ' A unit value of ? is written as the degree sign.
                        aryText(text_index) = "UnitStr=°"
                    End If
                    If aryText(text_index).Contains("endcal") Then
                        Exit Do
                    End If

                    myWriter.WriteLine(aryText(text_index))
                    text_index += 1
                Loop

                ' Every saved file ends with a Print version line built from print_v, even when
                ' the endcal marker stopped the loop early.
                myWriter.WriteLine("Print version " + print_v)
                myWriter.Close()

                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Cal file is save at: " & saveFileDialog1.FileName & vbCrLf)
            End If
        End If


    End Sub
End Class
