Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.IO.Ports
Imports System.Transactions
Imports System.Data.SqlClient
Imports GeomilMemo
Imports System.Diagnostics
Imports System.Management

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created in Mainform_Load to run Rec_bririro, but not started there.
    ''' </summary>
    Dim sck_bririro_receive As System.Threading.Thread

    Dim USB As ManagementObject
    ''' <summary>
    ''' Snapshot of TabControl1.TabCount taken before tabs are inserted, so several inserts can be
    ''' positioned against the same original count.
    ''' </summary>
    Dim tabsInTabStrip As Short


    Dim DorraNexProcess As Process


    Friend WithEvents TxtBxCompanyName As TextBox
    Friend WithEvents TxtBxClient As TextBox
    Friend WithEvents ChcKBxWarningStatus As CheckBox
    Friend WithEvents CheckBoxAutodiscovery As CheckBox
    Friend WithEvents CheckBoxAutoDiscoveryDelay As CheckBox
    Friend WithEvents ChckBxCommunicationQuality As CheckBox

    Private Sub Mainform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' LocalDB opens the .mdf by attaching it from this path, so the file must exist at that
        ' desktop location when a connection is opened.
        SQLFileConnectionString = "Data Source=(LocalDB)\MSSQLLocalDB;" &
                              "AttachDbFilename=""" & My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Database\" & "BRIRIRO-Connect database" & ".mdf"";" &
                              "Integrated Security=True"

        LoadGefTab()


        ' Sixteen zero entries are appended; the list is never cleared first, so a second load
        ' would leave 32 entries.
        For i = 0 To 15
            MessageReceivedDevice.Add(0)
        Next


        ' Raises the whole process to High priority and the UI thread to Highest.
        DorraNexProcess = Process.GetCurrentProcess()
        DorraNexProcess.PriorityClass = ProcessPriorityClass.High
        Thread.CurrentThread.Priority = ThreadPriority.Highest

        Me.Text = "BRIRIRO-Connect v" & My.Application.Info.Version.ToString

        ' All optional tabs start hidden; the USB check, the host-name check and the orcagui
        ' setting below add some of them back.
        TabControl1.TabPages.Remove(TabAdvanced)
        TabControl1.TabPages.Remove(TabOrca)
        TabControl1.TabPages.Remove(TabPageGEF)
        TabControl1.TabPages.Remove(TabBMS2)
        TabControl1.TabPages.Remove(TabUXO)


        ' USBCollection must already hold the WMI query result when the form loads. The first 21
        ' characters of each device id are compared with CheckValue and CheckValue2, and any match
        ' turns on AdvancedMode.
        For Each USB In USBCollection
            Console.WriteLine(Mid(USB("deviceid"), 1, 21))
            If Mid(USB("deviceid"), 1, 21) = CheckValue Or Mid(USB("deviceid"), 1, 21) = CheckValue2 Then 'if bms2 is connected to USB
                tabsInTabStrip = TabControl1.TabCount
                AdvancedMode = True
                If TabControl1.TabPages.Contains(TabAdvanced) Then
                    TabControl1.Refresh()
                Else
                    ' Inserting at TabCount - 1 places the tab just before the current last tab;
                    ' the Contains check stops it being added twice when several devices match.
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabAdvanced)
                End If
            End If
        Next

        KillThreads = True

        'prevent multiple instances of BRIRIRO-Connect
        Dim counter As Integer = 0
        ' Counts running processes with this executable name. When there is more than one, only
        ' this process is killed; the one already running is kept.
        For Each clsProcess As Process In Process.GetProcessesByName("BRIRIRO-Connect")
            counter = counter + 1
        Next


        Dim processes() As Process
        If counter > 1 Then
            processes = Process.GetProcessesByName("BRIRIRO-Connect")

            For Each p In processes
                If p.Id = Process.GetCurrentProcess.Id Then p.Kill()
            Next
        End If

        Me.MaximizeBox = False

        ' CreateDirectory also creates any missing parent folders and does nothing for folders
        ' that already exist, so this runs safely on every start. Windows accepts the mixed "/"
        ' and "\" separators.
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop, "BRIRIRO-700"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700", "Raw data"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700", "Calibration files"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Calibration files", "PLTest"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data", "Validation"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data", "WireLine"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data", "UXO"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700", "Processed data"))
        System.IO.Directory.CreateDirectory(String.Format("{0}/{1}", My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Processed data", "WireLine"))

        BtnStart.Enabled = False 'the start button should be disabled until the scan button has been pressed

        cone_count = 0

        ' The thread object only binds Rec_bririro here; starting it is left to other code.
        sck_bririro_receive = New System.Threading.Thread(New ThreadStart(AddressOf Rec_bririro)) 'initiate UDP connection thread


        For Each sp As String In System.IO.Ports.SerialPort.GetPortNames() 'filling the combobox with names of COM ports
            COMPortSelect.Items.Add(sp)
        Next
        ' No port is preselected; the saved "default_com" value may select one further down.
        COMPortSelect.SelectedIndex = -1


        ready_update_sample = True 'Ready to update the sample variable (lost some data otherwise)

        '''''''''''''''''befor connect part initiate all labels

        Init_label()

        If AdvancedMode Then
            TxtBxCPTest.Visible = True 'When use find a BRIRIRO-700 this value determines the CP test time.
        Else
            TxtBxCPTest.Visible = False
        End If

        TxtBxRawDataLocation.Enabled = False
        TxtBxRawCalibrationLocation.Enabled = False


        ' A failure on any of these settings skips the remaining ones in the block, leaving those
        ' checkboxes at their designer values.
        Try
            'Settings for alarm windows
            ChcKBxWarningStatus.Checked = My.Settings.WarningAsStaus

            CheckBoxAutodiscovery.Checked = My.Settings.Autodiscovery
            CheckBoxAutoDiscoveryDelay.Checked = My.Settings.AutodiscoveryDelay
            ChckBxCommunicationQuality.Checked = My.Settings.QualityAsStaus

        Catch ex As Exception

        End Try

        Dim regkey As Microsoft.Win32.RegistryKey
        ' Opened writable. The comparisons below run with late binding, so a missing value
        ' (Nothing) compares equal to "" and falls through to the default branch.
        regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)

        Try
            If regkey.GetValue("GMEIP") <> "" Then
                TxtBxBRIRIRO700IP.Text = regkey.GetValue("GMEIP")
                IP = TxtBxBRIRIRO700IP.Text
            Else
                TxtBxBRIRIRO700IP.Text = "192.168.42.137"
                IP = "192.168.42.137"
            End If

            Try 'Lower time out ping (1second by default)
                ' Only the 100 ms timeout is set; the result is discarded and any exception is
                ' ignored, so an unreachable instrument never stops the load.
                My.Computer.Network.Ping(IP, 100)

                Threading.Thread.Sleep(100)
            Catch ex As Exception

            End Try


            If regkey.GetValue("default_raw") <> "" Then
                TxtBxRawDataLocation.Text = regkey.GetValue("default_raw")
            Else
                TxtBxRawDataLocation.Text = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Raw data"
            End If

            If regkey.GetValue("default_cal") <> "" Then
                TxtBxRawCalibrationLocation.Text = regkey.GetValue("default_cal")
            Else
                TxtBxRawCalibrationLocation.Text = My.Computer.FileSystem.SpecialDirectories.Desktop & "\BRIRIRO-700\Calibration files"
            End If

            'Default com port baudrate
            If regkey.GetValue("default_com_baudrate") <> "" Then
                ' The stored text is shown first. Known rates are then mapped to list indexes 0 to
                ' 4 in ascending order, for example "38400" selects index 2; an unknown rate stays
                ' as plain text with no selected item.
                Try
                    Dim index = regkey.GetValue("default_com_baudrate")
                    COMPortBaudrate.Text = index
                    If index = "9600" Then
                        COMPortBaudrate.SelectedIndex = 0
                    ElseIf index = "19200" Then
                        COMPortBaudrate.SelectedIndex = 1
                    ElseIf index = "38400" Then
                        COMPortBaudrate.SelectedIndex = 2
                    ElseIf index = "57600" Then
                        COMPortBaudrate.SelectedIndex = 3
                    ElseIf index = "115200" Then
                        COMPortBaudrate.SelectedIndex = 4
                    End If

                Catch ex As Exception
                    Console.WriteLine("default_com_baudrate")
                    Console.WriteLine(ex)
                End Try
            Else    'Default baudrate 9600
                COMPortBaudrate.SelectedIndex = 0
            End If

            ' Under Mono, closing another handle of this key closes this one too; the change handlers of
            ' the boxes set here close theirs, so the key is opened again after each.
            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regkey.GetValue("default_com") <> "" Then
                Try
                    ' Each non-matching item clears the selection and a match sets the text and
                    ' stops. With items COM1 and COM3 and COM3 saved, COM1 clears the selection
                    ' and COM3 selects it; a saved port that is not present leaves nothing
                    ' selected.
                    For Each itm In COMPortSelect.Items
                        If itm = regkey.GetValue("default_com") Then
                            COMPortSelect.Text = regkey.GetValue("default_com")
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

            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regkey.GetValue("autoscan") <> "" Then
                ' Only the exact string "True" checks the box; any other stored text unchecks it.
                auto_check.Checked = IIf(regkey.GetValue("autoscan") = "True", True, False)
            Else
                auto_check.Checked = False
            End If

            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regkey.GetValue("CPTestAlarm") <> "" Then
                ChcBoxCPTestAlarm.Checked = IIf(regkey.GetValue("CPTestAlarm") = "True", True, False)
            Else
                ChcBoxCPTestAlarm.Checked = False
            End If

            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)

            ' A missing value is written as the GSNTimeout field into the application key; an
            ' existing value is shown as stored and used as the timeout.
            If regkey.GetValue("GSNTimeout") Is Nothing Then
                regkey.SetValue("GSNTimeout", GSNTimeout)
                MskTxtBxTimeout.Text = 2000
            Else
                MskTxtBxTimeout.Text = regkey.GetValue("GSNTimeout")
                GSNTimeout = regkey.GetValue("GSNTimeout")
            End If


            If regkey.GetValue("lastrecord") <> "" Then
                ' Left-pads the stored record to eight characters, so "123" is shown as
                ' "00000123". When the value is missing, the textbox keeps its designer text.
                TxtBxFlashRecordBefore.Text = regkey.GetValue("lastrecord").PadLeft(8, "0")
            End If

            If regkey.GetValue("watchdog") <> "" Then
                ChcBoxWatchdog.Checked = IIf(regkey.GetValue("watchdog") = "True", True, False)
            Else
                ' The watchdog is on by default when no value is stored, unlike the other
                ' checkboxes, which default to off.
                ChcBoxWatchdog.Checked = True
            End If

            'Invertion button
            If regkey.GetValue("invertion") <> "" Then
                cb_inv.Checked = IIf(regkey.GetValue("invertion") = "True", True, False)
                If cb_inv.Checked = True Then
                    inverted = -1
                Else
                    cb_inv.Checked = False
                    inverted = 1
                End If
            Else
                cb_inv.Checked = False
                inverted = 1
            End If

            'OrcaTab
            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regkey.GetValue("orca_id") <> "" Then
                ' restart_ec is only assigned when an id is stored; otherwise it keeps its
                ' previous value.
                restart_ec = regkey.GetValue("orca_id")
                DigiRecorderID.Text = regkey.GetValue("orca_id")
            Else
                DigiRecorderID.Text = ""
            End If

            If regkey.GetValue("orca_status") <> "" Then
                TxtBxOrcaMode.Text = regkey.GetValue("orca_status")
            Else
                TxtBxOrcaMode.Text = ""
            End If

            If regkey.GetValue("orca_running_avarage") <> "" Then
                TxtBxRunningAvarageSize.Text = regkey.GetValue("orca_running_avarage")
            Else
                TxtBxRunningAvarageSize.Text = "10"
            End If

            If regkey.GetValue("refreshrate") = "10" Then 'refresh rate is 10hz (timerinterval = 1000/10 = 100ms)
                ' Only "10", "5" and "2" change the timer; any other or missing value leaves the
                ' interval and FreqOutSelect as the designer set them.
                RefreshTimer_update_new.Interval = 92
                FreqOutSelect.Text = "10 Hz"
            ElseIf regkey.GetValue("refreshrate") = "5" Then
                RefreshTimer_update_new.Interval = 200
                FreqOutSelect.Text = "5 Hz"
            ElseIf regkey.GetValue("refreshrate") = "2" Then
                RefreshTimer_update_new.Interval = 500
                FreqOutSelect.Text = "2 Hz"
            End If

            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            ' The default of 1 is used when the value is absent, and the stored object is
            ' converted to Decimal by late binding.
            SheaveConversionFactorDistance = regkey.GetValue("SheaveConversionFactorDistance", 1)

            SheaveLoadConversionFactor = regkey.GetValue("SheaveLoadConversionFactor", 1)

            If regkey.GetValue("orcagui") = "True" Then
                ChcBoxOrca.Checked = True
                ' The count is captured once. With four tabs A B C D, GEF goes in at index 2 (A B
                ' GEF C D), then Orca at index 3 (A B GEF Orca C D), so both end up before the
                ' last two original tabs.
                tabsInTabStrip = TabControl1.TabCount
                If TabControl1.TabPages.Contains(TabPageGEF) Then
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 2, TabPageGEF)
                End If

                If TabControl1.TabPages.Contains(TabOrca) Then
                    TabControl1.Refresh()
                Else
                    TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabOrca)
                End If
            Else
                ChcBoxOrca.Checked = False
            End If

            regkey = Registry.CurrentUser.OpenSubKey(RegSubKey, True)
            If regkey.GetValue("MemoMode") = "True" Then
                ChcBoxMemo.Checked = True
            Else
                ChcBoxMemo.Checked = False
            End If

            If regkey.GetValue("SpecialOrcaProcedure") = "True" Then
                OrcaDiscoveryHelper = True
            Else
                OrcaDiscoveryHelper = False
            End If

        Catch ex As Exception
            Console.WriteLine("registry error")
            Console.WriteLine(ex.Message)
        End Try

        If regkey IsNot Nothing Then regkey.Close()

        If OrcaDiscoveryHelper = True Then
            Dim ArraySubkeyNames() As String

            ' Reads the value names of this key, not its subkeys, and appends each name to
            ' OrcaDiscoveryHelperList.
            Dim strSubkeyString As String = "SOFTWARE\\Garveno Equipment\\BRIRIRO-Connect\\SpecialOrcaProcedureAddresses"

            Dim regkey2 As Microsoft.Win32.RegistryKey
            regkey2 = Registry.CurrentUser.OpenSubKey(strSubkeyString, True)


            ArraySubkeyNames = regkey2.GetValueNames

            For Each Entry In ArraySubkeyNames
                OrcaDiscoveryHelperList.Add(Entry)
            Next
            regkey2.Close()
        End If


        ' Runs after the IP textbox has been filled, because SubnetChecker takes the subnet from
        ' that text.
        SubnetChecker()

        ' The scan, create and storage buttons are disabled so user input cannot interfere while
        ' Startup_del runs the start-up procedure straight away on this UI thread.
        If auto_check.Checked Then
            'pause the user input during automatic connect
            BtnScan.Enabled = False
            BtnCreateNew.Enabled = False


            BtnChangeRawDataFileStorage.Enabled = False
            BtnChangeCalibrationFileStorage.Enabled = False
            Startup_del()


        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & "Press scan button To start the system" & vbCrLf)
        End If


        If ChcBoxOrca.Checked Then
            Controls_call()
        End If

        If ChcBoxMemo.Checked Then
            LoadMemoDevicesFromFile()
        Else
            ' The memo tab stays only in memo mode, where the device list is loaded from file.
            TabControl1.TabPages.Remove(TabMemoData)
        End If


        ' Removing the handler before adding it keeps exactly one Stopbutton subscription on the
        ' button, even if this code runs more than once.
        RemoveHandler BtnStopComFromBMS2.Click, AddressOf Stopbutton
        AddHandler BtnStopComFromBMS2.Click, AddressOf Stopbutton

    End Sub

    ''' <summary>
    ''' Copies the five stored file-header fields from My.Settings into the GEF tab textboxes.
    ''' </summary>
    Public Sub LoadGefTab()
        Me.TxtBxCompanyName.Text = My.Settings.Company
        Me.TxtBxCountryCode.Text = My.Settings.CounrtyNumber
        Me.TxtBxTaxNumber.Text = My.Settings.TaxCode
        Me.TxtBxFileOwner.Text = My.Settings.FileOwner
        Me.TxtBxClient.Text = My.Settings.Client
    End Sub

    ''' <summary>
    ''' Checks whether any IPv4 address of this computer shares the first three octets with the
    ''' instrument IP. It colours the IP box black on a match and red otherwise, and warns the user
    ''' when nothing matches. Text with fewer than three dots makes the split throw; this is caught
    ''' and logged.
    ''' </summary>
    Public Sub SubnetChecker()
        Dim IpAdresIndex As Integer
        Dim IpAdres_list() As System.Net.IPAddress
        Dim computer_name As String
        Dim IP_subnet As String

        Dim config_correct As Boolean = False

        Try

            IP_subnet = TxtBxBRIRIRO700IP.Text
            ' Keeps the first three octets, so an address a.b.c.d becomes "a.b.c".
            IP_subnet = IP_subnet.Split(".")(0) & "." & IP_subnet.Split(".")(1) & "." & IP_subnet.Split(".")(2)

            computer_name = Dns.GetHostName()

            Try
                ' Four fixed host names switch on AdvancedMode and add the advanced tab. Exit Sub
                ' then leaves the whole method, so neither subnet check nor any warning runs on
                ' those computers.
                If computer_name = "workstation1.example" Or computer_name = "workstation2.example" Or computer_name = "workstation3.example" Or computer_name = "workstation4.example" Then
                    tabsInTabStrip = TabControl1.TabCount
                    AdvancedMode = True
                    If TabControl1.TabPages.Contains(TabAdvanced) Then
                        TabControl1.Refresh()
                    Else
                        TabControl1.TabPages.Insert(tabsInTabStrip - 1, TabAdvanced)
                    End If
                    Exit Sub
                End If

            Catch

            End Try

            IpAdres_list = Dns.GetHostEntry(computer_name).AddressList

            For IpAdresIndex = 0 To IpAdres_list.Length - 1

                ' The dot test selects IPv4 text; IPv6 addresses are written with colons and are
                ' skipped.
                If IpAdres_list(IpAdresIndex).ToString.Contains(".") Then
                    If IpAdres_list(IpAdresIndex).ToString.Split(".")(0) & "." & IpAdres_list(IpAdresIndex).ToString.Split(".")(1) & "." & IpAdres_list(IpAdresIndex).ToString.Split(".")(2) = IP_subnet Then


                        ' The flag is never reset, so one matching adapter is enough, and the
                        ' second block below starts from this result.
                        config_correct = True

                    End If
                End If
            Next

            If config_correct Then
                TxtBxBRIRIRO700IP.ForeColor = Color.Black
            Else
                TxtBxBRIRIRO700IP.ForeColor = Color.Red

                ' Cancel shows no further message; No asks the user to power the instrument; Yes
                ' explains the network mismatch.
                Dim yesNowith As Integer = MessageBox.Show("Is the BRIRIRO-700 power button green? Press Cancel when the green light just turned on", "Warning", MessageBoxButtons.YesNoCancel)


                If yesNowith = DialogResult.No Then

                    MessageBox.Show("Please powerup the BRIRIRO-700 by pressing the power button Or wait for the power light to turn green, when the power button was allready pressed and currently blue.")

                ElseIf yesNowith = DialogResult.Yes Then
                    MessageBox.Show("The ethernet configuration of this computer does not match the ethernet configuration of the BRIRIRO-700. It's very unlikly that you can communicate with the BRIRIRO-700. Download the ""COM configuration guide"" from the Help tab and follow the instructions in chapter 2.", "Ethernet configuration warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

            End If

        Catch ex As Exception
            Console.WriteLine("SubnetChecker error!")
        End Try

        Try
            IP_subnet = TxtBxBRIRIRO700IP.Text
            IP_subnet = IP_subnet.Split(".")(0) & "." & IP_subnet.Split(".")(1) & "." & IP_subnet.Split(".")(2)

            computer_name = Dns.GetHostName()
            IpAdres_list = Dns.GetHostEntry(computer_name).AddressList

            ' The loop re-checks only the second half of the address list. "/" gives a Double that
            ' is rounded to the Integer index with banker's rounding: 3 addresses start at 1.5 →
            ' 2, and 5 start at 2.5 → 2. Because config_correct carries over, a match found
            ' earlier keeps the box black.
            For IpAdresIndex = IpAdres_list.Length / 2 To IpAdres_list.Length - 1

                If IpAdres_list(IpAdresIndex).ToString.Contains(".") Then
                    If IpAdres_list(IpAdresIndex).ToString.Split(".")(0) & "." & IpAdres_list(IpAdresIndex).ToString.Split(".")(1) & "." & IpAdres_list(IpAdresIndex).ToString.Split(".")(2) = IP_subnet Then


                        config_correct = True

                    End If
                End If
            Next
            If config_correct Then
                TxtBxBRIRIRO700IP.ForeColor = Color.Black
            Else
                TxtBxBRIRIRO700IP.ForeColor = Color.Red
            End If

        Catch ex As Exception
            Console.WriteLine("BRIRIRO700 id error:")
            Console.WriteLine(ex.Message())
        End Try

    End Sub

    ''' <summary>
    ''' Decodes with ASCII regardless of the name; any byte above 127 becomes "?".
    ''' </summary>
    Private Function UnicodeBytesToString(ByVal bytes() As Byte) As String
        Dim strText As String = System.Text.Encoding.ASCII.GetString(bytes)

        Return strText
    End Function

    Sub Update_reconnect_status(ByVal _input As String)
        ' Calls from other threads are marshalled to the UI thread with a blocking Invoke, so the
        ' log line is appended before the caller continues. "H:mm" gives a 24-hour time without a
        ' leading zero, for example 9:05.
        If Me.InvokeRequired Then
            Dim d As New update_reconnect(AddressOf Update_reconnect_status)
            Me.Invoke(d, New Object() {_input})
        Else
            TxtBoxStatusLog.AppendText(DateTime.Now.ToString("H:mm") & Space(5) & _input & vbCrLf)
        End If
    End Sub

    Sub Startup_del()

        ' Same marshalling pattern; when called on the UI thread, as Mainform_Load does,
        ' Start_up_procedure runs directly.
        If Me.InvokeRequired Then
            Dim d As New start_up_delegate(AddressOf Startup_del)
            Me.Invoke(d)
        Else
            Start_up_procedure()
        End If

    End Sub

    Sub Rec_dis_delegate()

        ' Runs Disc on the UI thread, invoking itself there when called from a worker thread.
        If Me.InvokeRequired Then
            Dim d As New rec_dis(AddressOf Rec_dis_delegate)
            Me.Invoke(d)
        Else
            Disc()
        End If

    End Sub


End Class
