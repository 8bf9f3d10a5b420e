' Loads and sets up the main form, then handles text and commands arriving from the attached
' device on the UI thread. The load handler raises the process priority and picks which tabs to
' show. It creates the Desktop data folders and restores saved settings from the registry. It then
' checks that a local network address shares the device's subnet and sizes the per-device state
' lists. Later, the serial receive path builds lines in TxtBxCPTest, and
' Bririro500_receive_command watches their last full line to start and stop a test.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports System.Management
Imports System.Math
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports Microsoft.Win32
Imports SpreadsheetLight
Imports Packet = DorraNex.Mainform.Controlpoint
Partial Friend Class Mainform
    Inherits System.Windows.Forms.Form

    Private Sub Mainform_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Process and UI thread both run at high priority, so timers and receive handling on this
        ' thread are less likely to be delayed by other programs.
        Process.GetCurrentProcess.PriorityClass = ProcessPriorityClass.High
        Thread.CurrentThread.Priority = ThreadPriority.Highest

        Text = "BRIRIRO-Connect v" + My.Application.Info.Version.ToString
        ' Tabs are removed from the strip rather than hidden, so re-showing one means inserting it
        ' back at an index.
        TabControl1.TabPages.Remove(TabAdvanced) 'advanced is not shown by default
        TabControl1.TabPages.Remove(TabOrca) 'orca is not shown by default
        TabControl1.TabPages.Remove(TabBMS2)


        ' Each USB entry whose device id starts with the 21 characters in CheckValue turns on
        ' advanced mode. With 5 tabs present, TabAdvanced is inserted at index 4, just before the
        ' last tab. A second matching device only refreshes the strip, so the tab is never added
        ' twice.
        For Each USB In USBCollection
            If Mid(USB("deviceid"), 1, 21) = CheckValue Then
                tabsInTabStrip = TabControl1.TabCount
                AdvancedMode = True
                If TabControl1.TabPages.Contains(TabAdvanced) Then
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabAdvanced)
                End If
            End If
        Next
        KillThreads = True ' I wish I didn't have to use this, but Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length >> 1 > 0 is not working in this case
        Dim count As Integer = 0
        ' Counts every running process that has the program's executable name, this instance
        ' included, so a count above 1 means another copy is already running.
        For Each proc As Process In Process.GetProcessesByName("BRIRIRO-Connect")
            count = count + 1
        Next
        If count > 1 Then
            ' When more than one process has this name, only this instance is killed; the one
            ' already running is kept.
            For Each proc As Process In Process.GetProcessesByName("BRIRIRO-Connect")
                If proc.Id = Process.GetCurrentProcess.Id Then
                    proc.Kill()
                End If
            Next
        End If
        MaximizeBox = False 'disable maximize

        ' CreateDirectory does nothing when a folder already exists and creates missing parents,
        ' so these calls are safe to repeat on every start. Windows accepts the mixed '/' and '\'
        ' separators.
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop, "BRIRIRO-700")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700", "Raw data")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700", "Calibration files")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Calibration files", "PLTest")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data", "Validation")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data", "WireLine")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700", "Processed data")) 'creat program data directory
        IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Processed data", "WireLine")) 'creat program data directory
        ' Start stays disabled until a later step enables it.
        BtnStart.Enabled = False

        cone_count = 0
        ' The receive thread object is only created here; it is not started, so Rec_bririro runs
        ' only once something calls Start on it.
        sck_bririro_receive = New Thread(AddressOf Rec_bririro) 'This is not the place to initialize the thread i guess, but until i have better code, this will do

        ' The combo box lists only the serial ports present at load time; ports plugged in later
        ' are not shown.
        For Each sp As String In SerialPort.GetPortNames() 'get portnames for combobox
            COMPortSelect.Items.Add(sp)
        Next
        COMPortSelect.SelectedIndex = -1

        ready_update_sample = True 'allow loading all items, not just item 0

        Init_label() 'start all labels, clean the mess

        TxtBxCPTest.Visible = False 'hide ascii receive textbox

        TxtBxRawDataLocation.Enabled = False 'disable textbox
        TxtBxRawCalibrationLocation.Enabled = False 'disable textbox


        ' The key is opened read-only. If it does not exist, SubKey is Nothing and the first
        ' GetValue throws. The catch below then logs it, and every later setting in this block
        ' keeps its designer value.
        Dim SubKey As RegistryKey = Registry.CurrentUser.OpenSubKey(RegSubKey, False) ' reading location and comport settings
        Try
            ' Each setting is read the same way: a non-empty stored value wins, otherwise a
            ' built-in default is used. The IP box and the IP field are kept equal because
            ' SubnetChecker later reads the box.
            If SubKey.GetValue("GMEIP") <> "" Then
                TxtBxBRIRIRO700IP.Text = SubKey.GetValue("GMEIP")
                IP = TxtBxBRIRIRO700IP.Text
            Else
                TxtBxBRIRIRO700IP.Text = "192.168.42.137"
                IP = "192.168.42.137"
            End If

            Try
                ' A ping with a 100 ms timeout and a further 100 ms pause. Failures are swallowed,
                ' so an unreachable device never stops loading.
                My.Computer.Network.Ping(IP, 100)
                Thread.Sleep(100)
            Catch ex As Exception
            End Try


            If SubKey.GetValue("default_raw") <> "" Then
                TxtBxRawDataLocation.Text = SubKey.GetValue("default_raw")
            Else
                TxtBxRawDataLocation.Text = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Raw data"
            End If
            If SubKey.GetValue("default_cal") <> "" Then
                TxtBxRawCalibrationLocation.Text = SubKey.GetValue("default_cal")
            Else
                TxtBxRawCalibrationLocation.Text = My.Computer.FileSystem.SpecialDirectories.Desktop + "\BRIRIRO-700\Calibration files"
            End If

            ' The stored text is copied into the box first. The index is then set only for the
            ' five listed rates, so any other stored rate keeps just its text.
            If SubKey.GetValue("default_com_baudrate") <> "" Then
                Try
                    Dim com_baudrate = SubKey.GetValue("default_com_baudrate")
                    COMPortBaudrate.Text = com_baudrate

                    If com_baudrate = "9600" Then
                        COMPortBaudrate.SelectedIndex = 0
                    ElseIf com_baudrate = "19200" Then
                        COMPortBaudrate.SelectedIndex = 1
                    ElseIf com_baudrate = "38400" Then
                        COMPortBaudrate.SelectedIndex = 2
                    ElseIf com_baudrate = "57600" Then
                        COMPortBaudrate.SelectedIndex = 3
                    ElseIf com_baudrate = "115200" Then
                        COMPortBaudrate.SelectedIndex = 4
                    End If
                Catch ex As Exception
                    Console.WriteLine("default_com_baudrate")
                    Console.WriteLine(ex)
                End Try
            Else
                COMPortBaudrate.SelectedIndex = 0
            End If

            If SubKey.GetValue("default_com") <> "" Then
                Try
                    ' Each non-matching port clears the selection until the stored name is found.
                    ' If the stored port is absent, the box ends with nothing selected.
                    For Each portname In COMPortSelect.Items
                        If portname = SubKey.GetValue("default_com") Then
                            COMPortSelect.Text = SubKey.GetValue("default_com")
                            Exit For
                        Else
                            COMPortSelect.SelectedIndex = -1
                        End If
                    Next
                Catch ex As Exception
                    Console.WriteLine("default_com")
                    Console.WriteLine(ex)
                End Try
            Else
                COMPortSelect.SelectedIndex = -1
            End If

            If SubKey.GetValue("autoscan") <> "" Then
                ' Only the exact string "True" checks the box. Any other stored value, such as
                ' "true", leaves it unchecked.
                auto_check.Checked = IIf(SubKey.GetValue("autoscan") = "True", True, False)
            Else
                auto_check.Checked = False
            End If
            If SubKey.GetValue("CPTestAlarm") <> "" Then
                ChcBoxCPTestAlarm.Checked = IIf(SubKey.GetValue("CPTestAlarm") = "True", True, False)
            Else
                ChcBoxCPTestAlarm.Checked = False
            End If

            If SubKey.GetValue("lastrecord") <> "" Then
                TxtBxFlashRecordBefore.Text = SubKey.GetValue("lastrecord")
            End If

            ' Unlike the other check boxes, the watchdog defaults to checked when nothing is
            ' stored.
            If SubKey.GetValue("watchdog") <> "" Then
                ChcBoxWatchdog.Checked = IIf(SubKey.GetValue("watchdog") = "True", True, False)
            Else
                ChcBoxWatchdog.Checked = True
            End If

            ' inverted holds a sign: -1 when the inversion box is checked and 1 otherwise, so it
            ' can be multiplied into readings.
            If SubKey.GetValue("invertion") <> "" Then
                cb_inv.Checked = IIf(SubKey.GetValue("invertion") = "True", True, False)
                If cb_inv.Checked Then
                    inverted = -1
                Else
                    cb_inv.Checked = False
                    inverted = 1
                End If
            Else
                cb_inv.Checked = False
                inverted = 1
            End If
            If SubKey.GetValue("orca_id") <> "" Then
                ' The stored ID is kept both in restart_ec and in the recorder ID box.
                restart_ec = SubKey.GetValue("orca_id")
                DigiRecorderID.Text = SubKey.GetValue("orca_id")
            Else
                DigiRecorderID.Text = ""
            End If
            If SubKey.GetValue("orca_status") <> "" Then
                TxtBxOrcaMode.Text = SubKey.GetValue("orca_status")
            Else
                TxtBxOrcaMode.Text = ""
            End If
            If SubKey.GetValue("orca_running_avarage") <> "" Then
                TxtBxRunningAvarageSize.Text = SubKey.GetValue("orca_running_avarage")
            Else
                TxtBxRunningAvarageSize.Text = "10"
            End If


            ' Interval is the period in milliseconds, so 5 Hz gives 1000 / 5 = 200 ms and 2 Hz
            ' gives 500 ms. The 10 Hz setting uses 92 ms rather than 100. A missing or other value
            ' leaves the designer interval and text.
            If SubKey.GetValue("refreshrate") = "10" Then
                RefreshTimer_update_new.Interval = 92
                FreqOutSelect.Text = "10 Hz"
            ElseIf SubKey.GetValue("refreshrate") = "5" Then
                RefreshTimer_update_new.Interval = 200
                FreqOutSelect.Text = "5 Hz"
            ElseIf SubKey.GetValue("refreshrate") = "2" Then
                RefreshTimer_update_new.Interval = 500
                FreqOutSelect.Text = "2 Hz"
            End If
            ' The second argument of GetValue is returned when the value is absent, so both
            ' factors default to 1.
            SheaveConversionFactorDistance = SubKey.GetValue("SheaveConversionFactorDistance", 1)
            SheaveLoadConversionFactor = SubKey.GetValue("SheaveLoadConversionFactor", 1)
            If SubKey.GetValue("orcagui") = "True" Then
                ChcBoxOrca.Checked = True
            Else
                ChcBoxOrca.Checked = False
            End If
            If SubKey.GetValue("MemoMode") = "True" Then
                ChcBoxMemo.Checked = True
            Else
                ChcBoxMemo.Checked = False
            End If

        Catch ex As Exception
            Console.WriteLine("registry error")
            Console.WriteLine(ex.Message)
        End Try
        ' The key is closed outside the Try, so it is released even when reading a value threw.
        If SubKey IsNot Nothing Then
            SubKey.Close()
        End If

        ' SubnetChecker may open modal message boxes, so the form can wait on the user here before
        ' it finishes loading.
        SubnetChecker()

        ' With auto scan on, the scan, create and storage buttons are locked and the start-up
        ' procedure runs straight away. Otherwise the user is told to press scan.
        If auto_check.Checked Then
            BtnScan.Enabled = False
            BtnCreateNew.Enabled = False
            BtnChangeRawDataFileStorage.Enabled = False
            BtnChangeCalibrationFileStorage.Enabled = False
            Startup_del()
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Press scan button To start the system" & vbCrLf)
        End If

        ' for new multiple cone database
        Dim Default_buff_list As New List(Of String) From {""}
        ' Adds one entry per device index to each list, so each list holds entries 0 to
        ' MaxNumberOfDevices - 1 and can be indexed by device number. Every pidList_buffer slot
        ' points to the same Default_buff_list object until a slot is given a new list.
        For b = 0 To MaxNumberOfDevices - 1
            NoMessageStopwatchList.Add(New Stopwatch)
            Error_PIDList.Add(False)
            GSN_LostList.Add(False)
            GSN_RdList.Add(False)
            no_aconeList.Add(False)
            syningList.Add(False)
            with_t_List.Add(False)
            pidList.Add("")
            pidList_String.Add("")
            pidList_buffer.Add(Default_buff_list)
            firmware_pidList.Add("")
            zeroft_List.Add(0)
            temp_ee_cbList.Add("")

        Next

        ' Controls_call runs only when the Orca option was restored as checked, after all settings
        ' and device lists are ready.
        If ChcBoxOrca.Checked Then
            Controls_call()
        End If

        ' When memo mode is off, its tab is removed, so code that shows it later must insert it
        ' again.
        If ChcBoxMemo.Checked Then
            LoadMemoDevicesFromFile()
        Else
            TabControl1.TabPages.Remove(TabMemoData)
        End If

        ' The stop button on the BMS2 tab shares the main Stopbutton handler.
        AddHandler BtnStopComFromBMS2.Click, AddressOf Me.Stopbutton

    End Sub

    ''' <summary>
    ''' Marks the device IP red when no IPv4 address of this computer shares its first three octets.
    ''' In the first pass, a mismatch also asks the user about the device's power light.
    ''' </summary>
    Public Sub SubnetChecker()
        Dim ip_names As IPAddress()
        Dim iprows As Integer
        Dim o As Boolean = False
        Dim host As String
        Dim counter As Integer
        '########### sub loop check
        Try
            host = TxtBxBRIRIRO700IP.Text
            host = host.Split(".")(0) & "." & host.Split(".")(1) & "." & host.Split(".")(2)
            ip_names = Dns.GetHostEntry(Dns.GetHostName).AddressList
            iprows = ip_names.Length - 1
            For counter = 0 To iprows
                ' Only addresses whose text contains a dot are compared, which passes over plain
                ' IPv6 entries in the host's address list.
                If ip_names(counter).ToString.Contains(".") Then
                    If ip_names(counter).ToString.Split(".")(0) & "." & ip_names(counter).ToString.Split(".")(1) & "." & ip_names(counter).ToString.Split(".")(2) = host Then
                        o = True
                    End If
                End If
            Next

            If o = True Then
                TxtBxBRIRIRO700IP.ForeColor = Color.Black
            Else

                TxtBxBRIRIRO700IP.ForeColor = Color.Red
                Dim Result As Integer = MessageBox.Show("Is the BRIRIRO-700 power button green?", "Warning", MessageBoxButtons.YesNo)
                If Result = DialogResult.No Then
                    MessageBox.Show("Please powerup the BRIRIRO-700 by pressing the power button Or wait For the power light To turn green, when the power button was allready pressed.")
                ElseIf Result = DialogResult.Yes Then
                    MessageBox.Show("The ethernet configuration of this computer does not match the ethernet configuration of the BRIRIRO-700. It's very unlikly that you can communicate with the BRIRIRO-700. Download the ""COM configuration guide"" from the Help tab and follow the instructions in chapter 2.", "Ethernet configuration warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        Catch ex As Exception
            Console.WriteLine("SubnetChecker error!")
        End Try

        '*********** sub loop check
        Try
            host = TxtBxBRIRIRO700IP.Text
            host = host.Split(".")(0) & "." & host.Split(".")(1) & "." & host.Split(".")(2)

            ip_names = Dns.GetHostEntry(Dns.GetHostName).AddressList
            ' The second pass starts halfway through the address list. Because o is not reset, it
            ' cannot undo a match found in the first pass; it only sets the colour again, without
            ' any dialog.
            counter = ip_names.Length / 2

            iprows = ip_names.Length - 1
            For counter = counter To iprows
                If ip_names(counter).ToString.Contains(".") Then
                    If ip_names(counter).ToString.Split(".")(0) & "." & ip_names(counter).ToString.Split(".")(1) & "." & ip_names(counter).ToString.Split(".")(2) = host Then
                        o = True
                    End If
                End If
            Next

            If o = True Then
                TxtBxBRIRIRO700IP.ForeColor = Color.Black
            Else
                TxtBxBRIRIRO700IP.ForeColor = Color.Red

            End If

        Catch ex As Exception
            Console.WriteLine("BRIRIRO700 id error:")
            Console.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Decodes with ASCII whatever the function name says, so any byte above 127 becomes '?'.
    ''' </summary>
    Private Function UnicodeBytesToString(bytes As Byte()) As String
        Return System.Text.Encoding.ASCII.GetString(bytes)
    End Function

    ''' <summary>
    ''' Invoke is synchronous, so a worker thread calling this waits until the UI thread has
    ''' appended the timestamped line.
    ''' </summary>
    Public Sub Update_reconnect_status(ByVal _input As String)
        If Me.InvokeRequired Then
            Dim d As New update_reconnect(AddressOf Update_reconnect_status)
            Me.Invoke(d, New Object() {_input})
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & _input & vbCrLf) 'display in q box
        End If
    End Sub

    ''' <summary>
    ''' Makes sure Start_up_procedure always runs on the UI thread. From the load handler it is
    ''' called directly, because no marshalling is needed there.
    ''' </summary>
    Public Sub Startup_del()
        If Me.InvokeRequired Then
            Dim d As New start_up_delegate(AddressOf Startup_del)
            Me.Invoke(d)
        Else
            Start_up_procedure()
        End If
    End Sub

    ''' <summary>
    ''' Runs Disc on the UI thread, blocking a worker caller until it returns.
    ''' </summary>
    Public Sub Rec_dis_delegate()
        If Me.InvokeRequired Then
            Dim d As New rec_dis(AddressOf Rec_dis_delegate)
            Me.Invoke(d)
        Else
            Disc()
        End If
    End Sub

    ''' <summary>
    ''' Received bytes build up in bririro500_received_string until a chunk that is exactly "Q"
    ''' arrives, which ends one line in TxtBxCPTest. The checks below then read the text box, not
    ''' the raw input.
    ''' </summary>
    Public Sub Bririro500_receive_command(ByVal _input As Byte())
        If Me.InvokeRequired Then
            Dim d As New bririro500_received(AddressOf Bririro500_receive_command)
            Me.Invoke(d, New Object() {_input})
        Else
            Try
                Dim da As String = UnicodeBytesToString(_input)
                If Not da = "Q" Then
                    bririro500_received_string += da
                Else
                    TxtBxCPTest.AppendText(bririro500_received_string & vbCrLf)
                    bririro500_received_string = ""
                End If

                Dim r2 As New Text.RegularExpressions.Regex("T010G")
                ' Counts "T010G" across the whole text box. The memo pre-test step runs only while
                ' exactly one such match exists and neither a test nor memo reading has begun.
                Dim match2 = r2.Matches(TxtBxCPTest.Text).Count
                If match2 = 1 And cptest_started = False And MemoStarted = False Then
                    If ChcBoxMemo.Checked Then
                        Console.WriteLine("Get Memo recordnumbers pre test")
                        MemoStarted = True
                        GetMemoRecordNumbersBeginTest()
                    End If
                End If ' pre test memo

                If TxtBxCPTest.Lines.Length > 3 Then
                    ' Every appended line ends in CRLF, so the last entry of Lines is empty, and
                    ' Lines.Length - 2 is the most recently completed line. The test starts when
                    ' that line is one of the four start strings.
                    If (TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010GG" _
                        Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010GG") And cptest_started = False Then

                        test_count += 1 '-----------Checkcounter
                        CycleCounter = 0  '---- reset cyclecounter
                        TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "CPTest started With " & active_cone_type & vbCrLf)
                        WriteLog("CPTest started With " & active_cone_type & Space(10) & DateTime.Now.ToString("H:mm") & vbCrLf)
                        Console.WriteLine("CPTest started")
                        cptest_started = True
                        gps_update = True
                        ' The current depth at the start is stored as the offset for this test.
                        offset_ec = current_depth_new 'untested
                        cpt_stop_p1 = False
                        cpt_stop_p2 = False
                    End If
                    ' The stop checks also run on the same call that started the test, so the
                    ' starting line can already set one stop flag. The test stops only after a
                    ' line that sets cpt_stop_p1 and a line that sets cpt_stop_p2 have both been
                    ' seen.
                    If cptest_started Then
                        If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010CT010GG" Then
                            cpt_stop_p1 = True
                        End If
                        If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010G" Or TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "T010GG" And cpt_stop_p1 Then
                            cpt_stop_p2 = True
                        End If
                        If cpt_stop_p1 And cpt_stop_p2 Then
                            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "CPTest stopped With " & active_cone_type & vbCrLf)
                            RefreshTimer_update_new.Stop() 'Stopping refreshtimer
                            RefreshTimer_send_new.Stop() ' Stopping refreshtimer
                            Try
                                ' Buffer_ns is sent to the device after both refresh timers stop.
                                ' A send failure is logged, and shutdown goes on regardless.
                                sck_bririro.Send(Buffer_ns, 0, Buffer_ns.Length, SocketFlags.None)
                            Catch ex As Exception
                                Console.WriteLine(ex)
                            End Try
                            Thread.Sleep(100)
                            cptest_started = False

                            MemoStarted = False

                            ' Clearing the text box empties Lines, so the same start line cannot
                            ' start a new test on the next chunk.
                            TxtBxCPTest.Clear()
                            keepdumping = False
                            Thread.Sleep(100)

                            Console.WriteLine(function_code)

                            Try
                                all_rec_raw.Clear()
                            Catch ex As Exception
                                MessageBox.Show(ex.Message & "line144")
                            End Try

                            ' Every device's no-message stopwatch is stopped and zeroed, so timing
                            ' starts fresh for the next test.
                            For x = 0 To MaxNumberOfDevices - 1
                                NoMessageStopwatchList(x).Stop()
                                NoMessageStopwatchList(x).Reset()
                            Next

                            ' With memo mode on, the end-of-test memo step runs instead of
                            ' Startup.
                            If ChcBoxMemo.Checked Then
                                Console.WriteLine("Get Memo recordnumbers post test")
                                GetMemoRecordNumbersEndTest()
                            Else
                                Startup()
                            End If
                        End If
                        ' unknow how to reuse controlroom procedure 
                        If OptionCPTALARM = True AndAlso CPTAlarmable = True AndAlso TxtBxCPTest.Lines.Length > 3 Then
                            If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X1T010C" Then
                                Try
                                    Switchoff_jb_io(active_ec)
                                Catch ex As Exception
                                    Console.WriteLine(ex)
                                End Try
                            End If
                            If TxtBxCPTest.Lines(TxtBxCPTest.Lines.Length - 2) = "X0T010C" Then
                                Try
                                    Switchon_jb_io(active_ec)
                                Catch ex As Exception
                                    Console.WriteLine(ex)
                                End Try
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                Console.WriteLine(ex.Message & "line188")
            End Try
        End If
    End Sub


    Public Sub Bririro_receive_command(ByVal _byte As Byte())
        If Me.InvokeRequired Then
            Dim d As New bririro_command(AddressOf Bririro_receive_command)
            Me.Invoke(d, New Object() {_byte})
        End If
    End Sub
    ''' <summary>
    ''' Writes the bytes to the Bririro500 serial port on the UI thread, decoded with the system
    ''' default code page. Nothing is sent while the port is closed.
    ''' </summary>
    Public Sub Bririro_receive_write(ByVal _byte As Byte())

        If Me.InvokeRequired Then
            Dim d As New bririro_write_data(AddressOf Bririro_receive_write)
            Me.Invoke(d, New Object() {_byte})
        Else
            If Bririro500.IsOpen Then
                Bririro500.Write(System.Text.Encoding.Default.GetString(_byte))
            End If
        End If
    End Sub

End Class
