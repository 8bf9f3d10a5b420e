Imports System.IO.Ports
Imports System.Threading
Imports System.Threading.Thread
Imports SpreadsheetLight
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ' ****** Timer Variables *******

    ' Serial communication variable

#Region "GSN cone"
    '------------------------------------------------------------------

    Private Sub Evaluate_syn()
        If enable_write_cal = False Then
            ' This blocks the calling thread for 3 s before sampling starts.
            Thread.Sleep(3000)
            Start_cone_sampling()
            start_data = True

        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Ready for calibraton file flashing" & vbNewLine)
        End If
    End Sub
    Private Sub Evaluate_discovered_id(input As String)
        Dim newinput As String = ""

        NumberOfDevicesFound = 0 'V9 down 2 change

        ' Past 20, the input is not parsed, and scanning and scanning_timeout stay as they are.
        If scanning_timeout > 20 Then
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Scanning time out, please check GSN sensors" & vbNewLine)
        Else

            ' Empty input returns early: Check_print_type is not called and scanning is not
            ' cleared.
            If input = "" Then
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "No GSN sensor is detected" & vbNewLine)

                MessageBox.Show(DateTime.Now.ToString("H:mm") & Space(10) & "No GSN sensor is detected")
                BtnScan.Enabled = True
                function_code = &HC8 'V9 change
                RefreshTimer_send_new.Start() 'send is always on
                RefreshTimer_update_new.Start()
                only_jb = True
                Exit Sub
            Else 'evaluates whatever input is send to it

                Do
                    Try

                        If input.Length >= 28 Then 'V9 same using 2 byte header
                            Try 'V9 down 3 change
                                ' Mid is 1-based while IndexOf is 0-based, hence the +1. A
                                ' discovery frame is 28 hex characters: the 16-character marker,
                                ' an 8-character identifier and a 4-character CRC. If the marker
                                ' is missing, Mid throws and parsing stops.
                                newinput = Mid(input, input.IndexOf("0200000000010004") + 1, 28) 'V9 down 4 change
                            Catch ex As ArgumentException
                                Console.WriteLine("{0}: {1}", ex.GetType().Name, ex.Message)
                                Exit Do

                            End Try

                            ' Keeps a frame only if its last 4 characters equal CRC16 of its first
                            ' 24.
                            If newinput.Substring(24, 4) = CRC16(newinput.Substring(0, 24), 0) Then

                                ' Characters 16 to 23 are the 8 characters right after the marker.
                                print_list.Add(newinput.Substring(16, 8)) 'V9 up 1 change used to be 14
                                NumberOfDevicesFound += 1
                            Else
                                Console.WriteLine("CRC check on discovery failed")
                            End If
                            ' The +29 skips the whole frame. With the marker at index 4, Mid
                            ' starts at position 33, which is index 32 = 4 + 28, the first
                            ' character after the frame.
                            input = Mid(input, input.IndexOf("0200000000010004") + 29) 'V9 change remove data from input
                            If input.Length >= 28 Then
                            Else
                                Exit Do
                            End If
                        Else
                            Exit Do
                        End If

                    Catch ex As Exception
                        Console.WriteLine(input)
                        Console.WriteLine("evaluate_disco handeling error")
                        Thread.Sleep(1000)
                        Exit Do
                    End Try

                Loop
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & NumberOfDevicesFound.ToString() & " devices found" & vbNewLine)
                If (NumberOfDevicesFound = 0) Then
                    Console.WriteLine("0 devices found")

                End If

            End If

            Check_print_type(print_list) 'version 9 uplevel 1

            scanning = False
            scanning_timeout = 0
        End If

    End Sub

    Private Sub Evaluate_system_status()
        Sleep(100)
        Discovery()
    End Sub
#End Region


    Private Sub Reset_encoder()
        reset_ec = current_encoder
    End Sub
    Private Sub Dump_file()

        ' The loop runs at least once and checks keepdumping only after its 1 s sleep. An
        ' exception is logged and the loop goes on.
        Do
            ' all_rec_raw is a global variable. As Evaluate_data, which runs concurrently,
            ' finds data on the BUS, it adds it to this list. This Do loop removes and writes the contents 
            ' of the all_rec_raw list.
            Try
                If all_rec_raw.Count() <> 0 Then
                    Dim written As Integer = all_rec_raw.Count
                    For i = 0 To written - 1
                        WriteLog(all_rec_raw(i))
                    Next i
                    'clear the list so that no duplicate data would be written to the file. 
                    all_rec_raw.RemoveRange(0, written)
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message & ", in Dump_file()")
            End Try
            Thread.Sleep(1000) 'V7 change for ignoring cpu usage
        Loop Until keepdumping = False

    End Sub

