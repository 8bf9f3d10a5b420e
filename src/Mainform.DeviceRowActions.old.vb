' Holds the main form's device-row actions. Most of them build a pipe-separated text command, set
' function_code for the pending request, and send it on sck_bririro. The sheave zero actions parse
' hex fields from pidList_String into stored zero values. The wireless actions reset the discovery
' flags and counters, then start RefreshTimer_gateway. The validation and calibration actions fill
' all_rec_raw, start the shared Dump_file thread through keepdumping, and open a Validate form.
' Write_cal turns a calibration file into three hex-encoded EEPROM blocks and sends them in the
' order 1e, 2e, 3e, with fixed sleeps between them that block the calling thread.
Imports System.Threading
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports SpreadsheetLight
Imports System.Management

Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Asks for confirmation first, so a No answer leaves SheaveLoadZeroValue unchanged. It then
    ''' looks for a sheave device among the first NumberOfDevicesFound entries of cb_all_new and
    ''' pidList_String, which are expected to line up by index.
    ''' </summary>
    Friend Sub ZeroSheaveLoad()
        Dim dialogResult As DialogResult = MessageBox.Show("Are you sure you want to zero the sheave pull", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If dialogResult = Windows.Forms.DialogResult.Yes Then
            Try
                For index = 0 To NumberOfDevicesFound - 1
                    If cb_all_new(index).Name.ToLower().Contains("sheave") Then
                        ' Takes the eight hex digits at offset 24 of this node's record and
                        ' subtracts the fixed offset 625119. For example, "000A0000" is 655360,
                        ' which gives a zero value of 30241. The record must hold at least 32
                        ' characters, or Substring throws and the Catch tells the user the zero
                        ' was not set. If more than one checkbox name contains "sheave", the last one
                        ' in the list sets the value.
                        SheaveLoadZeroValue = (Convert.ToInt32(pidList_String(index).Substring(24, 8), 16)) - 625119
                        WriteLog("Sheave load zero: " + SheaveLoadZeroValue.ToString() + Space(10) + DateTime.Now.ToString("H:mm") + vbCrLf)
                    End If
                Next
            Catch ex As Exception
                ' Reports the failure on the console and in a dialog. SheaveLoadZeroValue keeps
                ' whatever it held before the failing step.
                Console.WriteLine("ZeroSheaveLoad error")
                Console.WriteLine(ex.Message)
                MessageBox.Show("Error! - sheave load zero not set: " + ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Same scan as ZeroSheaveLoad, but it reads the pulse count instead of the load.
    ''' Convert.ToInt32 with base 16 treats values from 80000000 up as negative, so "FFFFFFFF" reads
    ''' as -1.
    ''' </summary>
    Friend Sub ZeroSheaveDistance()
        Dim dialogResult As DialogResult = MessageBox.Show("Are you sure you want to zero the sheave distance?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If dialogResult = Windows.Forms.DialogResult.Yes Then
            Try
                For index = 0 To NumberOfDevicesFound - 1
                    If cb_all_new(index).Name.ToLower().Contains("sheave") Then
                        ' Reads the eight hex digits at offset 16, just before the load field that
                        ' ZeroSheaveLoad reads at offset 24, and multiplies them by inverted. For
                        ' example, "000003E8" is 1000, and it becomes -1000 if inverted is -1. A
                        ' record shorter than 24 characters throws and ends up in the Catch.
                        SheaveDistanceZeroValue = inverted * (Convert.ToInt32(pidList_String(index).Substring(16, 8), 16))
                        WriteLog("Sheave zero distance pulse count: " + SheaveDistanceZeroValue.ToString() + Space(10) + DateTime.Now.ToString("H:mm") + vbCrLf)
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine("ZeroSheaveDistance error")
                Console.WriteLine(ex.Message)
                MessageBox.Show("Error! - sheave distance zero not set: " + ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Event-handler overload. It addresses the gateway named by the clicked control's name, which
    ''' is resolved by late binding, so sender must expose a name member.
    ''' </summary>
    Friend Sub GetLatestWirelessDevice(sender As Object, e As EventArgs)
        ' The refresh timer stays stopped for the 200 ms pause, the send and the 150 ms pause, so
        ' no tick happens while this request goes out. Both sleeps block the calling thread.
        RefreshTimer_send_new.Stop()
        Threading.Thread.Sleep(200)
        function_code = 2003
        ' The node field is total_found_node minus one, written as at least two uppercase hex
        ' digits. For example, 12 found nodes gives "gnd|<name>|0B".
        Dim to_send_string As String = "gnd|" + sender.name + "|" + (total_found_node - 1).ToString("X2")
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
        Threading.Thread.Sleep(150)
        RefreshTimer_send_new.Start()
    End Sub
    ''' <summary>
    ''' Same request as the overload above, but it targets active_gateway instead of a control name.
    ''' Other code can call it without an event.
    ''' </summary>
    Friend Sub GetLatestWirelessDevice()
        RefreshTimer_send_new.Stop()
        Threading.Thread.Sleep(200)
        function_code = 2003
        Dim to_send_string As String = "gnd|" + active_gateway + "|" + (total_found_node - 1).ToString("X2")
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
        Threading.Thread.Sleep(150)
        RefreshTimer_send_new.Start()
    End Sub

    ''' <summary>
    ''' Writes to the status log, marks the request as 2002 and clears gateway_is_stopped before
    ''' sending "stop_section|&lt;name&gt;". No reply is awaited here.
    ''' </summary>
    Private Sub Stop_wireless_section(sender As Object, e As EventArgs)
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Stopping wireless communication" + vbCrLf)
        function_code = 2002
        gateway_is_stopped = False
        Dim to_send_string As String = "stop_section|" + sender.name
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Sends "start_section|&lt;name&gt;" for the clicked control and tags the request as 2001. It
    ''' changes no gateway flags.
    ''' </summary>
    Private Sub Start_wireless_section(sender As Object, e As EventArgs)
        function_code = 2001
        Dim to_send_string As String = "start_section|" + sender.name
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' Puts every discovery flag and counter back to its starting value before restarting
    ''' RefreshTimer_gateway. Because total_found_node goes back to 0, later GetLatestWirelessDevice
    ''' calls count nodes again from the start.
    ''' </summary>
    Private Sub Inti_wireless()
        function_code = 2002
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Initializing wireless communication, searching for tweeter......" + vbCrLf)
        gateway_is_stopped = False
        gateway_is_started = False
        tweeter_is_found = False
        ready_for_next_node = False
        total_found_node = 0
        gateway_attemp = 0
        node_check = 1
        RefreshTimer_gateway.Start()
    End Sub

    ''' <summary>
    ''' When a run is active (stop_active is False), it stops the run through Stopbutton and waits 2
    ''' seconds on the calling thread before discovery starts again.
    ''' </summary>
    Private Sub Update_wireless_node_nr(sender As Object, e As EventArgs)
        If stop_active = False Then
            Stopbutton()
            System.Threading.Thread.Sleep(2000)
        End If
        Inti_wireless()
    End Sub
    ''' <summary>
    ''' Sends the flash_empty command for active_cone right away, without asking for confirmation.
    ''' </summary>
    Private Sub BtnEraseEEPROM_Click(sender As Object, e As EventArgs) Handles BtnEraseEEPROM.Click
        function_code = 1012
        Dim to_send_string As String = "flash_empty|" + active_cone
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
    End Sub

    ''' <summary>
    ''' sender.Name must hold two fields separated by "|": the loadcell id first, then the geobus
    ''' id. A name with no "|" throws when the second field is read below.
    ''' </summary>
    Private Sub Calibratie_pp(sender As Object, e As EventArgs)

        ' Setting cal_psensor True separates this calibration run from Validate_form_show, which
        ' sets it False.
        cal_psensor = True
        validate_lc_id = sender.Name.Split("|")(0)
        Dim LogFilePrefix As Date = Date.Now
        Dim raw_loc As String = TxtBxRawDataLocation.Text
        ' A new thread object is created on every call, but it is started only when no dump is
        ' running (keepdumping False). Otherwise keepdumping is just set True again and the new
        ' thread is never started.
        dump_file_thread = New Threading.Thread(AddressOf Me.Dump_file)
        If dump_file_thread.ThreadState = Threading.ThreadState.Unstarted And Me.keepdumping = False Then
            keepdumping = True
            dump_file_thread.Start()
        Else
            keepdumping = True
        End If

        ' The file prefix joins the raw-data folder, a fixed "_cal" name and the timestamp.
        ' Validate_form_show builds the same prefix with "_log" in its place.
        LogFilePrefix_par = raw_loc + "\Validation\BRIRIRO-700_cal" + LogFilePrefix.ToString("yyyy_MM_dd HH_mm_ss")
        all_rec_raw.Clear()
        ' The records here use "\" to separate label from value, while Validate_form_show uses "|"
        ' for the same kind of line.
        all_rec_raw.Add("Calibrated cone id" + "\" + active_cone_type + vbCrLf)
        all_rec_raw.Add("P loadcell geobus id" + "\" + sender.Name.Split("|")(1) + vbCrLf)
        ' Logs only the first non-zero zero among indexes 0–4. A shorter list is only checked as
        ' far as it goes.
        For index = 0 To Math.Min(4, lc_zero_list.Count - 1)
            If Not lc_zero_list(index) = 0 Then
                all_rec_raw.Add("Loadcell zero" + "\" + lc_zero_list(index).ToString + vbCrLf)
                Exit For
            End If
        Next
        ' Gain follows the same rule as the zero above: only the first non-zero entry among
        ' indexes 0–4 is logged.
        For index = 0 To Math.Min(4, lc_gain.Count - 1)
            If Not lc_gain(index) = 0 Then
                all_rec_raw.Add("Loadcell raw2kn gain" + "\" + lc_gain(index).ToString + vbCrLf)
                Exit For
            End If
        Next
        all_rec_raw.Add(vbCrLf)

        ' The check is case-sensitive. Any tag without "pressure" is treated as a force loadcell,
        ' and a tag of Nothing throws here.
        If sender.tag.contains("pressure") Then
            is_force_lc = False
        Else
            is_force_lc = True
        End If

        Dim cardial_validation As New Validate
        validated_cone = active_cone_type
        ' log_link points to a fixed "test" path on the desktop, not to LogFilePrefix_par as in
        ' Validate_form_show.
        log_link = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data\Validation" + "\test"
        cardial_validation.Show()


    End Sub

    Private Sub Write_cal(sender As Object, e As EventArgs)
        Console.WriteLine("Write cal")
        ' The target serial number comes from the clicked control's Tag. It goes into every write
        ' command below.
        Dim target_sn As String = sender.tag
        Dim verify_name_from_cal_file As String = ""
        Dim data_convert_b As New StringBuilder
        Dim data_convert_2e As New StringBuilder
        Dim data_convert As New StringBuilder
        ' Every first block starts with this header and its "_" separator. The 2e and 3e blocks
        ' carry no header.
        Dim header As String = "0|n/a|n/a" + "_"
        Dim resultOpen As DialogResult = OpenFileDialog1.ShowDialog()
        If resultOpen = Windows.Forms.DialogResult.OK Then
            ' k1, k2 and k3 mark upload progress. The two later flags are cleared here and set
            ' again as each block is sent.
            k1 = True
            k2 = False
            k3 = False
            Dim filename As String = OpenFileDialog1.FileName
            ' Any exception ends the upload and the user is told. Blocks already sent stay sent.
            Try
                function_code = 700
                Dim lines As String() = IO.File.ReadAllLines(filename)
                For index = 1 To lines.Length - 1
                    If lines(index).Contains("Name") Then
                        verify_name_from_cal_file = lines(index).Split("=")(1)
                        Exit For
                    End If
                    If index = lines.Length - 1 Then
                        verify_name_from_cal_file = "unknown"
                    End If
                Next

                Dim confirmResult As DialogResult = MessageBox.Show("Are you sure to write cal file with " & "type of " + verify_name_from_cal_file + " to print " + target_sn, "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                If confirmResult = Windows.Forms.DialogResult.Yes Then
                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Uploading cal file to digital print.." + vbCrLf)
                    ' Files of up to 71 lines go as one block that ends with "_endcal_". Longer
                    ' files are split across three sends.
                    If lines.Length <= 71 Then
                        Dim adjusted_cal_file_1e As String = "[Device]"
                        For index = 1 To lines.Length - 1
                            If lines(index).Contains("SerialNumber=") Then
                                ' The serial number field is shown in the Cal_number dialog for
                                ' possible replacement. If overwritten_sn is non-empty after the
                                ' dialog, its value replaces the line's value.
                                Cal_number.PasswordTextBox.Text = lines(index).Split("=")(1)
                                Cal_number.ShowDialog()
                                If Not overwritten_sn = "" Then
                                    adjusted_cal_file_1e += "_" + "SerialNumber=" + overwritten_sn
                                    TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "New serial number is: " + overwritten_sn + vbCrLf)
                                Else
                                    adjusted_cal_file_1e += "_" + lines(index)
                                End If
                            Else
                                adjusted_cal_file_1e += "_" + lines(index)
                            End If
                        Next
                        adjusted_cal_file_1e += "_endcal_"
                        ' Encoding.ASCII turns any character outside ASCII into "?" before the hex
                        ' step.
                        Dim raw_data_bytes As Byte() = Encoding.ASCII.GetBytes(header + adjusted_cal_file_1e)
                        For index = 0 To raw_data_bytes.Length - 1
                            ' ToString("x2") pads to two digits, so every byte, including ones
                            ' below 0x10 such as a tab, gives exactly two hex digits. The length
                            ' below depends on that.
                            data_convert_b.Append(raw_data_bytes(index).ToString("x2"))
                        Next
                        ' The byte count is half the hex length, written as four uppercase hex
                        ' digits. For example, 300 bytes gives "012C". Lengths above 65535 would
                        ' need more than four digits.
                        Dim data_length_1e As Integer = data_convert_b.ToString.Length \ 2
                        Dim data_to_send_cal_1e() As Byte = System.Text.Encoding.Default.GetBytes("write_1e_ee|" + target_sn + "|" + data_length_1e.ToString("X4") + data_convert_b.ToString)
                        ' A locally built "eeprom write" line with the UTC time goes through
                        ' Bririro_receive_command before each block that carries a first or third
                        ' part. The 2e send has no such line.
                        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("eeprom write " & CStr(System.DateTime.UtcNow) & vbCrLf))
                        sck_bririro.Send(data_to_send_cal_1e, 0, data_to_send_cal_1e.Length, SocketFlags.None)
                        System.Threading.Thread.Sleep(1500)
                    Else
                        'write 1e part
                        Dim watermark_line_cal_1e As Int16 = 60
                        Dim adjusted_cal_file_1e As String = "[Device]"
                        For index = 1 To watermark_line_cal_1e
                            adjusted_cal_file_1e += "_" + lines(index)
                            If index = watermark_line_cal_1e Then
                                adjusted_cal_file_1e += "end1e"
                            End If
                        Next
                        Dim raw_data_bytes As Byte() = Encoding.ASCII.GetBytes(header + adjusted_cal_file_1e)
                        For index = 0 To raw_data_bytes.Length - 1
                            data_convert_b.Append(raw_data_bytes(index).ToString("x2"))
                        Next
                        Dim data_length_1e As Integer = data_convert_b.ToString.Length \ 2
                        Console.WriteLine(data_length_1e.ToString)
                        Dim data_to_send_cal_1e() As Byte = System.Text.Encoding.Default.GetBytes("write_1e_ee|" + target_sn + "|" + data_length_1e.ToString("X4") + data_convert_b.ToString)
                        Console.WriteLine("write_1e_ee|" + target_sn + "|" + data_length_1e.ToString("X4") + data_convert_b.ToString)
                        k1 = True
                        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("eeprom write " & CStr(System.DateTime.UtcNow) & vbCrLf))
                        sck_bririro.Send(data_to_send_cal_1e, 0, data_to_send_cal_1e.Length, SocketFlags.None)
                        System.Threading.Thread.Sleep(1000)

                        'write 2e part 
                        Dim watermark_line_cal_2e As String = lines(watermark_line_cal_1e + 1)
                        If lines.Length > 157 Then
                            For index1 = watermark_line_cal_1e + 2 To 155
                                watermark_line_cal_2e += "_" + lines(index1)
                            Next
                        Else
                            For index1 = watermark_line_cal_1e + 2 To lines.Length - 1
                                watermark_line_cal_2e += "_" + lines(index1)
                            Next
                        End If
                        If lines.Length > 157 Then
                            watermark_line_cal_2e += "end1e"
                        Else
                            watermark_line_cal_2e += "_endcal_"
                        End If

                        ' Encoded and counted the same way as the first block, but with its own
                        ' builder, so the hex from the 1e block is not carried over.
                        Dim adjusted_to_send_cal_2e As Byte() = Encoding.ASCII.GetBytes(watermark_line_cal_2e)
                        For index = 0 To adjusted_to_send_cal_2e.Length - 1
                            data_convert_2e.Append(adjusted_to_send_cal_2e(index).ToString("x2"))
                        Next
                        Dim data_length_2e As Integer = data_convert_2e.ToString.Length \ 2
                        Dim data_to_send_cal_2e() As Byte = System.Text.Encoding.Default.GetBytes("write_2e_ee|" + target_sn + "|" + data_length_2e.ToString("X4") + data_convert_2e.ToString)
                        Console.WriteLine(watermark_line_cal_2e)
                        Console.WriteLine("write_2e_ee|" + target_sn + "|" + data_length_2e.ToString("X4") + data_convert_2e.ToString)
                        k2 = True
                        sck_bririro.Send(data_to_send_cal_2e, 0, data_to_send_cal_2e.Length, SocketFlags.None)
                        System.Threading.Thread.Sleep(3000)

                        'write 3e part
                        If lines.Length > 157 Then
                            System.Threading.Thread.Sleep(1000)
                            Dim watermark_line_cal_3e As String = lines(156)
                            For index1 = 157 To lines.Length - 1
                                watermark_line_cal_3e += "_" + lines(index1)
                            Next
                            watermark_line_cal_3e += "end1e"

                            Dim adjusted_to_send_cal_3e As Byte() = Encoding.ASCII.GetBytes(watermark_line_cal_3e)
                            For index = 0 To adjusted_to_send_cal_3e.Length - 1
                                data_convert.Append(adjusted_to_send_cal_3e(index).ToString("x2"))
                            Next

                            Dim data_length_3e As Integer = data_convert.ToString.Length \ 2
                            Dim data_to_send_3e() As Byte = System.Text.Encoding.Default.GetBytes("write_3e_ee|" + target_sn + "|" + data_length_3e.ToString("X4") + data_convert.ToString)
                            Console.WriteLine("yes 3e " + watermark_line_cal_3e)
                            Console.WriteLine("write_3e_ee|" + target_sn + "|" + data_length_3e.ToString("X4") + data_convert.ToString)
                            Bririro_receive_command(System.Text.Encoding.Default.GetBytes("eeprom write " & CStr(System.DateTime.UtcNow) & vbCrLf))
                            sck_bririro.Send(data_to_send_3e, 0, data_to_send_3e.Length, SocketFlags.None)
                        Else
                            System.Threading.Thread.Sleep(1000)
                            Dim watermark_line_cal_3e As String = "end1e"
                            Dim adjusted_to_send_cal_3e As Byte() = Encoding.ASCII.GetBytes(watermark_line_cal_3e)

                            For index = 0 To adjusted_to_send_cal_3e.Length - 1
                                data_convert.Append(adjusted_to_send_cal_3e(index).ToString("x2"))
                            Next

                            Dim data_length_3e As Integer = data_convert.ToString.Length \ 2
                            Dim data_to_send_3e() As Byte = System.Text.Encoding.Default.GetBytes("write_3e_ee|" + target_sn + "|" + data_length_3e.ToString("X4") + data_convert.ToString)
                            Console.WriteLine("no 3e " + watermark_line_cal_3e)
                            Bririro_receive_command(System.Text.Encoding.Default.GetBytes("eeprom write " & CStr(System.DateTime.UtcNow) & vbCrLf))
                            sck_bririro.Send(data_to_send_3e, 0, data_to_send_3e.Length, SocketFlags.None)
                        End If

                        ' k3 is set after the third send is handed to the socket. It does not wait
                        ' for the device.
                        k3 = True

                    End If
                Else
                End If
            Catch ex As Exception
                ' The blocks sent before the exception are not rolled back. The message tells the
                ' user the device may hold a partial calibration.
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cal file upload failed: " + ex.Message + vbCrLf)
                MessageBox.Show("Error! - cal file upload failed, the device may hold a partial calibration: " + ex.Message)
            End Try

        ElseIf resultOpen = Windows.Forms.DialogResult.Cancel Then
            Console.WriteLine("exit")

        End If
    End Sub

    ''' <summary>
    ''' Switches output io2 off on the junction box named by the clicked control and tags the
    ''' request as 302.
    ''' </summary>
    Private Sub Switchoff_jb_io(sender As Object, e As EventArgs)
        function_code = 302
        Dim to_send_string As String = "io2_off|" + sender.name
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' String overload for callers without a control. It sets function_code after the send, not
    ''' before it, and then pauses 50 ms.
    ''' </summary>
    Private Sub Switchoff_jb_io(active_ec As String)
        Dim to_send_string As String = "io2_off|" + active_ec
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
        function_code = 302
        Threading.Thread.Sleep(50)
    End Sub

    ''' <summary>
    ''' Mirror of Switchoff_jb_io with the io2_on command and code 301.
    ''' </summary>
    Private Sub Switchon_jb_io(sender As Object, e As EventArgs)
        function_code = 301
        Dim to_send_string As String = "io2_on|" + sender.name
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
    End Sub

    Private Sub ChangeSheaveSettings(sender As Object, e As EventArgs)
        SheaveSettings.Show()
    End Sub
    Private Sub ShowWirelineActions(sender As Object, e As EventArgs)
        Wireline.Show()
    End Sub

    ''' <summary>
    ''' String overload of Switchon_jb_io. Like its off counterpart, it sets the code after sending
    ''' and waits 50 ms.
    ''' </summary>
    Private Sub Switchon_jb_io(active_ec As String)
        Dim to_send_string As String = "io2_on|" + active_ec
        Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
        sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
        function_code = 301
        Threading.Thread.Sleep(50)
    End Sub
    Private Sub Validate_form_show(sender As Object, e As EventArgs)
        'Validation form show
        extra_zero = 0
        cal_psensor = False
        ' Unlike Calibratie_pp, the whole control name is used as the loadcell id, with no "|"
        ' split.
        validate_lc_id = sender.Name
        all_rec_raw.Clear()

        ' gain_ch must hold at least three entries. If any read here throws, keepdumping is
        ' cleared and the method exits before any dump thread is touched.
        Try
            all_rec_raw.Add("Calibrated cone id" + "|" + active_cone_type + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch1 zero value" + "|" + qc_zero.Text + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch1 gain raw2kn" + "|" + gain_ch(0).ToString + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch2 zero value" + "|" + fs_zero.Text + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch2 gain raw2kn" + "|" + gain_ch(1).ToString + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch3 zero value" + "|" + u_zero.Text + vbCrLf)
            all_rec_raw.Add("Calibrated cone ch3 gain raw2kn" + "|" + gain_ch(2).ToString + vbCrLf)
        Catch ex As Exception
            keepdumping = False
            MessageBox.Show("Error! - cone info missing")
            Exit Sub
        End Try

        Dim LogFilePrefix As Date = Date.Now
        Dim raw_loc As String = TxtBxRawDataLocation.Text

        dump_file_thread = New Threading.Thread(AddressOf Me.Dump_file)
        If dump_file_thread.ThreadState = Threading.ThreadState.Unstarted And Me.keepdumping = False Then
            keepdumping = True
            dump_file_thread.Start()
        Else
            keepdumping = True
        End If
        LogFilePrefix_par = raw_loc + "\Validation\BRIRIRO-700_log" + LogFilePrefix.ToString("yyyy_MM_dd HH_mm_ss")
        ' These loops read indexes 0–4 directly. A list shorter than five that has no non-zero
        ' value before its end throws. The exit then comes after the dump thread setup above, so
        ' keepdumping stays True and all_rec_raw keeps the rows added so far.
        Try
            For index = 0 To 4
                If Not lc_zero_list(index) = 0 Then
                    all_rec_raw.Add("Loadcell zero" + "|" + lc_zero_list(index).ToString + vbCrLf)
                    Exit For
                End If
            Next
            For index = 0 To 4
                If Not lc_gain(index) = 0 Then
                    all_rec_raw.Add("Loadcell raw2kn gain" + "|" + lc_gain(index).ToString + vbCrLf)
                    Exit For
                End If
            Next
        Catch ex As Exception
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "This loadcell is not supported" + vbCrLf)
            Console.WriteLine("Validate_form_show error:")
            Console.WriteLine(ex.Message)
            Exit Sub
        End Try

        ' Column header for the raw rows that follow. The six fields are separated by "|",
        ' matching the label rows above.
        all_rec_raw.Add("LC raw|qc_raw|fs_raw|u2_raw|ix_deg|iy_deg" + vbCrLf)

        If sender.tag.contains("pressure") Then
            is_force_lc = False
        Else
            is_force_lc = True
        End If
        Dim cardial_validation As New Validate
        validated_cone = active_cone_type
        ' Here log_link is the same timestamped prefix that the dump uses, so the Validate form
        ' and the dump point to one location.
        log_link = LogFilePrefix_par
        cardial_validation.Show()
    End Sub



    ''' <summary>
    ''' Each click opens a separate, non-modal CalP instance.
    ''' </summary>
    Private Sub Psensor_cal(sender As Object, e As EventArgs)
        Dim psensor_cal_form As New CalP
        psensor_cal_form.Show()
    End Sub

    Private Sub Silent_buzzer(sender As Object, e As EventArgs)

        ' checked is read by late binding, so sender must be a control that has a Checked
        ' property, such as a check box or a checkable menu item.
        If sender.checked Then
            buzzer_silent = True
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Unlatched buzzer is deativated !!!" + vbCrLf)
        Else
            buzzer_silent = False
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Unlatched buzzer is ativated" + vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' On Yes, it stops the run first, then sends reset_depth for the clicked device as request
    ''' 705. It then blocks the calling thread for 2 seconds.
    ''' </summary>
    Private Sub Resets_stoke(sender As Object, e As EventArgs)
        Dim dialogResult As DialogResult = MessageBox.Show("Are you sure you want to reset the Orca stroke?", "Recent Changes", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If dialogResult = Windows.Forms.DialogResult.Yes Then
            Stopbutton()
            function_code = 705
            Dim to_send_string As String = "reset_depth|" + sender.name
            Dim data() As Byte = Encoding.Default.GetBytes(to_send_string)
            sck_bririro.Send(data, 0, data.Length, SocketFlags.None)
            System.Threading.Thread.Sleep(2000)
        End If
    End Sub


End Class
