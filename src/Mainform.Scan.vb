Imports System.IO
Imports System.IO.Ports
Imports GeomilMemo
Imports System.Threading
Imports System.Net.Sockets
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Text
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Threading.Thread


Partial Class Mainform
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------
    'Everything to do with writing to .csv log file
    '------------------------------------------------------------------------

    Private Sub WriteLog(ByVal [text] As String)
        '----------------------------------------------------------------------------------------
        'All text that was printed in the status log in the base unit Tab will be saved into a
        'log file.
        '-----------------------------------------------------------------------------------------
        Dim filename As String
        filename = LogFilePrefix_par & ".csv"
        Try
            ' The writer opens in append mode, so the file is created on the first call and
            ' extended on later ones. Using closes it after every call, so the file is never held
            ' open between log writes.
            Using sw As New StreamWriter(filename, True)
                sw.Write(text)
            End Using
        Catch ex As Exception
            ' On any write failure a new prefix is built and the text that failed is written once
            ' more, to the new file. A second failure is ignored.
            Dim now1 As DateTime = DateTime.Now()
            ' The new name is the raw data folder, a fixed file stem and the current time as
            ' year_month_day hour_minute_second. Two failures in the same second therefore give
            ' the same name.
            LogFilePrefix_par = TxtBxRawDataLocation.Text + "\BRIRIRO-700_log" + now1.ToString("yyyy_MM_dd HH_mm_ss")
            Try
                Using sw As New StreamWriter(LogFilePrefix_par & ".csv", True)
                    sw.Write(text)
                End Using
            Catch ex2 As Exception
            End Try

        End Try
    End Sub
    ''' <summary>
    ''' Works like WriteLog but with its own prefix. A failure here is swallowed without renaming
    ''' anything, so while the file stays blocked every later call fails silently too.
    ''' </summary>
    Private Sub WriteLog_loadcell(ByVal [text] As String)
        '----------------------------------------------------------------------------------------
        'All text that was printed in the status log in the base unit Tab will be saved into a
        'log file.
        '-----------------------------------------------------------------------------------------
        Dim filename As String
        Try
            filename = LogFilePrefix_par_loadcell & ".csv"
            Using sw As New StreamWriter(filename, True)
                sw.Write(text)
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' On every tick this timer turns the sent and received message counters into a percentage for
    ''' the status strip, the label and the raw log.
    ''' </summary>
    Private Sub RefreshTimer_SignalQuality_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer_SignalQuality.Tick
        ' These Short copies are what the formulas below use. If CShort throws on overflow, the
        ' copy stays 0, the reset is skipped and the whole calculation is skipped for that tick.
        Dim MessageReceivedCountAdjusted As Short
        Dim MessageSendCountAdjusted As Short
        Try
            MessageReceivedCountAdjusted = CShort(MessageReceivedCount)
            MessageSendCountAdjusted = CShort(MessageSendCount)
            ' The reset runs after the copies are taken, so this tick still works on the full
            ' window and the next one starts from zero. For example, with 500 sent and 480
            ' received this tick shows 96, then both counters go back to 0.
            If MessageSendCount >= 500 Then
                MessageReceivedCount = 0
                MessageSendCount = 0
            End If
        Catch ex As Exception
        End Try
        ' A sent count of zero skips the division altogether. "And" evaluates both sides, which is
        ' harmless here because neither side has side effects.
        If CRCCounterSupported = True And MessageSendCountAdjusted > 0 Then 'This is the case if crccounter is implemented in the bririro-700
            If CRCCounterFirstAfterScan = False Then
                'Why does this stuff happen? Two things: Number of confirmed messages is sometimes larger than send: do not use Usigned number subtraction
                Try
                    ' In the first phase the received ratio is taken away from 100. For example,
                    ' 50 sent and 10 received gives 100 - 20 = 80. Dividing two Shorts with "/"
                    ' gives a Double, so nothing is truncated. This value is never shown and never
                    ' copied to ApprovedSignalQualityIndicator.
                    SignalQualityIndicator = 100 - ((MessageReceivedCountAdjusted / MessageSendCountAdjusted) * 100) 'Max percentage = 100
                Catch ex As Exception
                    Console.WriteLine("RefreshTimer_SignalQuality_Handler, probably devide by zero issue")
                End Try

                ' With non-negative counts the result above is never more than 100, so the phase
                ' flips on the first tick that reaches this line with a non-zero sent count.
                If SignalQualityIndicator <= 100 Then
                    CRCCounterFirstAfterScan = True 'Set this bool, so the next time the routine is executed using a positive formula. This is done because the CRC counter of the BRIRIRO-700 will not reset when making a connection, the first time the CRC counter of the device is lower than the PC send. By doing it in a formula with a substraction from 100% the count can start from zero. The second time the CRC counter of the device is higher than the PC send, so simply do it the good way for the rest of the time.
                End If
            Else
                Try
                    ' In the second phase the plain ratio is used. For example, 500 sent and 480
                    ' received gives 96.
                    SignalQualityIndicator = 100 * (MessageReceivedCountAdjusted / MessageSendCountAdjusted) 'Max percentage = 100
                    ' CInt further down would throw on NaN, so NaN is mapped to 0 before anything
                    ' is displayed.
                    If Double.IsNaN(SignalQualityIndicator) = True Then
                        SignalQualityIndicator = 0
                    End If
                    ' A value above 100 means more replies were counted than were expected. The
                    ' display is capped and the next tick goes back to the first-phase formula.
                    ' For example, 500 sent and 520 received gives 104, which is shown as 100.
                    If SignalQualityIndicator > 100 Then
                        CRCCounterFirstAfterScan = False
                        SignalQualityIndicator = 100
                    ElseIf SignalQualityIndicator < 0 Then
                        SignalQualityIndicator = 0
                    End If
                    If My.Settings.QualityAsStaus = True Then
                        ToolStripStatusLabelCommunication.Visible = True
                        ' CInt rounds to the nearest whole number, with ties going to the even
                        ' one, so 96.5 is shown as 96 and 97.5 as 98.
                        ToolStripStatusLabelCommunication.Text = CInt(SignalQualityIndicator).ToString
                    Else
                        ToolStripStatusLabelCommunication.Visible = False
                    End If


                    LblSignalQuality.Text = CInt(SignalQualityIndicator).ToString
                    ' The ratio line and the per-device totals line written just after it go to
                    ' all_rec_raw as a pair on every second-phase tick.
                    all_rec_raw.Add("Messages send: " + MessageSendCountAdjusted.ToString + ", Received: " + MessageReceivedCountAdjusted.ToString + ", is: " + CInt(SignalQualityIndicator).ToString + vbNewLine)


                    WriteTotalSendReceivedLog()
                    ' This holds the last value that was actually displayed. First-phase ticks and
                    ' ticks that threw leave it unchanged.
                    ApprovedSignalQualityIndicator = SignalQualityIndicator
                    ' The CRC counter snapshot is taken at the same moment as the approved
                    ' quality, so the two belong to the same tick.
                    TempCRCCounter = ActualCRCCounter
                Catch ex As Exception
                    Console.WriteLine("RefreshTimer_SignalQuality_Handler error:")
                    Console.WriteLine(ex.Message)
                End Try

            End If
        Else
            'CRCCounter is not yet implemented.
            'Do nothing
        End If
    End Sub
    ''' <summary>
    ''' Builds one line of the form "name:count, " for each entry of FunctionTypeList, pairing it by
    ''' index with MessageReceivedDevice. If MessageReceivedDevice is shorter, the index error is
    ''' caught and the whole line is dropped.
    ''' </summary>
    Private Sub WriteTotalSendReceivedLog()
        Try
            Dim logstring As String = "DTotal counts received: "
            For i = 0 To FunctionTypeList.Count - 1
                logstring += FunctionTypeList.Item(i) + ":" + MessageReceivedDevice(i).ToString + ", "
            Next
            ' This cuts off the trailing ", ". When FunctionTypeList is empty it cuts ": " from
            ' the prefix instead, leaving "DTotal counts received".
            logstring = logstring.Substring(0, logstring.Length - 2)
            ' The total used here counts requests for the whole session. Unlike MessageSendCount,
            ' it is not reset at 500 and not multiplied by the number of devices.
            all_rec_raw.Add(logstring + ", out of: " + MessageSendCountAll.ToString + vbNewLine)
        Catch ex As Exception
            Console.WriteLine("WriteTotalSendReceivedLog: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' This timer is a watchdog for the scan request sent in Disc, which restarts the stopwatch and
    ''' starts the timer together.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer_scan.Tick
        ' Five seconds after the scan request, the socket is disposed and the ID box cleared.
        ' Clearing keeplistening lets the next BtnScan_Click start a new receive thread.
        If scanning_timeout_watch.ElapsedMilliseconds > 5000 Then
            TxtBxGMEID.Text = ""
            sck_bririro.Dispose()
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Scanning timeout" + vbNewLine)
            keeplistening = False
            RefreshTimer_scan.Stop()
        End If
    End Sub
    ''' <summary>
    ''' Resets all scan bookkeeping and then sends the scan request. It is reached only through
    ''' Networkscan, after BtnScan_Click has checked the socket and started the receive thread.
    ''' </summary>
    Private Sub Disc()
        MemoStarted = False
        CRCCounterFirstAfterScan = False
        mAInputDevice.Clear()
        TurckPresent = False
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "BRIRIRO-700 connected" + vbNewLine)
        scanning_timeout = 0
        BtnScan.Enabled = False
        function_code = 204

        ' This sleep, like the others in this class, blocks the calling thread, which here is the
        ' UI thread.
        Threading.Thread.Sleep(200)
        dataexport_started = False
        rec_id = ""
        unknow_str_dis = ""
        Empty_cb()

        JB_count = 0


        cone_count = 0
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Scanning GeoBUS" + vbNewLine)
        check_id = ""
        res_cone = ""
        active_cone = ""
        error_code_lost_cone = False

        active_ec = ""
        active_sheave = ""
        active_latch = ""
        active_BMS = ""
        active_BMS2 = ""
        error_code_lost_ec = False
        error_code_lost_sheave = False
        error_code_lost_latch = False
        error_code_lost_bms = False
        error_code_lost_bms2 = False

        res_JB = ""
        print_list.Clear()
        ' check_count is 1-based, and Check_print_type reads input(check_count - 1), so the first
        ' check reads item 0.
        check_count = 1
        check_print_count = 0
        ' The bound comes from GSN_LostList alone. The four other lists are indexed the same way,
        ' so each must be at least as long.
        For i As Integer = 0 To GSN_LostList.Count - 1
            GSN_LostList(i) = False
            GSN_RdList(i) = False
            no_aconeList(i) = False
            temp_ee_cbList(i) = ""
            with_t_List(i) = False
        Next
        If sck_bririro.Connected Then
            Try
                ' The commands are plain words with no terminator. Only the periodic sampling
                ' request ends with a newline.
                Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("desc")
                sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
                ' The timeout counts from the moment the request has gone out, not from the start
                ' of Disc.
                scanning_timeout_watch.Restart()
                RefreshTimer_scan.Start()
                If My.Settings.WarningAsStaus = True Then
                    WarningLabelUpdate()
                Else
                    Error_form.Update_from()
                End If
            Catch ex As Exception
                TxtBxGMEID.Text = ""
                sck_bririro.Dispose()
                Startup_del()
            End Try
        Else
            TxtBxGMEID.Text = ""
            Startup_del()
        End If
    End Sub
    Private Sub Discovery()
        found_id = ""

        function_code = 6
        For Each lbl In Dicelbls
            lbl.Text = ""
        Next
        ' Per-device receive counts start again from zero for every new discovery, so the totals
        ' line only covers this session.
        ResetMessageReceivedDevice()

        Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("discovery")
        ' The receive routine is given a marker text with the UTC time before the request is sent,
        ' so the marker comes ahead of any reply in the log. Synchronization passes its marker
        ' after sending instead.
        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("Found ID " & DateTime.UtcNow & vbNewLine))
        sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        TxtBoxStatusLog.AppendText("Scan GeoBUS" + Space(10) + DateTime.Now.ToString("H:mm") + vbNewLine)
    End Sub
    Private Sub Download_cal()
        ' ready_to_process is cleared before the read is sent, so nothing is treated as ready
        ' while calibration data is still arriving. Check_print_type uses the same function code.
        ready_to_process = False
        function_code = 7
        Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("eeprom_read")
        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("read from eeprom " & DateTime.UtcNow & vbNewLine))
        sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
    End Sub
    Private Sub Synchronization()
        syn_timeout = 0
        dataexport_started = False
        For i As Integer = 0 To pidList_buffer.Count - 1
            pidList_buffer(i) = ""
        Next
        unknow_str_syn = ""
        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Start synchronization" + vbNewLine)
        function_code = 115
        Threading.Thread.Sleep(100)
        ' An ID that contains the letter "v" in either case selects the newer command, so an ID
        ' such as "V2" sends "syn_new". Start_cone_sampling uses the same test.
        If TxtBxGMEID.Text.ToLower.Contains("v") Then
            Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("syn_new")
            sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        Else
            Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("syn")
            sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        End If
        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("synchronize" & DateTime.UtcNow & vbNewLine))
    End Sub
    Private Sub Init_sys()
        function_code = 111
        Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("init")
        Bririro_receive_command(System.Text.Encoding.Default.GetBytes("initialization" & DateTime.UtcNow & vbNewLine))
        sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
    End Sub
    ''' <summary>
    ''' Sends a read for one id taken from the list at position check_count - 1. An empty list or a
    ''' check_count of 0 throws before anything is sent. The one-second sleep then blocks the
    ''' caller.
    ''' </summary>
    Private Sub Check_print_type(ByVal input As List(Of String))
        function_code = 7
        check_id = input(check_count - 1)
        Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("eeprom_read|" + check_id)
        sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        Threading.Thread.Sleep(1000)
    End Sub
    Private Shared Sub ChangeProgBarColor(ByVal ProgressBar_Name As ProgressBar,
                                      ByVal ProgressBar_Color As ProgressBarColor)
        ' The colour value is passed straight through as the message's first parameter, so the
        ' bar's window handle must already exist.
        SendMessage(ProgressBar_Name.Handle, &H410, ProgressBar_Color, 0)

    End Sub

    ''' <summary>
    ''' Stops the gateway timer, clears every list, table and flag from the previous session, and
    ''' then either starts a scan or falls back to Startup_del.
    ''' </summary>
    Private Sub BtnScan_Click(sender As Object, e As EventArgs) Handles BtnScan.Click
        Try
            RefreshTimer_gateway.Stop()
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try
        IgnoreBadCal = False
        ResetProcessButtons()
        DataSizeList.Clear()
        GetDataList.Clear()
        EraseFlashList.Clear()
        MemoTestsObjectList.Clear()
        MemoDataTable.Controls.Clear()
        SerialNumberList.Clear()
        FormBorderStyle = FormBorderStyle.FixedSingle
        MessageReceivedCount = 0
        MessageSendCount = 0
        MessageSendCountAll = 0
        ResetMessageReceivedDevice()
        CPTAlarmable = False
        WirelessMode = False
        PlateLoadCone = False
        For i As Integer = 0 To tbl_list.Count - 1
            tbl_list.Item(i).Controls.Clear()
            tbl_list.Item(i).ColumnStyles.Clear()
            tbl_list.Item(i).RowStyles.Clear()
            tbl_list.Item(i).Visible = False
        Next
        tbl_list.Clear()
        ' The loop bound is fixed when the loop starts, so the list is emptied on the first pass
        ' and later passes clear an already empty list.
        For i As Integer = 0 To cb_all_new.Count - 1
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
        Try
            BMS2StandbyBtn.Enabled = True
            BMS2UPSModeBtn.Enabled = True
        Catch ex As Exception

        End Try
        For i As Integer = 0 To data_all_list.Count - 1
            For i2 As Integer = 0 To data_all_list.Item(i).Count - 1
                data_all_list.Item(i).Item(i2).Controls.Clear()
            Next
        Next
        For i As Integer = 0 To display_all_list.Count - 1
            For i2 As Integer = 0 To display_all_list.Item(i).Count - 1
                display_all_list.Item(i).Item(i2).Controls.Clear()
            Next

        Next
        active_pl = 1
        latch_1 = False
        latch_2 = False
        ' The dictionaries cleared above are replaced by new objects here. Any reference still
        ' held to the old ones points at the emptied objects.
        bms_dic = New Dictionary(Of Integer, Integer)
        bms2_dic = New Dictionary(Of Integer, Integer)
        extra_zero = 0
        lc_is_found = False


        WirelineQcGain.Clear()
        WirelineFsGain.Clear()
        WirelineU2Gain.Clear()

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

        ' Both periodic timers are stopped before the counters and stopwatches are reset, so no
        ' request or update runs half-way through the reset.
        Threading.Thread.Sleep(500)
        RefreshTimer_update_new.Stop()
        Threading.Thread.Sleep(100)
        RefreshTimer_send_new.Stop()
        Threading.Thread.Sleep(100)
        ' As with the loop in Disc, NoMessageStopwatchList sets the bound, and the parallel
        ' per-device lists must be at least as long.
        For i As Integer = 0 To NoMessageStopwatchList.Count - 1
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
        bms_ctr.Clear()
        cone_dis.Clear()
        only_jb = False
        Stopbutton()
        cpt_stop_p1 = False
        cpt_stop_p2 = False
        TxtBxCPTest.Clear()
        Threading.Thread.Sleep(200)
        error_status = False

        COMPortSelect.Enabled = False
        COMPortBaudrate.Enabled = False
        BtnCreateNew.Enabled = False

        BtnChangeRawDataFileStorage.Enabled = False
        BtnChangeCalibrationFileStorage.Enabled = False

        ' An empty ID box means no base unit is known. Every failure path in this class clears it,
        ' so the next scan goes straight to Startup_del.
        If TxtBxGMEID.Text <> "" Then
            Try
                ' The ping's Boolean result is not checked. Only an exception thrown here or
                ' further down leads to the offline message.
                My.Computer.Network.Ping(IP)
                If sck_bririro.Connected = True Then
                    ' Only one receive thread is started per connection. keeplistening stays True
                    ' until the scan timeout clears it.
                    If keeplistening = False Then
                        sck_bririro_receive = New System.Threading.Thread(AddressOf Rec_bririro)
                        sck_bririro_receive.Start()
                        keeplistening = True
                    End If
                    ' The wait gives the receive thread time to start. lost_connection is set by a
                    ' failed periodic send, and then the socket is disposed instead of scanned.
                    Threading.Thread.Sleep(500)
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

                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "BRIRIRO-700 is offline" + vbNewLine)
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Try to connect to BRIRIRO-700 (ip:" + IP + ")" + vbNewLine)

                TxtBxGMEID.Text = ""
                Startup_del()

            End Try
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Try to connect to BRIRIRO-700 (ip:" + IP + ")" + vbNewLine)
            Startup_del()
        End If

    End Sub
    Private Sub Networkscan()
        Disc()

    End Sub
    Private Sub Button4_Click_1(sender As Object, e As EventArgs)
        Stop_sampling()
    End Sub

    Public Function HexIsValid(ByVal Hex As String) As Boolean
        Dim Ch As String
        ' Each character is checked against the sixteen hex digits in both cases. An empty string
        ' has no characters and returns True.
        For Each Ch In Hex
            If "0123456789ABCDEFabcdef".IndexOf(Ch, 0) = -1 Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function FormatHex(ByVal Hex As String) As String
        ' "&h" and "&H" are removed wherever they appear. An odd length then gets a leading zero,
        ' so "&HABC" becomes "0ABC".
        Hex = Replace(Hex, "&h", "")
        Hex = Replace(Hex, "&H", "")
        If Len(Hex) Mod 2 = 1 Then
            Hex = "0" & Hex
        End If
        Return Hex
    End Function

    Public Function HexToBytes(ByVal Hex As String) As Byte()
        Dim Out As New List(Of Byte)
        ' Invalid input, such as a string with spaces, throws before any byte is produced. An
        ' empty string gives an empty array.
        If Not HexIsValid(FormatHex(Hex)) Then
            Throw New Exception("Invalid hexidecimal number cannot be converted!")
        Else
            ' Characters are converted two at a time, so "0ABC" becomes the bytes 0A and BC.
            ' FormatHex is called again on every pass and returns the same text each time.
            For i As Integer = 0 To FormatHex(Hex).Length - 1 Step 2
                Out.Add(Convert.ToByte(FormatHex(Hex).Substring(i, 2), 16))
            Next
            Return Out.ToArray
        End If
    End Function

    Public Function BytesToHexString(ByVal Bytes As Byte()) As String
        ' BitConverter writes "0A-BC". Removing the dashes gives "0ABC" in upper case, which
        ' HexToBytes accepts again.
        Dim Output As String = Replace(BitConverter.ToString(Bytes, 0), "-", "")
        Return Output
    End Function

    Private Sub Btn_send_Click(sender As Object, e As EventArgs)
        function_code = 200
    End Sub
    Private Sub RefreshTimer_send_new_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer_send_new.Tick
        ' The request has nine pipe-separated fields and ends with a newline. Each Boolean is
        ' written as "True" or "False".
        Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("cpt_get_new|" + proxi_on_off.ToString + "|" + makingdepth.ToString + "|" + error_led.ToString + "|" + wg_on.ToString + "|" + latch_1.ToString + "|" + latch_2.ToString + "|" + buzzer_silent.ToString + "|" + check_node.ToString + "|" + total_found_node.ToString + vbNewLine)

        Try
            sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
            ' Each request is counted once per device expected to answer, so the sent count can be
            ' compared with the total number of replies. For example, 3 devices and 10 ticks give
            ' 30 here and 10 in MessageSendCountAll.
            MessageSendCount += 1 * NumberOfDevicesFoundForSending

            MessageSendCountAll += 1
        Catch ex As Exception
            ' A failed send sets lost_connection, so the next BtnScan_Click disposes the socket
            ' instead of scanning.
            lost_connection = True
            ' While sampling runs, the failure is reported either in the status strip or on the
            ' error form: the form is shown the first time and updated if it is already open. Both
            ' timers are then stopped. During a stop, only the send timer is stopped.
            If stop_active = False Then
                If Error_form.error_form_active = False Then
                    If My.Settings.WarningAsStaus = True Then
                        WarningLabelUpdate()
                    Else
                        Error_form.Show()

                    End If
                Else
                    If My.Settings.WarningAsStaus = True Then
                        WarningLabelUpdate()
                    Else
                        Error_form.Update_from()
                    End If
                End If
                RefreshTimer_send_new.Stop()
                RefreshTimer_update_new.Stop()
            Else
                RefreshTimer_send_new.Stop()
            End If

        End Try

    End Sub
    Private Sub Start_cone_sampling()
        function_code = 201
        If TxtBxGMEID.Text.ToLower.Contains("v") Then
            Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("ss_new")
            sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        Else
            Dim byData As Byte() = System.Text.Encoding.Default.GetBytes("ss")
            sck_bririro.Send(byData, 0, byData.Length, SocketFlags.None)
        End If


        Threading.Thread.Sleep(100)
        ' stop_active is cleared only after the start command has been sent and the wait is over.
        ' From then on, a failed periodic send is reported as an error.
        stop_active = False

        ss_started = True
    End Sub
    ''' <summary>
    ''' The text is expected as degrees and minutes with the hemisphere letter last. The first two
    ''' characters are the degrees, and Val reads the leading number and stops at the letter. For
    ''' example, "5212.3456N" gives 52 + 12.3456/60 = "52.205760", and with "S" the result is
    ''' "-52.205760".
    ''' </summary>
    Private Function Gpgga_to_lat(ByVal input As String)
        Dim deg As Int16 = Convert.ToInt16(input.Substring(0, 2))
        Dim min As Double = Val(input) - Val(deg) * 100
        min = min / 60
        If input.ToLower.Contains("s") Then
            ' Format follows the current culture, so a decimal comma is replaced with a dot.
            Return Format(-1 * (deg + min), "0.000000").Replace(",", ".")
        ElseIf input.ToLower.Contains("n") Then
            Return Format(deg + min, "0.000000").Replace(",", ".")
        Else
            Return Format(deg + min, "0.000000").Replace(",", ".")
        End If
    End Function
    ''' <summary>
    ''' The first three characters are the degrees and the next eight are the minutes, so the input
    ''' needs at least eleven characters or Substring throws. For example, "00452.1234E" gives 4 +
    ''' 52.1234/60 = "4.868723", and with "W" the result is "-4.868723".
    ''' </summary>
    Private Function Gpgga_to_long(ByVal input As String)
        Dim deg As Integer = Convert.ToInt16(input.Substring(0, 3))
        Dim min As Single = Convert.ToSingle(Val(input.Substring(3, 8)) / 60)
        If input.ToLower.Contains("w") Then
            Return (Format(-1 * (deg + min), "0.000000")).ToString.Replace(",", ".")
        End If
        Return (Format(deg + min, "0.000000")).ToString.Replace(",", ".")
    End Function
    Private Sub COMPortSelect_update(sender As Object, e As EventArgs) Handles COMPortSelect.DropDown
        ' The port list is rebuilt every time the box drops down, so ports added or removed since
        ' the last time are picked up.
        COMPortSelect.Items.Clear()
        For Each sp As String In IO.Ports.SerialPort.GetPortNames
            If sp <> COMPortSelect.SelectedItem Then
                COMPortSelect.Items.Add(sp)
            End If
        Next
        BRIRIRO_700_vout = ""
    End Sub
    Private Sub COMPortBaudrate_SelectedIndexChanged(sender As Object, e As EventArgs) Handles COMPortBaudrate.SelectedIndexChanged
        ' An open port must be closed before its baud rate can change. It is reopened after the
        ' new rate has been saved for the current user, and a failure to reopen is only reported.
        If Bririro500.IsOpen Then
            Bririro500.Close()
            Threading.Thread.Sleep(100)
            ' CInt throws if the box holds text that is not a number.
            Bririro500.BaudRate = CInt(COMPortBaudrate.Text)
            Dim MyReg As RegistryKey
            MyReg = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If MyReg Is Nothing Then
                MyReg = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            MyReg.SetValue("default_com_baudrate", COMPortBaudrate.Text)
            MyReg.Close()

            Try
                Bririro500.Open()
            Catch ex As Exception
                MessageBox.Show(ex.Message + "line3773")
                TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") + Space(5) + "Cannot change baudrate" + vbNewLine)
            End Try
        Else
            Bririro500.Close()


            ' If the box is empty, the port name comes from the saved "default_com" value. When the
            ' registry subkey is missing, the port keeps its current name.
            If COMPortSelect.Text <> "" Then
                Bririro500.PortName = COMPortSelect.Text
            Else
                Dim MyReg2 As RegistryKey
                MyReg2 = Registry.CurrentUser.OpenSubKey(RegSubKey, False)
                If MyReg2 IsNot Nothing Then
                    Bririro500.PortName = CStr(MyReg2.GetValue("default_com", Bririro500.PortName))
                    MyReg2.Close()
                End If
            End If
            Bririro500.BaudRate = Convert.ToInt32(COMPortBaudrate.Text)
            ' The write timeout is set only here, for a port that was closed. The open-port branch
            ' keeps whatever timeout the port already had.
            Bririro500.WriteTimeout = 500
            Dim MyReg As RegistryKey
            MyReg = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If MyReg Is Nothing Then
                MyReg = Registry.CurrentUser.CreateSubKey(RegSubKey)
            End If
            MyReg.SetValue("default_com_baudrate", COMPortBaudrate.Text)
            MyReg.Close()
        End If
        Label8.Text = ""
    End Sub
End Class