#Region "GSN cone"
    Private Sub Download_cal_temp(input As String, print_v As String)
        'This subroutine processes a string version of the calibration data stored in the EEPROM of the BRIRIRO-SA cone
        ' and write the contents to file. The first six strings in the ASCII array are fixed as
        '       [0]      [1]              [2]            [3]          [4]      [5]        [6]     ...
        '       +0V=     +10V=            +Gain_Factor=  +Run_Time=   +Date=  +unitType=  +SN=  ...
        'However, since ConeType = 0, and Cone_Diameter = 3.625, the number of fields in the array "ary_status" is reduced by 
        ' two elements [2] & [8]. Note: branch to assign fixed/long cone are included.
        ' scaler cone cal type = 0, linear cone cal type =1
        If input.Substring(0, 16).Contains("020000000079") Then 'V9 down 7 change bluetooth remote code 16
            input = input.Remove(0, 16)
        End If
        Dim convert_output As String = ""
        Dim ary_status() As String

        ' Each pair of hex digits becomes one character, so "3D" becomes "=".
        For i As Integer = 0 To input.ToString.Length - 1 Step 2 'hex 6F68694C

            Try
                convert_output = convert_output & ChrW("&H" & input.ToString.Substring(i, 2))
            Catch ex As Exception
                ' if there is an exception we will reset the stopwatches
                For i0 As Integer = 0 To MaxNumberOfDevices - 1

                    ' A pair that fails to convert is dropped, and every stopwatch up to
                    ' MaxNumberOfDevices is reset.
                    NoMessageStopwatchList(i0).Reset()

                Next
            End Try

        Next

        ary_status = convert_output.Split("_"c)
        If ary_status.Length >= 7 Then 'V9 comp testing
            Dim y As String = TxtBxRawCalibrationLocation.Text & "\"
            Dim count As Integer = ary_status.Length
            ' Index 22 is read only when present, and the CalType=0 branch copies fields 0 to 71,
            ' or fewer when the data is shorter.
            If count > 22 AndAlso ary_status(22) = "CalType=0" Then
                For i As Integer = 0 To Math.Min(71, count - 1) 'break if cal type is fixed for gsn 26
                    ' ReDim Preserve leaves aryText with exactly the copied count, so longer data
                    ' from an earlier call is dropped.
                    ReDim Preserve aryText(i)
                    aryText(i) = ary_status(i)
                Next
            Else
                For i As Integer = 0 To count - 1
                    ReDim Preserve aryText(i)
                    aryText(i) = ary_status(i)
                Next
            End If
            'found out is the calibration is either short or long cone.
            'currently this device isn't use GSN_Type currently 1 for 305
            If aryText(2) = "Type=0" Then ' cone type short is 0 normal is type 1

                ConeType = 0
            ElseIf aryText(2) = "Type=1" Then
                ConeType = 1
            End If
            Dim SaveFileDialog1 As New SaveFileDialog

            'V8 change v2
            SaveFileDialog1.FileName = y & aryText(6).Split("="c)(1) & ".cal" 'V7 change
            'V8 change v2

            SaveFileDialog1.Filter = ""

            Dim result = SaveFileDialog1.ShowDialog()

            If result = DialogResult.OK Then
                ' False overwrites any existing file.
                Dim file As New System.IO.StreamWriter(SaveFileDialog1.FileName, False) 'SpLong 1.1
                ' Field 0 is never written. Writing stops before the first field containing
                ' "endcal", and that field is not written either.
                For i As Integer = 1 To aryText.Length - 1
                    If aryText(i) = "UnitStr=?" Then aryText(i) = "UnitStr=" & "°"
                    If aryText(i).Contains("endcal") Then Exit For
                    file.WriteLine(aryText(i)) 'V9 change gone is the comma
                Next
                ' The print version is always the last line of the file.
                file.WriteLine("Print version " & print_v) 'V9 change sitch to call upon the current read GSN type not the first existing entry into the array list which there is none
                file.Close()
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Cal file is save at: " & SaveFileDialog1.FileName & vbNewLine)

            End If

        End If

    End Sub
#End Region

End Class
