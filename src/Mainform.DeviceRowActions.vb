Imports System.IO, System.Threading
Imports System.Net.Sockets
Imports System.Data, System.Text, System.Math
Imports Microsoft.Win32
Imports SpreadsheetLight
Imports System.Drawing.Printing
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Worker that runs Dump_file. Calibratie_pp and Validate_form_show create a new one each time
    ''' but start it only while keepdumping is False.
    ''' </summary>
    Private dump_file_thread As Thread
    Friend Shared validated_cone As String
    Private cone As String
    ''' <summary>
    ''' Shared values filled in just before a Validate form is shown: validate_lc_id, is_force_lc,
    ''' log_link and validated_cone.
    ''' </summary>
    Friend Shared validate_lc_id As String
    Friend Shared is_force_lc As Boolean

    ''' <summary>
    ''' Asks for confirmation, then takes the pid string of every device whose checkbox name
    ''' contains "sheave". Characters 24–31 are parsed as hex and 6251190 (4 mA through the 93.15 Ω
    ''' input: 0.004 × 93.15 × 2^24) is subtracted, so the load reads 0 at that moment. Example:
    ''' "00A00000" gives 10485760 - 6251190 = 4234570. If several sheave devices match, the last one
    ''' wins.
    ''' </summary>
    Friend Sub ZeroSheaveLoad()
        Dim AnswerbuttonCalU As DialogResult
        AnswerbuttonCalU = MessageBox.Show("Are you sure you want to zero the sheave pull", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If AnswerbuttonCalU = System.Windows.Forms.DialogResult.Yes Then
            Try
                ' A pid string shorter than 32 characters makes Substring throw. The error is
                ' written to the console and shown, and devices after it are not processed.
                For i = 0 To NumberOfDevicesFound - 1
                    If cb_all_new.Item(i).Name.ToLower.Contains("sheave") Then
                        SheaveLoadZeroValue = Convert.ToInt32(pidList_String.Item(i).Substring(24, 8), 16) - 6251190
                        WriteLog("Sheave load zero: " & SheaveLoadZeroValue.ToString & Space(10) & DateTime.Now.ToString("H:mm") & Environment.NewLine)
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine("ZeroSheaveLoad error")
                Console.WriteLine(ex.Message)
                MessageBox.Show("Error! - sheave load zero not set: " & ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as ZeroSheaveLoad, but the zero comes from characters 16–23. Convert.ToInt32
    ''' with base 16 reads 8 digits as two's complement, so "FFFFFFFF" gives -1 before the
    ''' multiplication by inverted.
    ''' </summary>
    Friend Sub ZeroSheaveDistance()
        Dim AnswerbuttonCalU As DialogResult
        AnswerbuttonCalU = MessageBox.Show("Are you sure you want to zero the sheave distance?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If AnswerbuttonCalU = System.Windows.Forms.DialogResult.Yes Then
            Try
                For i = 0 To NumberOfDevicesFound - 1
                    If cb_all_new.Item(i).Name.ToLower.Contains("sheave") Then
                        SheaveDistanceZeroValue = Me.inverted * Convert.ToInt32(pidList_String.Item(i).Substring(16, 8), 16)
                        WriteLog("Sheave zero distance pulse count: " & SheaveDistanceZeroValue.ToString & Space(10) & DateTime.Now.ToString("H:mm") & Environment.NewLine)
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine("ZeroSheaveDistance error")
                Console.WriteLine(ex.Message)
                MessageBox.Show("Error! - sheave distance zero not set: " & ex.Message)

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Requests the newest node from the gateway named by the sender's Name property, which is read
    ''' late-bound. The send timer is stopped around the request so its periodic sends do not
    ''' interleave with it. Example: total_found_node 3 sends "gnd|&lt;name&gt;|02".
    ''' </summary>
    Friend Sub GetLatestWirelessDevice(sender As Object, e As EventArgs)
        RefreshTimer_send_new.Stop()
        Thread.Sleep(200)
        function_code = 2003
        Dim send_string As Byte() = Encoding.Default.GetBytes("gnd|" + sender.name + "|" + (total_found_node - 1).ToString("X2"))
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
        Thread.Sleep(150)
        RefreshTimer_send_new.Start()
    End Sub
    ''' <summary>
    ''' Same request as the event overload, but addressed to active_gateway instead of the sender's
    ''' name.
    ''' </summary>
    Friend Sub GetLatestWirelessDevice()
        RefreshTimer_send_new.Stop()
        Thread.Sleep(200)
        function_code = 2003
        Dim send_string As Byte() = Encoding.Default.GetBytes("gnd|" & active_gateway & "|" & (total_found_node - 1).ToString("X2"))
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
        Thread.Sleep(150)
        RefreshTimer_send_new.Start()
    End Sub
    ''' <summary>
    ''' Clears the node count and the tweeter flag, logs the stop and sends "stop_section|" with the
    ''' sender's name. gateway_is_stopped is cleared before the request goes out.
    ''' </summary>
    Private Sub Stop_wireless_section(sender As Object, e As EventArgs)
        Me.total_found_node = 0
        Me.tweeter_is_found = False
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Stopping wireless communication" & Environment.NewLine)
        function_code = 2002
        Me.gateway_is_stopped = False
        Dim send_string As Byte() = Encoding.Default.GetBytes("stop_section|" + sender.name)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Sends "start_section|" with the sender's name and clears tweeter_is_found, so discovery
    ''' begins without a tweeter recorded.
    ''' </summary>
    Private Sub Start_wireless_section(sender As Object, e As EventArgs)
        Me.tweeter_is_found = False
        function_code = 2001
        Dim send_string As Byte() = Encoding.Default.GetBytes("start_section|" + sender.name)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Resets all discovery state, with node_check starting at 1, and leaves the rest of the
    ''' sequence to RefreshTimer_gateway. No command is sent here.
    ''' </summary>
    Private Sub Inti_wireless()
        function_code = 2002
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Initializing wireless communication, searching for tweeter......" & Environment.NewLine)

        Me.gateway_is_stopped = False
        Me.gateway_is_started = False
        Me.tweeter_is_found = False
        Me.ready_for_next_node = False
        total_found_node = 0
        gateway_attemp = 0
        node_check = 1
        RefreshTimer_gateway.Start()
    End Sub
    ''' <summary>
    ''' If acquisition is still running (stop_active False), it is stopped first and the handler
    ''' waits 2 s on this thread before discovery restarts.
    ''' </summary>
    Private Sub Update_wireless_node_nr(sender As Object, e As EventArgs)
        If Me.stop_active = False Then
            Stopbutton()
            System.Threading.Thread.Sleep(2000)
        End If

        Inti_wireless()
    End Sub
    ''' <summary>
    ''' Sends "flash_empty|" for active_cone straight away, without asking for confirmation.
    ''' </summary>
    Private Sub BtnEraseEEPROM_Click(sender As Object, e As EventArgs) Handles BtnEraseEEPROM.Click
        function_code = 1012
        Dim send_string As Byte() = Encoding.Default.GetBytes("flash_empty|" & active_cone)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Opens a Validate form for a pressure-sensor calibration run. The sender's Name must hold
    ''' "lcid|geobusid": for "LC7|12", validate_lc_id becomes "LC7" and "12" is written as the
    ''' geobus id. Header fields here are separated by "\".
    ''' </summary>
    Private Sub Calibratie_pp(sender As Object, e As EventArgs)
        cal_psensor = True
        validate_lc_id = sender.Name.Split("|")(0)
        Dim d As DateTime
        d = DateTime.Now
        Dim filelocation As String
        filelocation = Me.TxtBxRawDataLocation.Text
        ' The timestamp follows "_cal" directly, with no separator. The folder comes from
        ' TxtBxRawDataLocation.
        LogFilePrefix_par = filelocation & "\Validation\BRIRIRO-700_cal" & d.ToString("yyyy_MM_dd HH_mm_ss")
        Me.all_rec_raw.Clear()

        ' A freshly created Thread is always Unstarted, so only keepdumping decides whether it
        ' starts. If dumping is already on, the new object replaces the reference unstarted and
        ' the thread already running keeps going.
        Me.dump_file_thread = New Thread(AddressOf Me.Dump_file)
        If Me.dump_file_thread.ThreadState = ThreadState.Unstarted And Me.keepdumping = False Then
            Me.keepdumping = True
            Me.dump_file_thread.Start()
        Else
            Me.keepdumping = True
        End If

        all_rec_raw.Add("E|Calibrated cone id\" & active_cone_type & Environment.NewLine)
        all_rec_raw.Add("E|P loadcell geobus id\" + sender.Name.Split("|")(1) + Environment.NewLine)
        Dim i As Integer
        ' Only the first nonzero zero value and the first nonzero gain are recorded. If all five
        ' are zero, no line is added. If the list ends before a nonzero entry is found, no line
        ' is added either.
        For i = 0 To Math.Min(4, lc_zero_list.Count - 1)
            If lc_zero_list.Item(i) <> 0 Then
                all_rec_raw.Add("E|Loadcell zero\" + lc_zero_list.Item(i).ToString + Environment.NewLine)
                Exit For
            End If
        Next
        For i = 0 To Math.Min(4, lc_gain.Count - 1)
            If lc_gain.Item(i) <> 0 Then
                all_rec_raw.Add("E|Loadcell raw2kn gain\" + lc_gain.Item(i).ToString + Environment.NewLine)
                Exit For
            End If
        Next
        all_rec_raw.Add(Environment.NewLine)
        ' Tag is read late-bound and must be a string. Only a tag containing "pressure" marks the
        ' run as a pressure sensor rather than a force load cell.
        If sender.tag.contains("pressure") Then
            is_force_lc = False
        Else
            is_force_lc = True
        End If
        Dim hm As New Validate
        validated_cone = active_cone_type
        ' Unlike Validate_form_show, log_link points to a fixed folder under the desktop, not to
        ' LogFilePrefix_par.
        log_link = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data\Validation" & "\test"
        hm.Show()

    End Sub
    Private Sub Write_cal(sender As Object, e As EventArgs)
        Console.WriteLine("Write cal")
        Dim write_eeprom_code As String
        write_eeprom_code = sender.tag
        Dim print_type As String
        print_type = ""
        Dim sb As StringBuilder = New StringBuilder()
        Dim sb_2e As StringBuilder = New StringBuilder()
        Dim sb_3e As StringBuilder = New StringBuilder()
        Dim full_string As String
        Dim split_string_1e As String
        Dim split_string_2e As String
        Dim split_string_3e As String
        Dim split_count_1e As Integer
        Dim split_count_2e As Integer
        Dim split_count_3e As Integer
        full_string = ""
        ' Fixed prefix that goes only in front of the first block.
        split_string_1e = "0|n/a|n/a_"
        split_string_2e = ""
        split_string_3e = ""
        Dim result As DialogResult = Me.OpenFileDialog1.ShowDialog()
        If result = DialogResult.OK Then
            k1 = True
            k2 = False
            k3 = False
            Dim file_link As String
            file_link = Me.OpenFileDialog1.FileName
            Try
                Me.function_code = 700
                Dim lines() As String
                lines = File.ReadAllLines(file_link)

                Dim quest As DialogResult
                ' Finds the first line from index 1 containing "Name" and takes the text after its
                ' first "=" as the type shown in the confirmation. If none matches, the type is
                ' "unknown"; a one-line file leaves it empty.
                For i = 1 To lines.Length - 1

                    If lines(i).Contains("Name") Then
                        print_type = lines(i).Split("=")(1)
                        Exit For
                    Else
                        If i = lines.Length - 1 Then
                            print_type = "unknown"
                        End If
                    End If
                Next
                quest = MessageBox.Show("Are you sure to write cal file with type of " & print_type & " to print " & write_eeprom_code, "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If quest = System.Windows.Forms.DialogResult.Yes Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Uploading cal file to digital print.." & Environment.NewLine)
                    ' Single-block path. It is the only path that offers to change the serial
                    ' number.
                    If lines.Length <= 71 Then

                        full_string = "[Device]"

                        For i = 1 To lines.Length - 1
                            ' The Cal_number dialog opens modally, prefilled with the file's
                            ' serial. A non-empty overwritten_sn then replaces that value in the
                            ' upload.
                            If lines(i).Contains("SerialNumber=") Then
                                Cal_number.Text = "Change serialnumber"
                                Cal_number.MssgLbl.Text = "Change serienumber"
                                Cal_number.CheckInput = False
                                Cal_number.PasswordTextBox.Text = lines(i).Split("=")(1)
                                overwritten_sn = ""
                                Cal_number.ShowDialog()
                                If overwritten_sn <> "" Then
                                    full_string = full_string & "_" & "SerialNumber=" & overwritten_sn
                                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "New serial number is: " & overwritten_sn & Environment.NewLine)
                                Else
                                    full_string = full_string & "_" & lines(i)
                                End If

                            Else
                                full_string = full_string & "_" & lines(i)
                            End If

                        Next
                        full_string = full_string & "_endcal" & "_"
                        sb = Nothing
                        sb = New StringBuilder()

                        Dim b1 As Byte()


                        b1 = System.Text.Encoding.ASCII.GetBytes(split_string_1e & full_string)

                        ' ToString("x2") pads every byte to two digits, so half the hex
                        ' length equals the byte count. Example: "AB" becomes "4142", with count
                        ' "0002".
                        For k As Integer = 0 To b1.Length - 1
                            sb.Append(b1(k).ToString("x2"))
                        Next

                        split_count_1e = sb.ToString.Length \ 2
                        Dim send_string1e As Byte()
                        send_string1e = Encoding.Default.GetBytes("write_1e_ee|" & write_eeprom_code & "|" & split_count_1e.ToString("X4") & sb.ToString)
                        Console.WriteLine("write_1e_ee|" & write_eeprom_code & "|" & split_count_1e.ToString("X4") & sb.ToString)
                        ' Feeds an "eeprom write" marker line with the UTC time into
                        ' Bririro_receive_command before the block is sent.
                        Bririro_receive_command(Encoding.Default.GetBytes("eeprom write " & DateTime.UtcNow & Environment.NewLine))

                        sck_bririro.Send(send_string1e, 0, send_string1e.Length, SocketFlags.None)
                        Thread.Sleep(1500)
                    Else
                        Dim break_line As Int16
                        break_line = 60
                        full_string = full_string & "[Device]"

                        For i = 1 To break_line
                            full_string = full_string & "_" & lines(i)
                            If i = break_line Then full_string = full_string & "end1e"

                        Next

                        Dim b1 As Byte()
                        b1 = System.Text.Encoding.ASCII.GetBytes(split_string_1e & full_string)
                        For k As Integer = 0 To b1.Length - 1
                            sb.Append(b1(k).ToString("x2"))
                        Next
                        Console.WriteLine(sb.ToString.Length \ 2)

                        split_count_1e = sb.ToString.Length \ 2
                        Dim send_string1e As Byte()
                        send_string1e = Encoding.Default.GetBytes("write_1e_ee|" & write_eeprom_code & "|" & split_count_1e.ToString("X4") & sb.ToString)
                        Console.WriteLine("write_1e_ee|" & write_eeprom_code & "|" & split_count_1e.ToString("X4") & sb.ToString)
                        k1 = True
                        Bririro_receive_command(Encoding.Default.GetBytes("eeprom write " & DateTime.UtcNow & Environment.NewLine))

                        sck_bririro.Send(send_string1e, 0, send_string1e.Length, SocketFlags.None)
                        Thread.Sleep(1000)

                        split_string_2e = lines(break_line + 1)

                        If lines.Length > 157 Then
                            For i = break_line + 2 To 155
                                split_string_2e = split_string_2e & "_" & lines(i)
                            Next
                        Else
                            For i = break_line + 2 To lines.Length - 1
                                split_string_2e = split_string_2e & "_" & lines(i)
                            Next
                        End If
                        If lines.Length > 157 Then
                            split_string_2e = split_string_2e & "end1e"
                        Else
                            split_string_2e = split_string_2e & "_endcal" & "_"
                        End If

                        sb_2e = Nothing
                        sb_2e = New StringBuilder()

                        Dim b2 As Byte()

                        b2 = System.Text.Encoding.ASCII.GetBytes(split_string_2e)

                        For k As Integer = 0 To b2.Length - 1
                            sb_2e.Append(b2(k).ToString("x2"))
                        Next
                        split_count_2e = sb_2e.ToString.Length \ 2

                        Dim send_string2e As Byte()
                        send_string2e = Encoding.Default.GetBytes("write_2e_ee|" & write_eeprom_code & "|" & split_count_2e.ToString("X4") & sb_2e.ToString)

                        Console.WriteLine(split_string_2e)
                        Console.WriteLine("write_2e_ee|" & write_eeprom_code & "|" & split_count_2e.ToString("X4") & sb_2e.ToString)

                        k2 = True


                        sck_bririro.Send(send_string2e, 0, send_string2e.Length, SocketFlags.None)
                        ' Each Thread.Sleep blocks the form. A long upload waits 1 s after block 1
                        ' and 3 s after block 2, plus another 1 s before block 3.
                        Thread.Sleep(3000)

                        If lines.Length > 157 Then
                            Thread.Sleep(1000)

                            split_string_3e = lines(156)

                            For i = 157 To lines.Length - 1
                                split_string_3e = split_string_3e & "_" & lines(i)
                            Next
                            split_string_3e = split_string_3e & "_endcal" & "_"
                            Dim b3 As Byte()
                            sb_3e = Nothing
                            sb_3e = New StringBuilder()

                            b3 = System.Text.Encoding.ASCII.GetBytes(split_string_3e)

                            For k As Integer = 0 To b3.Length - 1
                                sb_3e.Append(b3(k).ToString("x2"))
                            Next
                            split_count_3e = sb_3e.ToString.Length \ 2

                            Dim send_string3e As Byte()
                            send_string3e = Encoding.Default.GetBytes("write_3e_ee|" & write_eeprom_code & "|" & split_count_3e.ToString("X4") & sb_3e.ToString)

                            Console.WriteLine("yes 3e " & split_string_3e)
                            Console.WriteLine("write_3e_ee|" & write_eeprom_code & "|" & split_count_3e.ToString("X4") & sb_3e.ToString)

                            Bririro_receive_command(Encoding.Default.GetBytes("eeprom write " & DateTime.UtcNow & Environment.NewLine))

                            sck_bririro.Send(send_string3e, 0, send_string3e.Length, SocketFlags.None)
                        Else
                            ' With no lines left over, block 3 is still sent, holding only
                            ' "end1e", so three write commands always go out on this path.
                            Thread.Sleep(1000)

                            split_string_3e = "end1e"

                            Dim b3 As Byte()
                            b3 = System.Text.Encoding.ASCII.GetBytes(split_string_3e)

                            sb_3e = Nothing
                            sb_3e = New StringBuilder()

                            For k As Integer = 0 To b3.Length - 1
                                sb_3e.Append(b3(k).ToString("x2"))
                            Next

                            split_count_3e = sb_3e.ToString.Length \ 2

                            Dim send_string3e As Byte()
                            send_string3e = Encoding.Default.GetBytes("write_3e_ee|" & write_eeprom_code & "|" & split_count_3e.ToString("X4") & sb_3e.ToString)

                            Console.WriteLine("no 3e " & split_string_3e)

                            Bririro_receive_command(Encoding.Default.GetBytes("eeprom write " & DateTime.UtcNow & Environment.NewLine))

                            sck_bririro.Send(send_string3e, 0, send_string3e.Length, SocketFlags.None)
                        End If

                        k3 = True

                    End If
                End If

            Catch ex As Exception
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Uploading cal file stopped: " & ex.Message & Environment.NewLine)
                MessageBox.Show("Error! - cal file upload stopped: " & ex.Message)
            End Try

        ElseIf result = DialogResult.Cancel Then
            Console.WriteLine("exit")
        End If
    End Sub

    ''' <summary>
    ''' Sends "io2_off|" for the output named by the sender.
    ''' </summary>
    Private Sub Switchoff_jb_io(sender As Object, e As EventArgs)
        function_code = 302
        Dim send_string As Byte() = Encoding.Default.GetBytes("io2_off|" + sender.name)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Overload used from code. It sets function_code after sending and waits 50 ms before
    ''' returning.
    ''' </summary>
    Private Sub Switchoff_jb_io(active_ec As String)
        Dim send_string As Byte() = Encoding.Default.GetBytes("io2_off|" & active_ec)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
        function_code = 302
        System.Threading.Thread.Sleep(50)
    End Sub
    Private Sub Switchon_jb_io(sender As Object, e As EventArgs)
        function_code = 301
        Dim send_string As Byte() = Encoding.Default.GetBytes("io2_on|" + sender.name)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
    End Sub
    Private Sub ChangeSheaveSettings(ByVal sender As Object, ByVal e As EventArgs)
        SheaveSettings.Show()
    End Sub
    Private Sub ShowWirelineActions(ByVal sender As Object, ByVal e As EventArgs)
        Wireline.Show()
    End Sub
    ''' <summary>
    ''' Overload used from code. Like the off overload, it sets function_code after sending and
    ''' waits 50 ms.
    ''' </summary>
    Private Sub Switchon_jb_io(active_ec As String)
        Dim send_string As Byte() = Encoding.Default.GetBytes("io2_on|" & active_ec)
        sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)
        function_code = 301
        System.Threading.Thread.Sleep(50)
    End Sub

    ''' <summary>
    ''' Builds the header for a cone validation log and opens a Validate form. The three channels
    ''' pair the zero text boxes with gain_ch indexes 0–2, and header fields here are separated by
    ''' "|". If the cone data is incomplete, dumping is switched off and nothing is started.
    ''' </summary>
    Private Sub Validate_form_show(sender As Object, e As EventArgs)

        extra_zero = 0
        Me.cal_psensor = False
        validate_lc_id = sender.Name
        Me.all_rec_raw.Clear()
        Try


            all_rec_raw.Add("E|Calibrated cone id|" & active_cone_type & Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch1 zero value|" + qc_zero.Text + Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch1 gain raw2kn|" + gain_ch.Item(0).ToString + Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch2 zero value|" + fs_zero.Text + Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch2 gain raw2kn|" + gain_ch.Item(1).ToString + Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch3 zero value|" + u_zero.Text + Environment.NewLine)
            all_rec_raw.Add("E|Calibrated cone ch3 gain raw2kn|" + gain_ch.Item(2).ToString & Environment.NewLine)
        Catch ex As Exception
            keepdumping = False
            MessageBox.Show("Error! - cone info missing")
            Exit Sub
        End Try

        Dim d As DateTime
        d = DateTime.Now
        Dim filelocation As String
        filelocation = Me.TxtBxRawDataLocation.Text
        LogFilePrefix_par = filelocation & "\Validation\BRIRIRO-700_log" & d.ToString("yyyy_MM_dd HH_mm_ss")

        Me.dump_file_thread = New Thread(AddressOf Me.Dump_file)
        If Me.dump_file_thread.ThreadState = ThreadState.Unstarted And Me.keepdumping = False Then
            Me.keepdumping = True
            Me.dump_file_thread.Start()
        Else
            Me.keepdumping = True
        End If

        ' The dump thread has already been started by this point. A load-cell failure only logs
        ' "not supported" and returns, without showing the form.
        Try
            Dim i As Integer
            For i = 0 To 4
                If lc_zero_list.Item(i) <> 0 Then
                    all_rec_raw.Add("E|Loadcell zero|" & lc_zero_list.Item(i).ToString + Environment.NewLine)
                    Exit For
                End If
            Next

            For i = 0 To 4
                If lc_gain.Item(i) <> 0 Then
                    all_rec_raw.Add("E|Loadcell raw2kn gain|" & lc_gain.Item(i).ToString + Environment.NewLine)
                    Exit For
                End If
            Next
        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "This loadcell is not supported" & Environment.NewLine)
            Console.WriteLine("Validate_form_show error:")
            Console.WriteLine(ex.Message)
            Exit Sub

        End Try
        ' Column header written before the data rows: load cell raw, three cone channels and two
        ' inclination angles.
        all_rec_raw.Add("E|LC raw|qc_raw|fs_raw|u2_raw|ix_deg|iy_deg" & Environment.NewLine)
        If sender.tag.contains("pressure") Then
            is_force_lc = False
        Else
            is_force_lc = True
        End If
        Dim hm As New Validate
        validated_cone = active_cone_type

        ' The Validate form gets the same prefix as the dump file.
        log_link = LogFilePrefix_par
        hm.Show()
    End Sub
    ''' <summary>
    ''' Opens a new, non-modal CalP window on every click.
    ''' </summary>
    Private Sub Psensor_cal(sender As Object, e As EventArgs)
        Dim p_cal As CalP
        p_cal = New CalP
        p_cal.Show()
    End Sub
    ''' <summary>
    ''' Reads the sender's Checked property late-bound. A checked box silences the unlatched buzzer.
    ''' </summary>
    Private Sub Silent_buzzer(sender As Object, e As EventArgs)
        If sender.checked Then
            buzzer_silent = True
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Unlatched buzzer is deativated !!!" & Environment.NewLine)

        Else
            buzzer_silent = False
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Unlatched buzzer is ativated" & Environment.NewLine)
        End If

    End Sub
    ''' <summary>
    ''' Asks for confirmation and stops acquisition before sending "reset_depth|" for the sender's
    ''' name. It then blocks the form for 2 s.
    ''' </summary>
    Private Sub Resets_stoke(sender As Object, e As EventArgs)
        Dim AnswerBut As DialogResult
        AnswerBut = MessageBox.Show("Are you sure you want to reset the Orca stroke?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

        If AnswerBut = DialogResult.Yes Then
            Me.Stopbutton()
            Me.function_code = 705
            Dim send_string As Byte() = Encoding.Default.GetBytes("reset_depth|" + sender.name)
            sck_bririro.Send(send_string, 0, send_string.Length, SocketFlags.None)

            Thread.Sleep(2000)


        End If
    End Sub

End Class
