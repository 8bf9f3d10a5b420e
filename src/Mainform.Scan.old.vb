' Handles the scan, stop, pause and resume cycle of a socket-connected device session on the main
' form. It also handles serial-port and folder settings, which are saved under the current user's
' registry key RegSubKey. A scan clears every per-scan list, control table and per-device array,
' stops both refresh timers and runs Stopbutton. It then pings IP and, if the socket is connected,
' starts the receive thread and hands off to Disc through Networkscan; otherwise Startup_del runs.
' While running, RefreshTimer_send_new sends a pipe-delimited status line over the socket, and the
' shared flags stop_active, stop_button_count, keeplistening, lost_connection and ss_started
' decide which path each handler takes. Small helpers convert hex text to bytes and back, and turn
' latitude or longitude text with a hemisphere letter into signed decimal degrees.
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Threading
Imports System.Net.Sockets
Imports System.Text
Imports System.Management
Imports System.IO.Ports
Imports Microsoft.VisualBasic.FileIO
Imports System.Xml.XPath
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.DateAndTime
Imports SpreadsheetLight
Imports System.Security.Permissions
Imports GmProtocol
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets all state left by a previous scan before connecting again. The order matters: the
    ''' stop counter is zeroed before Stopbutton is called, and the controls Stopbutton re-enables
    ''' are disabled only after it returns.
    ''' </summary>
    Private Sub BtnScan_Click(sender As Object, e As EventArgs) Handles BtnScan.Click
        DataSizeList.Clear()
        GetDataList.Clear()
        EraseFlashList.Clear()
        MemoTestsObjectList.Clear()
        MemoDataTable.Controls.Clear()
        ' Stopbutton, called further down, sets the border back to Sizable.
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        MessageReceivedCount = 0
        CPTAlarmable = False
        WirelessMode = False
        PlateLoadCone = False
        ' Each dynamic table is emptied, stripped of its row and column styles and hidden before
        ' the list itself is cleared, so no stale table stays visible on the form.
        For i As Integer = 0 To tbl_list.Count - 1 Step 1
            tbl_list(i).Controls.Clear()
            tbl_list(i).ColumnStyles.Clear()
            tbl_list(i).RowStyles.Clear()
            tbl_list(i).Visible = False
        Next
        tbl_list.Clear()
        For i As Integer = 0 To cb_all_new.Count - 1 Step 1
            cb_all_new.Clear()
        Next
        index_gateway = 0
        prog_list.Clear()
        active_bms_bar = 1
        batter_perc_l.Clear()
        bms_dic.Clear()
        bms2_dic.Clear()
        data_1_list.Clear()
        data_2_list.Clear()
        data_3_list.Clear()
        data_4_list.Clear()
        data_5_list.Clear()
        data_6_list.Clear()
        data_7_list.Clear()
        data_8_list.Clear()
        data_9_list.Clear()
        data_10_list.Clear()
        data_11_list.Clear()
        data_12_list.Clear()
        data_13_list.Clear()
        data_14_list.Clear()
        data_15_list.Clear()
        data_16_list.Clear()
        ld_list.Clear()
        ' Any exception from enabling these two buttons is swallowed so the rest of the reset
        ' still runs.
        Try
            BMS2StandbyBtn.Enabled = True
            BMS2UPSModeBtn.Enabled = True
        Catch ex As Exception

        End Try
        ' data_all_list and display_all_list hold lists of containers; only their child controls
        ' are removed, and the containers stay in the lists.
        For i As Integer = 0 To data_all_list.Count - 1 Step 1
            For j As Integer = 0 To data_all_list(i).Count - 1 Step 1
                data_all_list(i)(j).Controls.Clear()
            Next
        Next
        For i As Integer = 0 To display_all_list.Count - 1 Step 1
            For j As Integer = 0 To display_all_list(i).Count - 1 Step 1
                display_all_list(i)(j).Controls.Clear()
            Next
        Next
        active_pl = 1
        latch_1 = False
        latch_2 = False
        bms_dic = New Dictionary(Of Integer, Integer)
        bms2_dic = New Dictionary(Of Integer, Integer)
        extra_zero = 0
        gain_ch.Clear()
        area_ch.Clear()
        lc_zero_list.Clear()
        lc_gain.Clear()
        zero_list_1.Clear()
        zero_list_2.Clear()
        zero_list_3.Clear()
        zero_list_4.Clear()
        zero_list_5.Clear()
        zero_list_6.Clear()
        zero_list_7.Clear()
        zero_list_8.Clear()
        zero_list_9.Clear()
        zero_list_10.Clear()
        zero_list_11.Clear()
        zero_list_12.Clear()
        zero_list_13.Clear()
        zero_list_14.Clear()
        zero_list_15.Clear()
        zero_list_16.Clear()
        new_print.Clear()
        is_ang_dig.Clear()
        with_p_list.Clear()
        active_stop = True
        ' Zeroing the counter lets the Stopbutton call below pass its stop_button_count < 1 guard
        ' and run the full stop instead of the repeated-click branch.
        stop_button_count = 0
        BtnStart.Enabled = False
        scanning = True
        looking_for_loacell = False
        cal_only = False
        BtnScan.Enabled = False
        error_led = False
        active_cone_no_show = False
        active_jb_no_show = False
        active_sheave_no_show = False
        active_latch_no_show = False
        active_bms_no_show = False
        active_bms2_no_show = False
        ' These pauses and the one further down block the UI thread for 900 ms in total while the
        ' timers are stopped.
        System.Threading.Thread.Sleep(500)
        RefreshTimer_update_new.Stop()
        System.Threading.Thread.Sleep(100)
        RefreshTimer_send_new.Stop()
        System.Threading.Thread.Sleep(100)
        ' Every slot from 0 to MaxNumberOfDevices - 1 is reset: its stopwatch is stopped and
        ' zeroed, its flags cleared, its text fields emptied and its firmware id set to unknown.
        For i As Integer = 0 To MaxNumberOfDevices - 1 Step 1
            NoMessageStopwatchList(i).Stop()
            NoMessageStopwatchList(i).Reset()
            Error_PIDList(i) = False
            GSN_LostList(i) = False
            GSN_RdList(i) = False
            pidList(i) = ""
            no_aconeList(i) = False
            temp_ee_cbList(i) = ""
            firmware_pidList(i) = "unknown"
        Next
        active_cone = ""
        active_ec = ""
        active_sheave = ""
        active_latch = ""
        active_BMS = ""
        active_BMS2 = ""
        print_list.Clear()
        pid1_buffer.Clear()
        pid2_buffer.Clear()
        pid3_buffer.Clear()
        pid4_buffer.Clear()
        pid5_buffer.Clear()
        pid6_buffer.Clear()
        pid7_buffer.Clear()
        pid8_buffer.Clear()
        pid9_buffer.Clear()
        pid10_buffer.Clear()
        pid11_buffer.Clear()
        pid12_buffer.Clear()
        pid13_buffer.Clear()
        pid14_buffer.Clear()
        pid15_buffer.Clear()
        pid16_buffer.Clear()
        bms_ctr.Clear()
        cone_dis.Clear()
        only_jb = False
        Stopbutton()
        cpt_stop_p1 = False
        cpt_stop_p2 = False
        TxtBxCPTest.Clear()
        System.Threading.Thread.Sleep(200)
        error_status = False
        ' Stopbutton has just re-enabled these controls, so they are disabled again here for the
        ' duration of the scan.
        COMPortSelect.Enabled = False
        COMPortBaudrate.Enabled = False
        BtnCreateNew.Enabled = False
        BtnChangeRawDataFileStorage.Enabled = False
        BtnChangeCalibrationFileStorage.Enabled = False
        ' An empty TxtBxGMEID leads only to a log entry and Startup_del; no ping or socket call is
        ' made.
        If TxtBxGMEID.Text <> "" Then
            Try
                ' The Boolean result of Ping is not used. The handler below is reached only when
                ' Ping or the socket calls throw, and it clears TxtBxGMEID so that the next scan
                ' takes the empty-id branch.
                My.Computer.Network.Ping(IP)
                If sck_bririro.Connected = True Then
                    ' Stopbutton ran above and, on its full path, leaves keeplistening True, so a
                    ' new receive thread starts here only when that path was skipped.
                    If keeplistening = False Then
                        sck_bririro_receive = New Thread(AddressOf Rec_bririro)
                        sck_bririro_receive.Start()
                        keeplistening = True
                    End If
                    System.Threading.Thread.Sleep(500)
                    ' lost_connection is read after the 500 ms pause; the scan continues only if
                    ' it is still False, otherwise the socket is disposed and Startup_del runs.
                    If lost_connection = False Then
                        Networkscan()
                    Else
                        sck_bririro.Dispose()
                        Startup_del()

                    End If
                Else
                    sck_bririro.Dispose()
                    Startup_del()
                End If
            Catch ex As Exception
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "BRIRIRO-700 is offline" & vbNewLine)
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Try to connect to BRIRIRO-700 (ip:" & IP & ")" + vbNewLine)
                TxtBxGMEID.Text = ""
                Startup_del()
            End Try
        Else
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Try to connect to BRIRIRO-700 (ip:" & IP & ")" + vbNewLine)
            Startup_del()
        End If
    End Sub

    Private Sub Networkscan()
        Disc()
    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs)
        Stop_sampling()
    End Sub

    ''' <summary>
    ''' Returns True when every character is a hexadecimal digit in either case; an empty string
    ''' also returns True.
    ''' </summary>
    Function HexIsValid(Hex As String) As Boolean
        For Each Chr As String In Hex
            If "0123456789ABCDEFabcdef".IndexOf(Chr, 0) = -1 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Removes every &amp;h or &amp;H occurrence and left-pads with 0 to an even length, so
    ''' "&amp;HABC" becomes "0ABC".
    ''' </summary>
    Function FormatHex(Hex As String) As String
        FormatHex = Replace(Hex, "&h", "")
        FormatHex = Replace(FormatHex, "&H", "")
        If Len(FormatHex) Mod 2 = 1 Then FormatHex = "0" & FormatHex
    End Function

    ''' <summary>
    ''' Validates the formatted text, then converts each two-character pair to one byte. For
    ''' example, "&amp;HABC" becomes "0ABC", giving bytes 0x0A and 0xBC. Text with a non-hex
    ''' character, such as a 0x prefix, throws, and empty text gives an empty array.
    ''' </summary>
    Function HexToBytes(Hex As String) As Byte()
        Dim Bytes As New List(Of Byte)
        If Not HexIsValid(FormatHex(Hex)) Then
            Throw New Exception("Invalid hexidecimal number cannot be converted!")
        End If
        For i = 0 To FormatHex(Hex).Length - 1 Step 2
            Bytes.Add(Convert.ToByte(FormatHex(Hex).Substring(i, 2), 16))
        Next
        Return Bytes.ToArray
    End Function

    ''' <summary>
    ''' BitConverter gives uppercase pairs joined by dashes, such as 0A-BC. Removing the dashes
    ''' gives 0ABC, which HexToBytes reads back to the same bytes.
    ''' </summary>
    Function BytesToHexString(Bytes As Byte()) As String
        BytesToHexString = Replace(BitConverter.ToString(Bytes, 0), "-", "")
    End Function

    Private Sub Btn_send_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        function_code = 200
    End Sub

    ''' <summary>
    ''' Each tick sends one newline-terminated line: cpt_get_new followed by seven values separated
    ''' by |, each converted with ToString and encoded with Encoding.Default.
    ''' </summary>
    Private Sub RefreshTimer_send_new_Tick(sender As Object, e As EventArgs) Handles RefreshTimer_send_new.Tick
        Dim send As [Byte]()
        send = Encoding.Default.GetBytes("cpt_get_new" & "|" & proxi_on_off.ToString & "|" & makingdepth.ToString & "|" & error_led.ToString & "|" & wg_on.ToString & "|" & latch_1.ToString & "|" & latch_2.ToString & "|" + unlatched_buzzer.ToString + vbNewLine)
        Try
            sck_bririro.Send(send, 0, send.Length, 0)
        Catch ex As Exception
            lost_connection = True
            If stop_active = False Then
                If Error_form.error_form_active = False Then
                    Error_form.Show()
                Else
                    Error_form.Update_from()
                End If
                RefreshTimer_send_new.Stop()
                RefreshTimer_update_new.Stop()
            Else
                RefreshTimer_send_new.Stop()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The start command depends on TxtBxGMEID: a v in either case selects ss_new, otherwise ss is
    ''' sent. Setting ss_started afterwards keeps ResumeGSN from sending ss_new again.
    ''' </summary>
    Private Sub Start_cone_sampling()
        Dim temp As [Byte]()
        function_code = 201
        If TxtBxGMEID.Text.ToLower.Contains("v") = True Then
            temp = Encoding.Default.GetBytes("ss_new")
            sck_bririro.Send(temp, 0, temp.Length, SocketFlags.None)
        Else
            temp = Encoding.Default.GetBytes("ss")
            sck_bririro.Send(temp, 0, temp.Length, 0)
        End If
        System.Threading.Thread.Sleep(100)
        ss_started = True
    End Sub

    ''' <summary>
    ''' Converts ddmm.mmmm text to signed decimal degrees; the first two characters must be digits.
    ''' Val reads the leading number and stops at the letter, so "4807.038N" gives 48 plus 7.038 /
    ''' 60, which is 48.117300. An S anywhere, in either case, makes the result negative; N or no
    ''' letter keeps it positive. A comma produced by the current culture becomes a dot.
    ''' </summary>
    Private Function Gpgga_to_lat(input As String)
        Dim degree As Int16
        Dim temp_value As Double
        Dim output As String
        degree = Convert.ToInt16(input.Substring(0, 2))
        temp_value = (Val(input) - Val(degree) * 100) / 60
        If input.ToLower.Contains("s") = True Then
            output = Format((-1 * (degree + temp_value)), "0.000000").Replace(",", ".")
        ElseIf input.ToLower.Contains("n") = True Then
            output = Format((degree + temp_value), "0.000000").Replace(",", ".")
        Else
            output = Format((degree + temp_value), "0.000000").Replace(",", ".")
        End If
        Return output
    End Function
    ''' <summary>
    ''' Longitude takes three degree digits; like the latitude helper, it formats to six decimals
    ''' and replaces a culture comma with a dot.
    ''' </summary>
    Private Function Gpgga_to_long(input As String)
        Dim degree As Int32
        Dim temp_value As Single
        Dim output As String
        ' Requires at least 11 characters, or Substring(3, 8) throws. "01131.0000E" gives 11
        ' degrees plus 31.0000 / 60 minutes, which is 11.516667. A "W" hemisphere letter makes
        ' the result negative.
        degree = Convert.ToInt16(input.Substring(0, 3))
        temp_value = Val(input.Substring(3, 8)) / 60
        If input.ToLower.Contains("w") = True Then
            output = Format((-1 * (degree + temp_value)), "0.000000").ToString.Replace(",", ".")
        Else
            output = Format((degree + temp_value), "0.000000").ToString.Replace(",", ".")
        End If
        Return output
    End Function
    'COM port selection------------------------------------------------------------
    Private Sub COMPortSelect_update(ByVal sender As Object, ByVal e As EventArgs) Handles COMPortSelect.DropDown
        ' Rebuilds the list from the ports present now each time the drop-down opens, skipping a
        ' name equal to SelectedItem, and resets a stored string field to empty.
        COMPortSelect.Items.Clear()
        For Each sp As String In SerialPort.GetPortNames()
            If sp <> COMPortSelect.SelectedItem Then
                COMPortSelect.Items.Add(sp)
            End If
        Next
        BRIRIRO_700_vout = ""
    End Sub
    ''' <summary>
    ''' When the port is open, it is closed, given 100 ms, set to the new rate and reopened. A
    ''' failure to reopen is shown and logged, but the rate has already been saved. When the port is
    ''' closed, it is only configured, not opened.
    ''' </summary>
    Private Sub COMPortBaudrate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COMPortBaudrate.SelectedIndexChanged
        If Bririro500.IsOpen = True Then
            Bririro500.Close()
            System.Threading.Thread.Sleep(100)
            ' The combo text is converted to Integer implicitly, so non-numeric text throws here.
            Bririro500.BaudRate = COMPortBaudrate.Text
            'Save baud rate to registry
            Dim regKey As RegistryKey
            ' The rate is saved as default_com_baudrate under HKEY_CURRENT_USER\RegSubKey, and the
            ' key is created on first use.
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_com_baudrate", COMPortBaudrate.Text)
            regKey.Close()
            Try
                Bririro500.Open()
            Catch msgexp As Exception
                MessageBox.Show(msgexp.Message + "line3773")
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Cannot change baudrate" & vbNewLine)
            End Try
        Else
            Bririro500.Close()
            Dim regKey As RegistryKey
            ' An empty port selection falls back to the registry value default_com; if that is
            ' also missing, the port keeps its current name.
            If COMPortSelect.Text <> "" Then
                Bririro500.PortName = COMPortSelect.Text
            Else
                regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, False)
                If regKey IsNot Nothing Then
                    If regKey.GetValue("default_com") IsNot Nothing Then
                        Bririro500.PortName = regKey.GetValue("default_com")
                    End If
                    regKey.Close()
                End If
            End If
            Bririro500.BaudRate = Convert.ToInt32(COMPortBaudrate.Text)
            ' Writes on this port time out after 500 ms.
            Bririro500.WriteTimeout = 500
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_com_baudrate", COMPortBaudrate.Text)
            regKey.Close()
        End If
        Label8.Text = ""
    End Sub
    ''' <summary>
    ''' Follows the same close, change and reopen pattern as the baud-rate handler, but for the port
    ''' name, which is saved as default_com. A closed port is configured but not opened.
    ''' </summary>
    Private Sub COMPortSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles COMPortSelect.SelectedIndexChanged
        If Bririro500.IsOpen = True Then
            Bririro500.Close()
            System.Threading.Thread.Sleep(100)
            Bririro500.PortName = COMPortSelect.Text
            'Save port name to registry
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_com", COMPortSelect.Text)
            regKey.Close()
            Try
                Bririro500.Open()
            Catch msgexp As Exception
                MessageBox.Show(msgexp.Message + "line3773")
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + COMPortSelect.Text + Space(1) + "Cannot be opened 2" + vbNewLine)
            End Try
        Else
            Bririro500.Close()
            Bririro500.PortName = COMPortSelect.Text
            Bririro500.BaudRate = Convert.ToInt32(COMPortBaudrate.Text)
            Bririro500.WriteTimeout = 500
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_com", COMPortSelect.Text)
            regKey.Close()
        End If
        Label8.Text = ""
    End Sub
    ''' <summary>
    ''' Saves the chosen folder as default_raw; cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub BtnChangeRawDataFileStorage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChangeRawDataFileStorage.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TxtBxRawDataLocation.Text = FolderBrowserDialog1.SelectedPath
            'Save the new data folder location to registry
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_raw", TxtBxRawDataLocation.Text)
            regKey.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves the chosen folder as default_cal; cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub BtnChangeCalibrationFileStorage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnChangeCalibrationFileStorage.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TxtBxRawCalibrationLocation.Text = FolderBrowserDialog1.SelectedPath
            'Save the new calibration folder location to registry
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regKey Is Nothing Then
                'Create new key
                regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            regKey.SetValue("default_cal", TxtBxRawCalibrationLocation.Text)
            regKey.Close()
        End If
    End Sub
    ''' <summary>
    ''' Aborts only the first thread in threads whose Name equals name.
    ''' </summary>
    Private Sub FindAndAbortThread(ByVal name As String)
        ' Use predicate to search for matching name
        threads.Find(Function(x) x.Name = name).Abort()
    End Sub
    Protected Sub BtnStop_Click(sender As System.Object, e As System.EventArgs) Handles BtnStop.Click
        Stopbutton()
    End Sub
    ''' <summary>
    ''' Only the first call after stop_button_count was zeroed performs the stop; later calls just
    ''' log and re-enable Scan and Start. The inner part runs only while stop_active is False. It
    ''' holds stop_active True while it sends Buffer_ss, so a failing send in the timer tick stops
    ''' quietly, and sets it back to False near the end.
    ''' </summary>
    Friend Sub Stopbutton()
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        active_stop = True
        If stop_button_count < 1 Then
            stop_button_count += 1
            BtnStop.Enabled = False
            RefreshTimer_send_new.Stop()
            RefreshTimer_update_new.Stop()
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Communication stopped" & Space(1) + vbNewLine)
            BtnCreateNew.Enabled = True
            COMPortSelect.Enabled = True
            COMPortBaudrate.Enabled = True
            BtnChangeRawDataFileStorage.Enabled = True
            BtnChangeCalibrationFileStorage.Enabled = True
            BtnStop.Enabled = False
            BtnStart.Enabled = True
            BtnScan.Enabled = True
            If stop_active = False Then 'If GSN stop sucessfully
                stop_active = True
                Try
                    System.Threading.Thread.Sleep(300)
                    ' Pauses of 300 ms surround the stop command. A failed send only shows a
                    ' message, and the rest of the stop still runs.
                    sck_bririro.Send(Buffer_ss, 0, Buffer_ss.Length, 0)
                    System.Threading.Thread.Sleep(300)
                Catch ex As Exception
                    MessageBox.Show("Previous ethernet connection is lost, please scan the system again")
                End Try

                stop_active = True
                cb_inv.Enabled = True
                System.Threading.Thread.Sleep(100)

                function_code = 1000 ' stop everything...

                keeplistening = False
                RefreshTimer_send_new.Stop()
                keeplistening = True

                COMPortSelect.Enabled = True
                COMPortBaudrate.Enabled = True
                start_data = False
                keepdumping = False
                ' Every device stopwatch is stopped and zeroed, and its syningList flag is
                ' cleared.
                For i As Integer = 0 To MaxNumberOfDevices - 1 Step 1
                    NoMessageStopwatchList(i).Stop()
                    NoMessageStopwatchList(i).Reset()
                    syningList(i) = False
                Next

                System.Threading.Thread.Sleep(100)
                lost_connection = False 'Set this to false after original connection is broken
                If scanning = False Then
                    BtnStart.Enabled = True
                    BtnScan.Enabled = True
                End If
                stop_active = False
                BtnStop.Enabled = True
                BtnCreateNew.Enabled = True
                BtnChangeRawDataFileStorage.Enabled = True
                BtnChangeCalibrationFileStorage.Enabled = True
                ' Buffers are discarded and DTR and RTS are dropped before the serial port is
                ' closed and disposed; errors go to the console only.
                Try
                    If Bririro500.IsOpen = True Then
                        cpt_rec_ctr = False
                        Bririro500.DiscardInBuffer()
                        Bririro500.DiscardOutBuffer()
                        Bririro500.DtrEnable = False
                        Bririro500.RtsEnable = False
                        Bririro500.Close()
                        Bririro500.Dispose()
                    End If
                Catch exCOM As Exception
                    Console.WriteLine(exCOM.Message + "line3488")
                End Try
                ' Buffered raw records go through WriteLog only when lc_is_found is True, and each
                ' write's exception is ignored so the rest are still attempted. all_rec_raw is
                ' cleared either way, so unwritten records are dropped.
                If lc_is_found = True Then
                    If all_rec_raw.Count > 0 Then
                        For i As Integer = 0 To all_rec_raw.Count - 1 Step 1

                            Try
                                WriteLog(all_rec_raw(i))
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                End If
                all_rec_raw.Clear()
            End If
        Else
            ' A repeated call only logs and re-enables Scan and Start; timers, socket and serial
            ' port are left as they are.
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Multiple clicks invalid" & Space(1) & vbNewLine)
            BtnScan.Enabled = True
            BtnStart.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Works like Stopbutton's stop path but sends Buffer_ns, leaves the buttons and the serial
    ''' port untouched, and keeps stop_active True afterwards. Raising stop_button_count sends a
    ''' following Stopbutton to its repeated-click branch until a scan zeroes the counter again.
    ''' </summary>
    Private Sub PauseGSN()
        active_stop = True
        stop_button_count += 1
        RefreshTimer_send_new.Stop()
        RefreshTimer_update_new.Stop()
        TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Communication paused" & Space(1) + vbNewLine)
        If stop_active = False Then 'If GSN stop sucessfully
            stop_active = True
            Try
                System.Threading.Thread.Sleep(300)
                sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, 0)
                System.Threading.Thread.Sleep(300)
            Catch ex As Exception
                MessageBox.Show("Previous ethernet connection is lost, please scan the system again")
            End Try
            stop_active = True
            RefreshTimer_send_new.Stop()
            keeplistening = True

            For i As Integer = 0 To MaxNumberOfDevices - 1 Step 1
                NoMessageStopwatchList(i).Stop()
                NoMessageStopwatchList(i).Reset()
                syningList(i) = False
            Next

            System.Threading.Thread.Sleep(100)
            lost_connection = False 'Set this to false after original connection is broken
        End If
    End Sub
    ''' <summary>
    ''' Resends ss_new only if no start command has gone out yet, waits 500 ms, then calls Startup
    ''' and warns when active_cone or active_ec is empty. If the socket is disconnected, Start and
    ''' Stop are disabled instead. ss_started ends True in both cases.
    ''' </summary>
    Private Sub ResumeGSN()
        Console.WriteLine("ResumeGSN")
        Dim temp As [Byte]()
        temp = Encoding.Default.GetBytes("ss_new")
        MessageReceivedCount = 0
        If sck_bririro.Connected = True Then
            If ss_started = False Then
                sck_bririro.Send(temp, 0, temp.Length, 0)
                System.Threading.Thread.Sleep(500)
            End If
            Startup()
            If active_cone = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "No cone is selected !!" + vbNewLine)
            End If
            If active_ec = "" Then
                TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "No pulses source is selected !!" + vbNewLine)
            End If
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Resuming GSN" + vbNewLine)
        Else
            TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Previous Connection terminated, please scan again" + vbNewLine)
            BtnStart.Enabled = False
            BtnStop.Enabled = False
        End If
        ss_started = True
    End Sub
    ''' <summary>
    ''' The registry key is opened or created every time. The interval and the stored refreshrate
    ''' change only when ready_update_sample is True and the text is one of the three listed rates;
    ''' other text changes nothing.
    ''' </summary>
    Private Sub FreqOutSelect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FreqOutSelect.SelectedIndexChanged
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If (regKey Is Nothing) Then
            regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        If ready_update_sample = True Then
            Select Case FreqOutSelect.Text
                Case "2 Hz"
                    ' 2 Hz gives 500 ms, 5 Hz gives 200 ms and 10 Hz gives 94 ms between update
                    ' ticks.
                    RefreshTimer_update_new.Interval = 500
                    regKey.SetValue("refreshrate", "2")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Updated samplerate to 2 Hz" + Space(1) + vbNewLine)
                Case "5 Hz"
                    RefreshTimer_update_new.Interval = 200
                    regKey.SetValue("refreshrate", "5")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Updated samplerate to 5 Hz" + Space(1) + vbNewLine)
                Case "10 Hz"
                    RefreshTimer_update_new.Interval = 94
                    regKey.SetValue("refreshrate", "10")
                    TxtBoxStatusLog.AppendText(Date.Now.ToString("H:mm") + Space(5) + "Updated samplerate to 10 Hz" + Space(1) + vbNewLine)
            End Select
        End If
        regKey.Close()
    End Sub
    Private Sub auto_check_CheckedChanged_1(sender As Object, e As EventArgs) Handles auto_check.CheckedChanged
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
        If (regKey Is Nothing) Then
            regKey = Registry.CurrentUser.CreateSubKey(RegSubKey)
        End If
        ' Stores the check state as the text True or False under the autoscan value.
        regKey.SetValue("autoscan", IIf(auto_check.Checked = True, "True", "False"))
        regKey.Close()
    End Sub

End Class
