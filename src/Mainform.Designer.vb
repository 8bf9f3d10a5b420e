Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mainform))
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series5 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series6 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TxtBxCPTest = New System.Windows.Forms.TextBox()
        Me.cb_sim = New System.Windows.Forms.Panel()
        Me.ChckBxCommunicationQuality = New System.Windows.Forms.CheckBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.GrpBxDebugging = New System.Windows.Forms.GroupBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.CheckBoxAutoDiscoveryDelay = New System.Windows.Forms.CheckBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.CheckBoxAutodiscovery = New System.Windows.Forms.CheckBox()
        Me.ChcKBxWarningStatus = New System.Windows.Forms.CheckBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.BtnRestartBRIRIROCode = New System.Windows.Forms.Button()
        Me.BtnRestartBRIRIRO = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.BtnProcess = New System.Windows.Forms.Button()
        Me.BtnKillExcel = New System.Windows.Forms.Button()
        Me.BtnChangeTimeout = New System.Windows.Forms.Button()
        Me.MskTxtBxTimeout = New System.Windows.Forms.MaskedTextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.ChcBoxMemo = New System.Windows.Forms.CheckBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ChcBoxOrca = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ChcBoxCPTestAlarm = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.COMPortBaudrate = New System.Windows.Forms.ComboBox()
        Me.WilliamCheck = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnChangeIP = New System.Windows.Forms.Button()
        Me.TxtBxBRIRIRO700IP = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.BtnCreateNew = New System.Windows.Forms.Button()
        Me.cb_inv = New System.Windows.Forms.CheckBox()
        Me.auto_check = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FreqOutSelect = New System.Windows.Forms.ComboBox()
        Me.BtnChangeCalibrationFileStorage = New System.Windows.Forms.Button()
        Me.BtnChangeRawDataFileStorage = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtBxRawCalibrationLocation = New System.Windows.Forms.TextBox()
        Me.TxtBxRawDataLocation = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.COMPortSelect = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelCommunication = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusWarningImage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtBoxStatusLog = New System.Windows.Forms.RichTextBox()
        Me.LblSignalQuality = New System.Windows.Forms.Label()
        Me.CommunicationFailureLabel = New System.Windows.Forms.Label()
        Me.lb_lng = New System.Windows.Forms.TextBox()
        Me.lb_lat = New System.Windows.Forms.TextBox()
        Me.TxtBxGMEID = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PulsesToCPTest = New System.Windows.Forms.Panel()
        Me.lb_depth = New System.Windows.Forms.Label()
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.BtnStop = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.BtnScan = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabAdvanced = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BtnUpdateParrots = New System.Windows.Forms.Button()
        Me.BtnEraseEEPROM = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ChcBoxWatchdog = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.u_zero = New System.Windows.Forms.TextBox()
        Me.fs_zero = New System.Windows.Forms.TextBox()
        Me.qc_zero = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Disable_Cal = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Enable_cal = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.BtnDisableEEPROM = New System.Windows.Forms.Button()
        Me.BtnEnableEEPROM = New System.Windows.Forms.Button()
        Me.EngineeringCheck = New System.Windows.Forms.CheckBox()
        Me.TabOrca = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.BtnSendToCPTest = New System.Windows.Forms.Button()
        Me.CmbBxRawDataInDatabase = New System.Windows.Forms.ComboBox()
        Me.BtnProcessWirelineFromFile = New System.Windows.Forms.Button()
        Me.BtnProcessWirelineFromDatabase = New System.Windows.Forms.Button()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.CmbBxCalFiles = New System.Windows.Forms.ComboBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.CmbBxStartAddress = New System.Windows.Forms.ComboBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.BtnManualWirelineProcess = New System.Windows.Forms.Button()
        Me.BtnManualWirelineDownload = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TxtBxManualBeginRecord = New System.Windows.Forms.TextBox()
        Me.TxtBxManualEndRecord = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.BtnClearOrcaDatabases = New System.Windows.Forms.Button()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.BtmUpdateRunningAvarageSize = New System.Windows.Forms.Button()
        Me.TxtBxRunningAvarageSize = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.BtnResetOrcaMode = New System.Windows.Forms.Button()
        Me.TxtBxFlashRecordBefore = New System.Windows.Forms.TextBox()
        Me.BtnEmptyOrcaFlash = New System.Windows.Forms.Button()
        Me.TxtBxFlashRecordAfter = New System.Windows.Forms.TextBox()
        Me.DigiRecorderID = New System.Windows.Forms.TextBox()
        Me.TxtBxOrcaMode = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtBxPuls2cm = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BtnUpdatePulse = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TabBMS2 = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BtnStopComFromBMS2 = New System.Windows.Forms.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TxtBxMinimumTemperature = New System.Windows.Forms.TextBox()
        Me.TxtBxChargerMinimumCurrent = New System.Windows.Forms.TextBox()
        Me.TxtBxCellMinimumVoltage = New System.Windows.Forms.TextBox()
        Me.TxtBxMaximumTemperature = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TxtBxCellMaximumVoltage = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtBxChargerMaximumCurrent = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.ChckBx2A = New System.Windows.Forms.CheckBox()
        Me.ChckBx1A = New System.Windows.Forms.CheckBox()
        Me.TxtCellCurrent = New System.Windows.Forms.TextBox()
        Me.BtnGetDesignCapacity = New System.Windows.Forms.Button()
        Me.BtnGetAllBMSData = New System.Windows.Forms.Button()
        Me.BtnGetCellResistance = New System.Windows.Forms.Button()
        Me.BtnSetCellResistance = New System.Windows.Forms.Button()
        Me.TxtCellResistance = New System.Windows.Forms.TextBox()
        Me.BtnSetDesignCapacity = New System.Windows.Forms.Button()
        Me.TxtDesginCapacity = New System.Windows.Forms.TextBox()
        Me.ChckBxBatterySupply = New System.Windows.Forms.CheckBox()
        Me.ChckBxGeobusSupply = New System.Windows.Forms.CheckBox()
        Me.BtnClearEFuse = New System.Windows.Forms.Button()
        Me.BtnEnterStandby = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TxtBMSTemperature = New System.Windows.Forms.TextBox()
        Me.TxtBusVoltage = New System.Windows.Forms.TextBox()
        Me.TxtCycleCount = New System.Windows.Forms.TextBox()
        Me.TxtTimeToEmpty = New System.Windows.Forms.TextBox()
        Me.TxtHardwareID = New System.Windows.Forms.TextBox()
        Me.TxtChargeState = New System.Windows.Forms.TextBox()
        Me.TxtCellVoltage = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TxtGetAbsoluteSOC = New System.Windows.Forms.TextBox()
        Me.TxtLoadVoltage = New System.Windows.Forms.TextBox()
        Me.TxtLoadCurrent = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TxtRamainingCapacity = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TabMemoData = New System.Windows.Forms.TabPage()
        Me.MemoDataMainLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnLoadMemoData = New System.Windows.Forms.Button()
        Me.MemoDataTablePanel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelMemo = New System.Windows.Forms.TableLayoutPanel()
        Me.MemoTestDataTable = New System.Windows.Forms.TableLayoutPanel()
        Me.MemoDataTable = New System.Windows.Forms.TableLayoutPanel()
        Me.TabUXO = New System.Windows.Forms.TabPage()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TblLytPnlUXOMain = New System.Windows.Forms.TableLayoutPanel()
        Me.ChrtUXO = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TblLytPnlUXORight = New System.Windows.Forms.TableLayoutPanel()
        Me.GrpTestSettings = New System.Windows.Forms.GroupBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TxtBxUXOAngleMax = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.TxtBxUXOAngleMin = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.TxtBxPuls2cmUXO = New System.Windows.Forms.TextBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TxtBxUxoTestName = New System.Windows.Forms.TextBox()
        Me.GrpTestControls = New System.Windows.Forms.GroupBox()
        Me.ChckBxUXOInclinoReset = New System.Windows.Forms.CheckBox()
        Me.ChckBxUXODepthReset = New System.Windows.Forms.CheckBox()
        Me.TxtBxUXOItot = New System.Windows.Forms.TextBox()
        Me.TxtBxUXOIy = New System.Windows.Forms.TextBox()
        Me.TxtBxUXOIx = New System.Windows.Forms.TextBox()
        Me.TxtBxUXODepth = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.BtnStopUXOTest = New System.Windows.Forms.Button()
        Me.BtnStartUXOTest = New System.Windows.Forms.Button()
        Me.TabPageGEF = New System.Windows.Forms.TabPage()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.TxtBxClient = New System.Windows.Forms.TextBox()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.TxtBxFileOwner = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.TxtBxCountryCode = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.TxtBxTaxNumber = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.TxtBxCompanyName = New System.Windows.Forms.TextBox()
        Me.TabHelp = New System.Windows.Forms.TabPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.BtnComPort = New System.Windows.Forms.Button()
        Me.BtnQuickStart = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.BckgrndWorkerUXO = New System.ComponentModel.BackgroundWorker()
        Me.BckgrndWrkerZeroInclino = New System.ComponentModel.BackgroundWorker()
        Me.OrcaDataSet = New DorraNex.OrcaDataSet()
        Me.WirelineBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.WirelineTableAdapter = New DorraNex.OrcaDataSetTableAdapters.WirelineTableAdapter()
        Me.TabPage3.SuspendLayout()
        Me.cb_sim.SuspendLayout()
        Me.GrpBxDebugging.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.StatusStrip2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PulsesToCPTest.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabAdvanced.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabOrca.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabBMS2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.TabMemoData.SuspendLayout()
        Me.MemoDataMainLayoutPanel.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MemoDataTablePanel.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanelMemo.SuspendLayout()
        Me.TabUXO.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TblLytPnlUXOMain.SuspendLayout()
        CType(Me.ChrtUXO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TblLytPnlUXORight.SuspendLayout()
        Me.GrpTestSettings.SuspendLayout()
        Me.GrpTestControls.SuspendLayout()
        Me.TabPageGEF.SuspendLayout()
        Me.TabHelp.SuspendLayout()
        Me.Panel9.SuspendLayout()
        CType(Me.OrcaDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WirelineBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.TxtBxCPTest)
        Me.TabPage3.Controls.Add(Me.cb_sim)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage3.Size = New System.Drawing.Size(1336, 750)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Settings "
        '
        'TxtBxCPTest
        '
        Me.TxtBxCPTest.Location = New System.Drawing.Point(1143, 22)
        Me.TxtBxCPTest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxCPTest.Multiline = True
        Me.TxtBxCPTest.Name = "TxtBxCPTest"
        Me.TxtBxCPTest.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBxCPTest.Size = New System.Drawing.Size(179, 553)
        Me.TxtBxCPTest.TabIndex = 3
        '
        'cb_sim
        '
        Me.cb_sim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cb_sim.Controls.Add(Me.ChckBxCommunicationQuality)
        Me.cb_sim.Controls.Add(Me.Label88)
        Me.cb_sim.Controls.Add(Me.GrpBxDebugging)
        Me.cb_sim.Controls.Add(Me.ChcKBxWarningStatus)
        Me.cb_sim.Controls.Add(Me.Label85)
        Me.cb_sim.Controls.Add(Me.GroupBox1)
        Me.cb_sim.Controls.Add(Me.BtnChangeTimeout)
        Me.cb_sim.Controls.Add(Me.MskTxtBxTimeout)
        Me.cb_sim.Controls.Add(Me.Label73)
        Me.cb_sim.Controls.Add(Me.Label72)
        Me.cb_sim.Controls.Add(Me.ChcBoxMemo)
        Me.cb_sim.Controls.Add(Me.Label63)
        Me.cb_sim.Controls.Add(Me.ChcBoxOrca)
        Me.cb_sim.Controls.Add(Me.Label58)
        Me.cb_sim.Controls.Add(Me.ChcBoxCPTestAlarm)
        Me.cb_sim.Controls.Add(Me.Label54)
        Me.cb_sim.Controls.Add(Me.Label57)
        Me.cb_sim.Controls.Add(Me.COMPortBaudrate)
        Me.cb_sim.Controls.Add(Me.WilliamCheck)
        Me.cb_sim.Controls.Add(Me.Label53)
        Me.cb_sim.Controls.Add(Me.Label8)
        Me.cb_sim.Controls.Add(Me.BtnChangeIP)
        Me.cb_sim.Controls.Add(Me.TxtBxBRIRIRO700IP)
        Me.cb_sim.Controls.Add(Me.Label14)
        Me.cb_sim.Controls.Add(Me.BtnCreateNew)
        Me.cb_sim.Controls.Add(Me.cb_inv)
        Me.cb_sim.Controls.Add(Me.auto_check)
        Me.cb_sim.Controls.Add(Me.Label7)
        Me.cb_sim.Controls.Add(Me.Label6)
        Me.cb_sim.Controls.Add(Me.FreqOutSelect)
        Me.cb_sim.Controls.Add(Me.BtnChangeCalibrationFileStorage)
        Me.cb_sim.Controls.Add(Me.BtnChangeRawDataFileStorage)
        Me.cb_sim.Controls.Add(Me.Label5)
        Me.cb_sim.Controls.Add(Me.Label3)
        Me.cb_sim.Controls.Add(Me.TxtBxRawCalibrationLocation)
        Me.cb_sim.Controls.Add(Me.TxtBxRawDataLocation)
        Me.cb_sim.Controls.Add(Me.Label15)
        Me.cb_sim.Controls.Add(Me.COMPortSelect)
        Me.cb_sim.Controls.Add(Me.Label2)
        Me.cb_sim.Location = New System.Drawing.Point(13, 23)
        Me.cb_sim.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cb_sim.Name = "cb_sim"
        Me.cb_sim.Size = New System.Drawing.Size(1121, 635)
        Me.cb_sim.TabIndex = 0
        '
        'ChckBxCommunicationQuality
        '
        Me.ChckBxCommunicationQuality.AutoSize = True
        Me.ChckBxCommunicationQuality.Location = New System.Drawing.Point(404, 379)
        Me.ChckBxCommunicationQuality.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChckBxCommunicationQuality.Name = "ChckBxCommunicationQuality"
        Me.ChckBxCommunicationQuality.Size = New System.Drawing.Size(37, 24)
        Me.ChckBxCommunicationQuality.TabIndex = 97
        Me.ChckBxCommunicationQuality.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChckBxCommunicationQuality, "Communicaion quality from 0 to 100% Refreshes every 500ms.  Counter resets after 5" &
        "00 data requests.")
        Me.ChckBxCommunicationQuality.UseVisualStyleBackColor = True
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label88.Location = New System.Drawing.Point(17, 382)
        Me.Label88.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(258, 20)
        Me.Label88.TabIndex = 96
        Me.Label88.Text = "- Communication quality indicator"
        Me.ToolTip1.SetToolTip(Me.Label88, "from 0 to 100%. The percentage of messages that got a response from GSN devices a" &
        "fter a request. This value is updated every 500ms and resets after 500 request a" &
        "ttemps.")
        '
        'GrpBxDebugging
        '
        Me.GrpBxDebugging.Controls.Add(Me.Label87)
        Me.GrpBxDebugging.Controls.Add(Me.CheckBoxAutoDiscoveryDelay)
        Me.GrpBxDebugging.Controls.Add(Me.Label86)
        Me.GrpBxDebugging.Controls.Add(Me.CheckBoxAutodiscovery)
        Me.GrpBxDebugging.Location = New System.Drawing.Point(747, 414)
        Me.GrpBxDebugging.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpBxDebugging.Name = "GrpBxDebugging"
        Me.GrpBxDebugging.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpBxDebugging.Size = New System.Drawing.Size(339, 165)
        Me.GrpBxDebugging.TabIndex = 95
        Me.GrpBxDebugging.TabStop = False
        Me.GrpBxDebugging.Text = "Debugging"
        Me.GrpBxDebugging.Visible = False
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label87.Location = New System.Drawing.Point(8, 53)
        Me.Label87.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(211, 20)
        Me.Label87.TabIndex = 98
        Me.Label87.Text = "-  Add auto discovery delay"
        '
        'CheckBoxAutoDiscoveryDelay
        '
        Me.CheckBoxAutoDiscoveryDelay.AutoSize = True
        Me.CheckBoxAutoDiscoveryDelay.Location = New System.Drawing.Point(289, 55)
        Me.CheckBoxAutoDiscoveryDelay.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBoxAutoDiscoveryDelay.Name = "CheckBoxAutoDiscoveryDelay"
        Me.CheckBoxAutoDiscoveryDelay.Size = New System.Drawing.Size(37, 24)
        Me.CheckBoxAutoDiscoveryDelay.TabIndex = 97
        Me.CheckBoxAutoDiscoveryDelay.Text = " "
        Me.ToolTip1.SetToolTip(Me.CheckBoxAutoDiscoveryDelay, "Delay time in ms between discoveries")
        Me.CheckBoxAutoDiscoveryDelay.UseVisualStyleBackColor = True
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label86.Location = New System.Drawing.Point(8, 33)
        Me.Label86.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(135, 20)
        Me.Label86.TabIndex = 96
        Me.Label86.Text = "-  Auto discovery"
        '
        'CheckBoxAutodiscovery
        '
        Me.CheckBoxAutodiscovery.AutoSize = True
        Me.CheckBoxAutodiscovery.Location = New System.Drawing.Point(289, 36)
        Me.CheckBoxAutodiscovery.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBoxAutodiscovery.Name = "CheckBoxAutodiscovery"
        Me.CheckBoxAutodiscovery.Size = New System.Drawing.Size(37, 24)
        Me.CheckBoxAutodiscovery.TabIndex = 95
        Me.CheckBoxAutodiscovery.Text = " "
        Me.ToolTip1.SetToolTip(Me.CheckBoxAutodiscovery, "Automatically perform another discovery procedure if the previous discovery contai" &
        "ns errors.")
        Me.CheckBoxAutodiscovery.UseVisualStyleBackColor = True
        '
        'ChcKBxWarningStatus
        '
        Me.ChcKBxWarningStatus.AutoSize = True
        Me.ChcKBxWarningStatus.Location = New System.Drawing.Point(404, 351)
        Me.ChcKBxWarningStatus.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChcKBxWarningStatus.Name = "ChcKBxWarningStatus"
        Me.ChcKBxWarningStatus.Size = New System.Drawing.Size(37, 24)
        Me.ChcKBxWarningStatus.TabIndex = 92
        Me.ChcKBxWarningStatus.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcKBxWarningStatus, "A small warning triangle will be shown in the lower right corner when a device is " &
        "lost. This replaces the normal popup message when a device is lost.")
        Me.ChcKBxWarningStatus.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label85.Location = New System.Drawing.Point(17, 351)
        Me.Label85.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(368, 20)
        Me.Label85.TabIndex = 91
        Me.Label85.Text = "- GSN lost warning as status, in stead of pop-up"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label56)
        Me.GroupBox1.Controls.Add(Me.Label55)
        Me.GroupBox1.Controls.Add(Me.BtnRestartBRIRIROCode)
        Me.GroupBox1.Controls.Add(Me.BtnRestartBRIRIRO)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.BtnProcess)
        Me.GroupBox1.Controls.Add(Me.BtnKillExcel)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 414)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(673, 123)
        Me.GroupBox1.TabIndex = 90
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced BRIRIRO-700 controls"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(19, 37)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(221, 20)
        Me.Label56.TabIndex = 58
        Me.Label56.Text = "- Restart BRIRIRO-700 firmware"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(19, 75)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(229, 20)
        Me.Label55.TabIndex = 59
        Me.Label55.Text = "- Reboot BRIRIRO-700 computer "
        '
        'BtnRestartBRIRIROCode
        '
        Me.BtnRestartBRIRIROCode.Location = New System.Drawing.Point(396, 33)
        Me.BtnRestartBRIRIROCode.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnRestartBRIRIROCode.Name = "BtnRestartBRIRIROCode"
        Me.BtnRestartBRIRIROCode.Size = New System.Drawing.Size(251, 28)
        Me.BtnRestartBRIRIROCode.TabIndex = 63
        Me.BtnRestartBRIRIROCode.Text = "Restart BRIRIRO Firmware"
        Me.ToolTip1.SetToolTip(Me.BtnRestartBRIRIROCode, "Restarts the firmware of the BRIRIRO, this can be used to fix certain software lockups" &
        "")
        Me.BtnRestartBRIRIROCode.UseVisualStyleBackColor = True
        '
        'BtnRestartBRIRIRO
        '
        Me.BtnRestartBRIRIRO.Location = New System.Drawing.Point(396, 71)
        Me.BtnRestartBRIRIRO.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnRestartBRIRIRO.Name = "BtnRestartBRIRIRO"
        Me.BtnRestartBRIRIRO.Size = New System.Drawing.Size(251, 28)
        Me.BtnRestartBRIRIRO.TabIndex = 64
        Me.BtnRestartBRIRIRO.Text = "Reboot BRIRIRO computer"
        Me.ToolTip1.SetToolTip(Me.BtnRestartBRIRIRO, "Reboots the BRIRIRO-700.")
        Me.BtnRestartBRIRIRO.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Enabled = False
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, -1)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(158, 20)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "- Validate cone data"
        Me.Label22.Visible = False
        '
        'BtnProcess
        '
        Me.BtnProcess.Enabled = False
        Me.BtnProcess.Location = New System.Drawing.Point(396, -1)
        Me.BtnProcess.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnProcess.Name = "BtnProcess"
        Me.BtnProcess.Size = New System.Drawing.Size(133, 28)
        Me.BtnProcess.TabIndex = 54
        Me.BtnProcess.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.BtnProcess, "Only for cone validation kit")
        Me.BtnProcess.UseVisualStyleBackColor = True
        Me.BtnProcess.Visible = False
        '
        'BtnKillExcel
        '
        Me.BtnKillExcel.Enabled = False
        Me.BtnKillExcel.Location = New System.Drawing.Point(540, -1)
        Me.BtnKillExcel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnKillExcel.Name = "BtnKillExcel"
        Me.BtnKillExcel.Size = New System.Drawing.Size(133, 28)
        Me.BtnKillExcel.TabIndex = 55
        Me.BtnKillExcel.Text = "Kill excel"
        Me.ToolTip1.SetToolTip(Me.BtnKillExcel, "Only for cone validation kit")
        Me.BtnKillExcel.UseVisualStyleBackColor = True
        Me.BtnKillExcel.Visible = False
        '
        'BtnChangeTimeout
        '
        Me.BtnChangeTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeTimeout.Location = New System.Drawing.Point(925, 247)
        Me.BtnChangeTimeout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnChangeTimeout.Name = "BtnChangeTimeout"
        Me.BtnChangeTimeout.Size = New System.Drawing.Size(161, 31)
        Me.BtnChangeTimeout.TabIndex = 89
        Me.BtnChangeTimeout.Text = "Change"
        Me.BtnChangeTimeout.UseVisualStyleBackColor = True
        '
        'MskTxtBxTimeout
        '
        Me.MskTxtBxTimeout.Location = New System.Drawing.Point(404, 249)
        Me.MskTxtBxTimeout.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MskTxtBxTimeout.Mask = "9999"
        Me.MskTxtBxTimeout.Name = "MskTxtBxTimeout"
        Me.MskTxtBxTimeout.Size = New System.Drawing.Size(113, 26)
        Me.MskTxtBxTimeout.TabIndex = 88
        Me.MskTxtBxTimeout.Text = "2000"
        Me.ToolTip1.SetToolTip(Me.MskTxtBxTimeout, "Default = 2000. If a device does not respond within the timeout, the connection w" &
        "ill assumed to be lost")
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(527, 252)
        Me.Label73.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(32, 20)
        Me.Label73.TabIndex = 87
        Me.Label73.Text = "ms"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(17, 252)
        Me.Label72.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(169, 20)
        Me.Label72.TabIndex = 85
        Me.Label72.Text = "-  Device lost timeout"
        '
        'ChcBoxMemo
        '
        Me.ChcBoxMemo.AutoSize = True
        Me.ChcBoxMemo.Enabled = False
        Me.ChcBoxMemo.Location = New System.Drawing.Point(404, 569)
        Me.ChcBoxMemo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChcBoxMemo.Name = "ChcBoxMemo"
        Me.ChcBoxMemo.Size = New System.Drawing.Size(37, 24)
        Me.ChcBoxMemo.TabIndex = 84
        Me.ChcBoxMemo.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxMemo, "Enables memo mode, requires Cone firmware V1.09 or higher and JunctionBox V1.08 a" &
        "nd higher.")
        Me.ChcBoxMemo.UseVisualStyleBackColor = True
        Me.ChcBoxMemo.Visible = False
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Enabled = False
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(17, 569)
        Me.Label63.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(188, 20)
        Me.Label63.TabIndex = 83
        Me.Label63.Text = "-  Enable memo support"
        Me.ToolTip1.SetToolTip(Me.Label63, "Enables memo mode, requires Cone firmware V1.09 or higher and JunctionBox V1.08 a" &
        "nd higher.")
        Me.Label63.Visible = False
        '
        'ChcBoxOrca
        '
        Me.ChcBoxOrca.AutoSize = True
        Me.ChcBoxOrca.Location = New System.Drawing.Point(404, 540)
        Me.ChcBoxOrca.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChcBoxOrca.Name = "ChcBoxOrca"
        Me.ChcBoxOrca.Size = New System.Drawing.Size(37, 24)
        Me.ChcBoxOrca.TabIndex = 82
        Me.ChcBoxOrca.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxOrca, "Only use when requested by Garveno")
        Me.ChcBoxOrca.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(17, 540)
        Me.Label58.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(96, 20)
        Me.Label58.TabIndex = 81
        Me.Label58.Text = "-  Orca GUI"
        '
        'ChcBoxCPTestAlarm
        '
        Me.ChcBoxCPTestAlarm.AutoSize = True
        Me.ChcBoxCPTestAlarm.Location = New System.Drawing.Point(404, 283)
        Me.ChcBoxCPTestAlarm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChcBoxCPTestAlarm.Name = "ChcBoxCPTestAlarm"
        Me.ChcBoxCPTestAlarm.Size = New System.Drawing.Size(37, 24)
        Me.ChcBoxCPTestAlarm.TabIndex = 80
        Me.ChcBoxCPTestAlarm.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxCPTestAlarm, "Unavailable at this moment")
        Me.ChcBoxCPTestAlarm.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(17, 283)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(164, 20)
        Me.Label54.TabIndex = 79
        Me.Label54.Text = "- CPTest alarm used"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(541, 26)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(93, 20)
        Me.Label57.TabIndex = 66
        Me.Label57.Text = "-  Baudrate"
        '
        'COMPortBaudrate
        '
        Me.COMPortBaudrate.FormattingEnabled = True
        Me.COMPortBaudrate.Items.AddRange(New Object() {"9600", "19200", "38400", "57600", "115200"})
        Me.COMPortBaudrate.Location = New System.Drawing.Point(647, 22)
        Me.COMPortBaudrate.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.COMPortBaudrate.Name = "COMPortBaudrate"
        Me.COMPortBaudrate.Size = New System.Drawing.Size(113, 28)
        Me.COMPortBaudrate.TabIndex = 65
        Me.ToolTip1.SetToolTip(Me.COMPortBaudrate, "Choose the COM-ports Baudrate.")
        '
        'WilliamCheck
        '
        Me.WilliamCheck.AutoSize = True
        Me.WilliamCheck.Enabled = False
        Me.WilliamCheck.Location = New System.Drawing.Point(404, 412)
        Me.WilliamCheck.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.WilliamCheck.Name = "WilliamCheck"
        Me.WilliamCheck.Size = New System.Drawing.Size(37, 24)
        Me.WilliamCheck.TabIndex = 57
        Me.WilliamCheck.Text = " "
        Me.ToolTip1.SetToolTip(Me.WilliamCheck, "Only use when requested by Garveno")
        Me.WilliamCheck.UseVisualStyleBackColor = True
        Me.WilliamCheck.Visible = False
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Enabled = False
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(17, 412)
        Me.Label53.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(176, 20)
        Me.Label53.TabIndex = 56
        Me.Label53.Text = "-  Historic time setting"
        Me.Label53.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(250, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(0, 20)
        Me.Label8.TabIndex = 4
        '
        'BtnChangeIP
        '
        Me.BtnChangeIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.55!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeIP.Location = New System.Drawing.Point(924, 316)
        Me.BtnChangeIP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnChangeIP.Name = "BtnChangeIP"
        Me.BtnChangeIP.Size = New System.Drawing.Size(161, 31)
        Me.BtnChangeIP.TabIndex = 24
        Me.BtnChangeIP.Text = "Change IP"
        Me.BtnChangeIP.UseVisualStyleBackColor = True
        '
        'TxtBxBRIRIRO700IP
        '
        Me.TxtBxBRIRIRO700IP.AutoCompleteCustomSource.AddRange(New String() {"192.168.42.137", "192.168.42.138"})
        Me.TxtBxBRIRIRO700IP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.TxtBxBRIRIRO700IP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.TxtBxBRIRIRO700IP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxBRIRIRO700IP.Location = New System.Drawing.Point(401, 316)
        Me.TxtBxBRIRIRO700IP.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxBRIRIRO700IP.Name = "TxtBxBRIRIRO700IP"
        Me.TxtBxBRIRIRO700IP.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxBRIRIRO700IP.TabIndex = 23
        Me.TxtBxBRIRIRO700IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxBRIRIRO700IP, "Set the ip addressfor the connected BRIRIRO-700." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Default ip is 192.168.42.137 or 192.168.42.138")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(17, 316)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(105, 20)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "- BRIRIRO700 IP"
        '
        'BtnCreateNew
        '
        Me.BtnCreateNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnCreateNew.Location = New System.Drawing.Point(925, 22)
        Me.BtnCreateNew.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnCreateNew.Name = "BtnCreateNew"
        Me.BtnCreateNew.Size = New System.Drawing.Size(161, 28)
        Me.BtnCreateNew.TabIndex = 18
        Me.BtnCreateNew.Text = "Create new"
        Me.BtnCreateNew.UseVisualStyleBackColor = True
        '
        'cb_inv
        '
        Me.cb_inv.AutoSize = True
        Me.cb_inv.Location = New System.Drawing.Point(404, 219)
        Me.cb_inv.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cb_inv.Name = "cb_inv"
        Me.cb_inv.Size = New System.Drawing.Size(37, 24)
        Me.cb_inv.TabIndex = 15
        Me.cb_inv.Text = " "
        Me.ToolTip1.SetToolTip(Me.cb_inv, "If CPTest counts the depth in the wrong direction, change this checkbox")
        Me.cb_inv.UseVisualStyleBackColor = True
        '
        'auto_check
        '
        Me.auto_check.AutoSize = True
        Me.auto_check.Location = New System.Drawing.Point(404, 183)
        Me.auto_check.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.auto_check.Name = "auto_check"
        Me.auto_check.Size = New System.Drawing.Size(37, 24)
        Me.auto_check.TabIndex = 14
        Me.auto_check.Text = " "
        Me.ToolTip1.SetToolTip(Me.auto_check, "When checked this will automatically scan the GSN network when opening BRIRIRO-Connect")
        Me.auto_check.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(17, 219)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(138, 20)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "-  Inverted pulses"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(17, 183)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(176, 20)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "-  Auto scan at startup"
        '
        'FreqOutSelect
        '
        Me.FreqOutSelect.FormattingEnabled = True
        Me.FreqOutSelect.Items.AddRange(New Object() {"10 Hz", "5 Hz", "2 Hz"})
        Me.FreqOutSelect.Location = New System.Drawing.Point(404, 144)
        Me.FreqOutSelect.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.FreqOutSelect.Name = "FreqOutSelect"
        Me.FreqOutSelect.Size = New System.Drawing.Size(113, 28)
        Me.FreqOutSelect.TabIndex = 12
        Me.FreqOutSelect.Text = "10 Hz"
        Me.ToolTip1.SetToolTip(Me.FreqOutSelect, "Sets the update frequentie of the data sent to CPTest")
        '
        'BtnChangeCalibrationFileStorage
        '
        Me.BtnChangeCalibrationFileStorage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeCalibrationFileStorage.Location = New System.Drawing.Point(925, 102)
        Me.BtnChangeCalibrationFileStorage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnChangeCalibrationFileStorage.Name = "BtnChangeCalibrationFileStorage"
        Me.BtnChangeCalibrationFileStorage.Size = New System.Drawing.Size(161, 31)
        Me.BtnChangeCalibrationFileStorage.TabIndex = 11
        Me.BtnChangeCalibrationFileStorage.Text = "Change"
        Me.BtnChangeCalibrationFileStorage.UseVisualStyleBackColor = True
        '
        'BtnChangeRawDataFileStorage
        '
        Me.BtnChangeRawDataFileStorage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeRawDataFileStorage.Location = New System.Drawing.Point(925, 63)
        Me.BtnChangeRawDataFileStorage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnChangeRawDataFileStorage.Name = "BtnChangeRawDataFileStorage"
        Me.BtnChangeRawDataFileStorage.Size = New System.Drawing.Size(161, 31)
        Me.BtnChangeRawDataFileStorage.TabIndex = 10
        Me.BtnChangeRawDataFileStorage.Text = "Change"
        Me.BtnChangeRawDataFileStorage.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(17, 144)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(248, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "-  Output sample rate to CPTest"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 103)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(193, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "-  Calibration file storage"
        '
        'TxtBxRawCalibrationLocation
        '
        Me.TxtBxRawCalibrationLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxRawCalibrationLocation.Location = New System.Drawing.Point(404, 103)
        Me.TxtBxRawCalibrationLocation.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxRawCalibrationLocation.Name = "TxtBxRawCalibrationLocation"
        Me.TxtBxRawCalibrationLocation.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxRawCalibrationLocation.TabIndex = 8
        Me.TxtBxRawCalibrationLocation.Text = "C:\Temp\"
        Me.ToolTip1.SetToolTip(Me.TxtBxRawCalibrationLocation, "Path where to store calibration files")
        '
        'TxtBxRawDataLocation
        '
        Me.TxtBxRawDataLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxRawDataLocation.Location = New System.Drawing.Point(404, 64)
        Me.TxtBxRawDataLocation.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxRawDataLocation.Name = "TxtBxRawDataLocation"
        Me.TxtBxRawDataLocation.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxRawDataLocation.TabIndex = 8
        Me.TxtBxRawDataLocation.Text = "C:\Temp\"
        Me.ToolTip1.SetToolTip(Me.TxtBxRawDataLocation, "Path where to store raw data files")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(17, 64)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(183, 20)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "-  Raw data file storage"
        '
        'COMPortSelect
        '
        Me.COMPortSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMPortSelect.FormattingEnabled = True
        Me.COMPortSelect.Location = New System.Drawing.Point(404, 23)
        Me.COMPortSelect.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.COMPortSelect.Name = "COMPortSelect"
        Me.COMPortSelect.Size = New System.Drawing.Size(113, 28)
        Me.COMPortSelect.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.COMPortSelect, "Choose the COM-port where to output the data to CPTest to." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is one side of th" &
        "e COM-port pair")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(17, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 20)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "-  Output COM port"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.StatusStrip2)
        Me.TabPage1.Controls.Add(Me.TxtBoxStatusLog)
        Me.TabPage1.Controls.Add(Me.LblSignalQuality)
        Me.TabPage1.Controls.Add(Me.CommunicationFailureLabel)
        Me.TabPage1.Controls.Add(Me.lb_lng)
        Me.TabPage1.Controls.Add(Me.lb_lat)
        Me.TabPage1.Controls.Add(Me.TxtBxGMEID)
        Me.TabPage1.Controls.Add(Me.TextBox16)
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Controls.Add(Me.Panel3)
        Me.TabPage1.Controls.Add(Me.PulsesToCPTest)
        Me.TabPage1.Controls.Add(Me.BtnStart)
        Me.TabPage1.Controls.Add(Me.BtnStop)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.BtnScan)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(1336, 750)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "CPT operations "
        '
        'StatusStrip2
        '
        Me.StatusStrip2.AutoSize = False
        Me.StatusStrip2.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip2.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCommunication, Me.ToolStripStatusWarningImage})
        Me.StatusStrip2.Location = New System.Drawing.Point(4, 709)
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Padding = New System.Windows.Forms.Padding(19, 0, 1, 0)
        Me.StatusStrip2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip2.Size = New System.Drawing.Size(1328, 37)
        Me.StatusStrip2.TabIndex = 56
        Me.StatusStrip2.Text = "StatusStripWarning"
        '
        'ToolStripStatusLabelCommunication
        '
        Me.ToolStripStatusLabelCommunication.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabelCommunication.Name = "ToolStripStatusLabelCommunication"
        Me.ToolStripStatusLabelCommunication.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripStatusLabelCommunication.Size = New System.Drawing.Size(0, 31)
        '
        'ToolStripStatusWarningImage
        '
        Me.ToolStripStatusWarningImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusWarningImage.Image = CType(resources.GetObject("ToolStripStatusWarningImage.Image"), System.Drawing.Image)
        Me.ToolStripStatusWarningImage.Name = "ToolStripStatusWarningImage"
        Me.ToolStripStatusWarningImage.Size = New System.Drawing.Size(24, 31)
        Me.ToolStripStatusWarningImage.ToolTipText = "A GSN-device is lost"
        Me.ToolStripStatusWarningImage.Visible = False
        '
        'TxtBoxStatusLog
        '
        Me.TxtBoxStatusLog.Location = New System.Drawing.Point(243, 38)
        Me.TxtBoxStatusLog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBoxStatusLog.Name = "TxtBoxStatusLog"
        Me.TxtBoxStatusLog.ReadOnly = True
        Me.TxtBoxStatusLog.Size = New System.Drawing.Size(780, 169)
        Me.TxtBoxStatusLog.TabIndex = 55
        Me.TxtBoxStatusLog.Text = ""
        '
        'LblSignalQuality
        '
        Me.LblSignalQuality.AutoSize = True
        Me.LblSignalQuality.Location = New System.Drawing.Point(640, 15)
        Me.LblSignalQuality.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblSignalQuality.Name = "LblSignalQuality"
        Me.LblSignalQuality.Size = New System.Drawing.Size(13, 17)
        Me.LblSignalQuality.TabIndex = 54
        Me.LblSignalQuality.Text = "-"
        Me.ToolTip1.SetToolTip(Me.LblSignalQuality, "The percentage of messages that where corruptad during sending (per second)")
        Me.LblSignalQuality.Visible = False
        '
        'CommunicationFailureLabel
        '
        Me.CommunicationFailureLabel.AutoSize = True
        Me.CommunicationFailureLabel.Location = New System.Drawing.Point(497, 15)
        Me.CommunicationFailureLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CommunicationFailureLabel.Name = "CommunicationFailureLabel"
        Me.CommunicationFailureLabel.Size = New System.Drawing.Size(147, 17)
        Me.CommunicationFailureLabel.TabIndex = 53
        Me.CommunicationFailureLabel.Text = "Communication failure"
        Me.ToolTip1.SetToolTip(Me.CommunicationFailureLabel, "The percentage of messages that where corruptad during sending (per second)")
        Me.CommunicationFailureLabel.Visible = False
        '
        'lb_lng
        '
        Me.lb_lng.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_lng.Location = New System.Drawing.Point(1176, 66)
        Me.lb_lng.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lb_lng.Name = "lb_lng"
        Me.lb_lng.ReadOnly = True
        Me.lb_lng.Size = New System.Drawing.Size(151, 24)
        Me.lb_lng.TabIndex = 52
        Me.lb_lng.Text = "not valid"
        Me.lb_lng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_lat
        '
        Me.lb_lat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_lat.Location = New System.Drawing.Point(1024, 66)
        Me.lb_lat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lb_lat.Name = "lb_lat"
        Me.lb_lat.ReadOnly = True
        Me.lb_lat.Size = New System.Drawing.Size(151, 24)
        Me.lb_lat.TabIndex = 52
        Me.lb_lat.Text = "not valid"
        Me.lb_lat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxGMEID
        '
        Me.TxtBxGMEID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxGMEID.Location = New System.Drawing.Point(3, 63)
        Me.TxtBxGMEID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxGMEID.Name = "TxtBxGMEID"
        Me.TxtBxGMEID.ReadOnly = True
        Me.TxtBxGMEID.Size = New System.Drawing.Size(232, 26)
        Me.TxtBxGMEID.TabIndex = 45
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.Enabled = False
        Me.TextBox16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox16.Location = New System.Drawing.Point(3, 38)
        Me.TextBox16.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.Size = New System.Drawing.Size(233, 26)
        Me.TextBox16.TabIndex = 44
        Me.TextBox16.Text = " ID"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1024, 37)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(304, 27)
        Me.TableLayoutPanel1.TabIndex = 51
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(37, 3)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(77, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Latitude"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(182, 3)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(91, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Longitude"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Location = New System.Drawing.Point(1024, 154)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(303, 27)
        Me.Panel3.TabIndex = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(100, 1)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Depth (pulses)"
        '
        'PulsesToCPTest
        '
        Me.PulsesToCPTest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PulsesToCPTest.Controls.Add(Me.lb_depth)
        Me.PulsesToCPTest.Location = New System.Drawing.Point(1024, 180)
        Me.PulsesToCPTest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PulsesToCPTest.Name = "PulsesToCPTest"
        Me.PulsesToCPTest.Size = New System.Drawing.Size(303, 27)
        Me.PulsesToCPTest.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.PulsesToCPTest, "Raw depth pulse value sent to CPTest")
        '
        'lb_depth
        '
        Me.lb_depth.AutoSize = True
        Me.lb_depth.BackColor = System.Drawing.SystemColors.Control
        Me.lb_depth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_depth.Location = New System.Drawing.Point(152, 4)
        Me.lb_depth.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lb_depth.Name = "lb_depth"
        Me.lb_depth.Size = New System.Drawing.Size(17, 17)
        Me.lb_depth.TabIndex = 0
        Me.lb_depth.Text = "0"
        '
        'BtnStart
        '
        Me.BtnStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStart.Location = New System.Drawing.Point(3, 160)
        Me.BtnStart.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(113, 48)
        Me.BtnStart.TabIndex = 49
        Me.BtnStart.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.BtnStart, "Start getting data from connected GSN devices")
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnStop
        '
        Me.BtnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStop.Location = New System.Drawing.Point(121, 160)
        Me.BtnStop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(113, 48)
        Me.BtnStop.TabIndex = 47
        Me.BtnStop.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.BtnStop, "Stop getting data from connected GSN devices")
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(3, 234)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(317, 20)
        Me.Label32.TabIndex = 43
        Me.Label32.Text = "Geotechnical Sensor Network (GSN)"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(3, 15)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(87, 20)
        Me.Label33.TabIndex = 43
        Me.Label33.Text = "BRIRIRO-700"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1024, 132)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 20)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Depth CPTest"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(1024, 15)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(268, 18)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "GPS coordinates (decimal degree)"
        '
        'BtnScan
        '
        Me.BtnScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnScan.Location = New System.Drawing.Point(3, 105)
        Me.BtnScan.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnScan.Name = "BtnScan"
        Me.BtnScan.Size = New System.Drawing.Size(233, 48)
        Me.BtnScan.TabIndex = 42
        Me.BtnScan.Text = "Scan"
        Me.ToolTip1.SetToolTip(Me.BtnScan, "Scan the GSN network for connected devices")
        Me.BtnScan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(243, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Status"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabAdvanced)
        Me.TabControl1.Controls.Add(Me.TabOrca)
        Me.TabControl1.Controls.Add(Me.TabBMS2)
        Me.TabControl1.Controls.Add(Me.TabMemoData)
        Me.TabControl1.Controls.Add(Me.TabUXO)
        Me.TabControl1.Controls.Add(Me.TabPageGEF)
        Me.TabControl1.Controls.Add(Me.TabHelp)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1344, 783)
        Me.TabControl1.TabIndex = 35
        '
        'TabAdvanced
        '
        Me.TabAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.TabAdvanced.Controls.Add(Me.Panel4)
        Me.TabAdvanced.Location = New System.Drawing.Point(4, 29)
        Me.TabAdvanced.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabAdvanced.Name = "TabAdvanced"
        Me.TabAdvanced.Padding = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabAdvanced.Size = New System.Drawing.Size(1336, 750)
        Me.TabAdvanced.TabIndex = 3
        Me.TabAdvanced.Text = "Advanced"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.BtnUpdateParrots)
        Me.Panel4.Controls.Add(Me.BtnEraseEEPROM)
        Me.Panel4.Controls.Add(Me.CheckBox2)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.ChcBoxWatchdog)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.u_zero)
        Me.Panel4.Controls.Add(Me.fs_zero)
        Me.Panel4.Controls.Add(Me.qc_zero)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Disable_Cal)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Enable_cal)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.BtnDisableEEPROM)
        Me.Panel4.Controls.Add(Me.BtnEnableEEPROM)
        Me.Panel4.Controls.Add(Me.EngineeringCheck)
        Me.Panel4.Location = New System.Drawing.Point(13, 23)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1121, 552)
        Me.Panel4.TabIndex = 69
        '
        'BtnUpdateParrots
        '
        Me.BtnUpdateParrots.Location = New System.Drawing.Point(404, 337)
        Me.BtnUpdateParrots.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnUpdateParrots.Name = "BtnUpdateParrots"
        Me.BtnUpdateParrots.Size = New System.Drawing.Size(276, 28)
        Me.BtnUpdateParrots.TabIndex = 80
        Me.BtnUpdateParrots.Text = "Update Parrots in dock"
        Me.BtnUpdateParrots.UseVisualStyleBackColor = True
        '
        'BtnEraseEEPROM
        '
        Me.BtnEraseEEPROM.Location = New System.Drawing.Point(404, 304)
        Me.BtnEraseEEPROM.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnEraseEEPROM.Name = "BtnEraseEEPROM"
        Me.BtnEraseEEPROM.Size = New System.Drawing.Size(276, 28)
        Me.BtnEraseEEPROM.TabIndex = 79
        Me.BtnEraseEEPROM.Text = "Erase Flash"
        Me.BtnEraseEEPROM.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(404, 103)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(37, 24)
        Me.CheckBox2.TabIndex = 76
        Me.CheckBox2.Text = " "
        Me.ToolTip1.SetToolTip(Me.CheckBox2, "Not sure, something from Dana." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Can't seem to get it to work.")
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(17, 103)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(143, 20)
        Me.Label13.TabIndex = 75
        Me.Label13.Text = "- Pulse simulation"
        '
        'ChcBoxWatchdog
        '
        Me.ChcBoxWatchdog.AutoSize = True
        Me.ChcBoxWatchdog.Enabled = False
        Me.ChcBoxWatchdog.Location = New System.Drawing.Point(404, 64)
        Me.ChcBoxWatchdog.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChcBoxWatchdog.Name = "ChcBoxWatchdog"
        Me.ChcBoxWatchdog.Size = New System.Drawing.Size(37, 24)
        Me.ChcBoxWatchdog.TabIndex = 74
        Me.ChcBoxWatchdog.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxWatchdog, "Not sure, something from Dana")
        Me.ChcBoxWatchdog.UseVisualStyleBackColor = True
        Me.ChcBoxWatchdog.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Enabled = False
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 64)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(216, 20)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "- Check to enable watchdog"
        Me.Label9.Visible = False
        '
        'u_zero
        '
        Me.u_zero.Location = New System.Drawing.Point(681, 257)
        Me.u_zero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.u_zero.Name = "u_zero"
        Me.u_zero.Size = New System.Drawing.Size(132, 26)
        Me.u_zero.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.u_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'fs_zero
        '
        Me.fs_zero.Location = New System.Drawing.Point(541, 257)
        Me.fs_zero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.fs_zero.Name = "fs_zero"
        Me.fs_zero.Size = New System.Drawing.Size(132, 26)
        Me.fs_zero.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.fs_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'qc_zero
        '
        Me.qc_zero.Location = New System.Drawing.Point(399, 257)
        Me.qc_zero.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.qc_zero.Name = "qc_zero"
        Me.qc_zero.Size = New System.Drawing.Size(132, 26)
        Me.qc_zero.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.qc_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(17, 257)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(141, 20)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "- Cone zero value"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(17, 23)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(210, 20)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "-  Show engineering values"
        '
        'Disable_Cal
        '
        Me.Disable_Cal.Location = New System.Drawing.Point(547, 215)
        Me.Disable_Cal.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Disable_Cal.Name = "Disable_Cal"
        Me.Disable_Cal.Size = New System.Drawing.Size(133, 28)
        Me.Disable_Cal.TabIndex = 68
        Me.Disable_Cal.Text = "Disable"
        Me.Disable_Cal.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(17, 177)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(196, 20)
        Me.Label23.TabIndex = 63
        Me.Label23.Text = "- Write cal mode enabled"
        '
        'Enable_cal
        '
        Me.Enable_cal.Location = New System.Drawing.Point(404, 215)
        Me.Enable_cal.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Enable_cal.Name = "Enable_cal"
        Me.Enable_cal.Size = New System.Drawing.Size(133, 28)
        Me.Enable_cal.TabIndex = 67
        Me.Enable_cal.Text = "Enable"
        Me.Enable_cal.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(17, 217)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(229, 20)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "- Calibrate 200 bar/kN sensor"
        '
        'BtnDisableEEPROM
        '
        Me.BtnDisableEEPROM.Location = New System.Drawing.Point(547, 176)
        Me.BtnDisableEEPROM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnDisableEEPROM.Name = "BtnDisableEEPROM"
        Me.BtnDisableEEPROM.Size = New System.Drawing.Size(133, 28)
        Me.BtnDisableEEPROM.TabIndex = 65
        Me.BtnDisableEEPROM.Text = "Disable"
        Me.BtnDisableEEPROM.UseVisualStyleBackColor = True
        '
        'BtnEnableEEPROM
        '
        Me.BtnEnableEEPROM.Location = New System.Drawing.Point(404, 176)
        Me.BtnEnableEEPROM.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnEnableEEPROM.Name = "BtnEnableEEPROM"
        Me.BtnEnableEEPROM.Size = New System.Drawing.Size(133, 28)
        Me.BtnEnableEEPROM.TabIndex = 64
        Me.BtnEnableEEPROM.Text = "Enable"
        Me.BtnEnableEEPROM.UseVisualStyleBackColor = True
        '
        'EngineeringCheck
        '
        Me.EngineeringCheck.AutoSize = True
        Me.EngineeringCheck.Location = New System.Drawing.Point(404, 23)
        Me.EngineeringCheck.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.EngineeringCheck.Name = "EngineeringCheck"
        Me.EngineeringCheck.Size = New System.Drawing.Size(37, 24)
        Me.EngineeringCheck.TabIndex = 23
        Me.EngineeringCheck.Text = " "
        Me.ToolTip1.SetToolTip(Me.EngineeringCheck, "Work in progress. Succes may vary depending on the succes of getting a complete ca" &
        "l-file")
        Me.EngineeringCheck.UseVisualStyleBackColor = True
        '
        'TabOrca
        '
        Me.TabOrca.BackColor = System.Drawing.SystemColors.Control
        Me.TabOrca.Controls.Add(Me.Panel2)
        Me.TabOrca.Controls.Add(Me.Panel10)
        Me.TabOrca.Controls.Add(Me.Panel1)
        Me.TabOrca.Location = New System.Drawing.Point(4, 29)
        Me.TabOrca.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabOrca.Name = "TabOrca"
        Me.TabOrca.Size = New System.Drawing.Size(1336, 750)
        Me.TabOrca.TabIndex = 4
        Me.TabOrca.Text = "Orca"
        '
        'Panel2
        '
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label83)
        Me.Panel2.Controls.Add(Me.BtnSendToCPTest)
        Me.Panel2.Controls.Add(Me.CmbBxRawDataInDatabase)
        Me.Panel2.Controls.Add(Me.BtnProcessWirelineFromFile)
        Me.Panel2.Controls.Add(Me.BtnProcessWirelineFromDatabase)
        Me.Panel2.Controls.Add(Me.Label79)
        Me.Panel2.Location = New System.Drawing.Point(13, 500)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1121, 136)
        Me.Panel2.TabIndex = 83
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label83.Location = New System.Drawing.Point(25, 106)
        Me.Label83.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(527, 20)
        Me.Label83.TabIndex = 94
        Me.Label83.Text = "- Send dat to CPTest (data must first be loaded from file or database)"
        '
        'BtnSendToCPTest
        '
        Me.BtnSendToCPTest.Enabled = False
        Me.BtnSendToCPTest.Location = New System.Drawing.Point(853, 102)
        Me.BtnSendToCPTest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnSendToCPTest.Name = "BtnSendToCPTest"
        Me.BtnSendToCPTest.Size = New System.Drawing.Size(236, 28)
        Me.BtnSendToCPTest.TabIndex = 93
        Me.BtnSendToCPTest.Text = "Send to CPTest"
        Me.ToolTip1.SetToolTip(Me.BtnSendToCPTest, "Send data to CPTest which has just been processed from a raw data database entry " &
        "or a .data file")
        Me.BtnSendToCPTest.UseVisualStyleBackColor = True
        '
        'CmbBxRawDataInDatabase
        '
        Me.CmbBxRawDataInDatabase.FormattingEnabled = True
        Me.CmbBxRawDataInDatabase.Location = New System.Drawing.Point(25, 30)
        Me.CmbBxRawDataInDatabase.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbBxRawDataInDatabase.Name = "CmbBxRawDataInDatabase"
        Me.CmbBxRawDataInDatabase.Size = New System.Drawing.Size(819, 28)
        Me.CmbBxRawDataInDatabase.TabIndex = 92
        Me.ToolTip1.SetToolTip(Me.CmbBxRawDataInDatabase, "Select raw wireline data entry from the database")
        '
        'BtnProcessWirelineFromFile
        '
        Me.BtnProcessWirelineFromFile.Location = New System.Drawing.Point(853, 66)
        Me.BtnProcessWirelineFromFile.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnProcessWirelineFromFile.Name = "BtnProcessWirelineFromFile"
        Me.BtnProcessWirelineFromFile.Size = New System.Drawing.Size(236, 28)
        Me.BtnProcessWirelineFromFile.TabIndex = 90
        Me.BtnProcessWirelineFromFile.Text = "Process from .data file"
        Me.ToolTip1.SetToolTip(Me.BtnProcessWirelineFromFile, "Process the raw data from a .data file. Open prompt will be shown on clicking of " &
        "the button")
        Me.BtnProcessWirelineFromFile.UseVisualStyleBackColor = True
        '
        'BtnProcessWirelineFromDatabase
        '
        Me.BtnProcessWirelineFromDatabase.Location = New System.Drawing.Point(853, 30)
        Me.BtnProcessWirelineFromDatabase.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnProcessWirelineFromDatabase.Name = "BtnProcessWirelineFromDatabase"
        Me.BtnProcessWirelineFromDatabase.Size = New System.Drawing.Size(236, 28)
        Me.BtnProcessWirelineFromDatabase.TabIndex = 89
        Me.BtnProcessWirelineFromDatabase.Text = "Process from database record"
        Me.ToolTip1.SetToolTip(Me.BtnProcessWirelineFromDatabase, "Process the raw data from the database, which is selected on the left")
        Me.BtnProcessWirelineFromDatabase.UseVisualStyleBackColor = True
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(21, 5)
        Me.Label79.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(260, 20)
        Me.Label79.TabIndex = 86
        Me.Label79.Text = "Process downloaded raw data"
        '
        'Panel10
        '
        Me.Panel10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.CmbBxCalFiles)
        Me.Panel10.Controls.Add(Me.Label76)
        Me.Panel10.Controls.Add(Me.CmbBxStartAddress)
        Me.Panel10.Controls.Add(Me.Label74)
        Me.Panel10.Controls.Add(Me.BtnManualWirelineProcess)
        Me.Panel10.Controls.Add(Me.BtnManualWirelineDownload)
        Me.Panel10.Controls.Add(Me.Label61)
        Me.Panel10.Controls.Add(Me.Label59)
        Me.Panel10.Controls.Add(Me.TxtBxManualBeginRecord)
        Me.Panel10.Controls.Add(Me.TxtBxManualEndRecord)
        Me.Panel10.Controls.Add(Me.Label60)
        Me.Panel10.Location = New System.Drawing.Point(13, 318)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(1121, 183)
        Me.Panel10.TabIndex = 82
        '
        'CmbBxCalFiles
        '
        Me.CmbBxCalFiles.FormattingEnabled = True
        Me.CmbBxCalFiles.Location = New System.Drawing.Point(409, 65)
        Me.CmbBxCalFiles.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbBxCalFiles.Name = "CmbBxCalFiles"
        Me.CmbBxCalFiles.Size = New System.Drawing.Size(511, 28)
        Me.CmbBxCalFiles.TabIndex = 95
        Me.ToolTip1.SetToolTip(Me.CmbBxCalFiles, "Select a cal-file from the database")
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(21, 66)
        Me.Label76.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(321, 20)
        Me.Label76.TabIndex = 94
        Me.Label76.Text = "- Select cal-file from database by cal-date"
        '
        'CmbBxStartAddress
        '
        Me.CmbBxStartAddress.FormattingEnabled = True
        Me.CmbBxStartAddress.Location = New System.Drawing.Point(411, 30)
        Me.CmbBxStartAddress.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbBxStartAddress.Name = "CmbBxStartAddress"
        Me.CmbBxStartAddress.Size = New System.Drawing.Size(679, 28)
        Me.CmbBxStartAddress.TabIndex = 91
        Me.ToolTip1.SetToolTip(Me.CmbBxStartAddress, "Select a record from the database")
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(21, 33)
        Me.Label74.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(304, 20)
        Me.Label74.TabIndex = 90
        Me.Label74.Text = "- Select wireline session from database"
        '
        'BtnManualWirelineProcess
        '
        Me.BtnManualWirelineProcess.Location = New System.Drawing.Point(928, 143)
        Me.BtnManualWirelineProcess.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnManualWirelineProcess.Name = "BtnManualWirelineProcess"
        Me.BtnManualWirelineProcess.Size = New System.Drawing.Size(161, 28)
        Me.BtnManualWirelineProcess.TabIndex = 88
        Me.BtnManualWirelineProcess.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.BtnManualWirelineProcess, "Process downloaded wireline data")
        Me.BtnManualWirelineProcess.UseVisualStyleBackColor = True
        '
        'BtnManualWirelineDownload
        '
        Me.BtnManualWirelineDownload.Location = New System.Drawing.Point(929, 105)
        Me.BtnManualWirelineDownload.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnManualWirelineDownload.Name = "BtnManualWirelineDownload"
        Me.BtnManualWirelineDownload.Size = New System.Drawing.Size(161, 28)
        Me.BtnManualWirelineDownload.TabIndex = 87
        Me.BtnManualWirelineDownload.Text = "Download"
        Me.ToolTip1.SetToolTip(Me.BtnManualWirelineDownload, "Download the wireline data from the Orca CPT tool")
        Me.BtnManualWirelineDownload.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(21, 5)
        Me.Label61.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(333, 20)
        Me.Label61.TabIndex = 86
        Me.Label61.Text = "Manual wireline download and process"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(25, 105)
        Me.Label59.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(233, 20)
        Me.Label59.TabIndex = 84
        Me.Label59.Text = "- Starting flash record number"
        '
        'TxtBxManualBeginRecord
        '
        Me.TxtBxManualBeginRecord.Location = New System.Drawing.Point(408, 105)
        Me.TxtBxManualBeginRecord.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxManualBeginRecord.Name = "TxtBxManualBeginRecord"
        Me.TxtBxManualBeginRecord.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxManualBeginRecord.TabIndex = 82
        Me.TxtBxManualBeginRecord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxManualBeginRecord, "Advanced user option! User can manually  select a start address for downloading w" &
        "ireline data from the Orca CPT tool")
        '
        'TxtBxManualEndRecord
        '
        Me.TxtBxManualEndRecord.Location = New System.Drawing.Point(408, 143)
        Me.TxtBxManualEndRecord.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxManualEndRecord.Name = "TxtBxManualEndRecord"
        Me.TxtBxManualEndRecord.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxManualEndRecord.TabIndex = 83
        Me.TxtBxManualEndRecord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxManualEndRecord, "Advanced user option! User can manually  select a stop address for downloading wi" &
        "reline data from the Orca CPT tool")
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(21, 143)
        Me.Label60.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(240, 20)
        Me.Label60.TabIndex = 85
        Me.Label60.Text = "- Stopping flash record number"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label84)
        Me.Panel1.Controls.Add(Me.BtnClearOrcaDatabases)
        Me.Panel1.Controls.Add(Me.Label75)
        Me.Panel1.Controls.Add(Me.BtmUpdateRunningAvarageSize)
        Me.Panel1.Controls.Add(Me.TxtBxRunningAvarageSize)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.BtnResetOrcaMode)
        Me.Panel1.Controls.Add(Me.TxtBxFlashRecordBefore)
        Me.Panel1.Controls.Add(Me.BtnEmptyOrcaFlash)
        Me.Panel1.Controls.Add(Me.TxtBxFlashRecordAfter)
        Me.Panel1.Controls.Add(Me.DigiRecorderID)
        Me.Panel1.Controls.Add(Me.TxtBxOrcaMode)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.TxtBxPuls2cm)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.BtnUpdatePulse)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Location = New System.Drawing.Point(13, 23)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1121, 612)
        Me.Panel1.TabIndex = 78
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(25, 4)
        Me.Label84.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(177, 20)
        Me.Label84.TabIndex = 87
        Me.Label84.Text = "Orca advanced data"
        '
        'BtnClearOrcaDatabases
        '
        Me.BtnClearOrcaDatabases.Location = New System.Drawing.Point(804, 260)
        Me.BtnClearOrcaDatabases.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnClearOrcaDatabases.Name = "BtnClearOrcaDatabases"
        Me.BtnClearOrcaDatabases.Size = New System.Drawing.Size(283, 28)
        Me.BtnClearOrcaDatabases.TabIndex = 93
        Me.BtnClearOrcaDatabases.Text = "Clear Orca database"
        Me.ToolTip1.SetToolTip(Me.BtnClearOrcaDatabases, "All data stored in the database will be removed. Please be sure you understand be" &
        "fore pressing the button")
        Me.BtnClearOrcaDatabases.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(21, 263)
        Me.Label75.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(206, 20)
        Me.Label75.TabIndex = 94
        Me.Label75.Text = "- Clear all Orca databases"
        '
        'BtmUpdateRunningAvarageSize
        '
        Me.BtmUpdateRunningAvarageSize.Location = New System.Drawing.Point(925, 60)
        Me.BtmUpdateRunningAvarageSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtmUpdateRunningAvarageSize.Name = "BtmUpdateRunningAvarageSize"
        Me.BtmUpdateRunningAvarageSize.Size = New System.Drawing.Size(161, 28)
        Me.BtmUpdateRunningAvarageSize.TabIndex = 80
        Me.BtmUpdateRunningAvarageSize.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.BtmUpdateRunningAvarageSize, "Update the value on the left")
        Me.BtmUpdateRunningAvarageSize.UseVisualStyleBackColor = True
        '
        'TxtBxRunningAvarageSize
        '
        Me.TxtBxRunningAvarageSize.Location = New System.Drawing.Point(404, 60)
        Me.TxtBxRunningAvarageSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxRunningAvarageSize.MaxLength = 5
        Me.TxtBxRunningAvarageSize.Name = "TxtBxRunningAvarageSize"
        Me.TxtBxRunningAvarageSize.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxRunningAvarageSize.TabIndex = 78
        Me.TxtBxRunningAvarageSize.Text = "10"
        Me.TxtBxRunningAvarageSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxRunningAvarageSize, "Sets the size of the running average to smooth Orca speed and depth calculation")
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(21, 68)
        Me.Label62.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(277, 20)
        Me.Label62.TabIndex = 79
        Me.Label62.Text = "- Running avarage size [32767 max]"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(17, 106)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(323, 20)
        Me.Label18.TabIndex = 71
        Me.Label18.Text = "- Flash record number before offline mode"
        Me.Label18.Visible = False
        '
        'BtnResetOrcaMode
        '
        Me.BtnResetOrcaMode.Enabled = False
        Me.BtnResetOrcaMode.Location = New System.Drawing.Point(925, 185)
        Me.BtnResetOrcaMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnResetOrcaMode.Name = "BtnResetOrcaMode"
        Me.BtnResetOrcaMode.Size = New System.Drawing.Size(161, 28)
        Me.BtnResetOrcaMode.TabIndex = 77
        Me.BtnResetOrcaMode.Text = "Reset mode"
        Me.ToolTip1.SetToolTip(Me.BtnResetOrcaMode, "This option is a last resort! Use when Orca CPT Tool is unfindable and the last kn" &
        "ow mode was wireline mode.")
        Me.BtnResetOrcaMode.UseVisualStyleBackColor = True
        Me.BtnResetOrcaMode.Visible = False
        '
        'TxtBxFlashRecordBefore
        '
        Me.TxtBxFlashRecordBefore.Location = New System.Drawing.Point(404, 106)
        Me.TxtBxFlashRecordBefore.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxFlashRecordBefore.Name = "TxtBxFlashRecordBefore"
        Me.TxtBxFlashRecordBefore.ReadOnly = True
        Me.TxtBxFlashRecordBefore.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxFlashRecordBefore.TabIndex = 64
        Me.TxtBxFlashRecordBefore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxFlashRecordBefore, "For debug purposes")
        Me.TxtBxFlashRecordBefore.Visible = False
        '
        'BtnEmptyOrcaFlash
        '
        Me.BtnEmptyOrcaFlash.Location = New System.Drawing.Point(804, 224)
        Me.BtnEmptyOrcaFlash.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnEmptyOrcaFlash.Name = "BtnEmptyOrcaFlash"
        Me.BtnEmptyOrcaFlash.Size = New System.Drawing.Size(283, 28)
        Me.BtnEmptyOrcaFlash.TabIndex = 76
        Me.BtnEmptyOrcaFlash.Text = "Empty Orca CPT tool  flash"
        Me.ToolTip1.SetToolTip(Me.BtnEmptyOrcaFlash, "The Orca CPT tool needs to be emptied when the rocord limit has been reached. BRIRIRO-" &
        "Connect will warn you in advance when this option is going to be needed")
        Me.BtnEmptyOrcaFlash.UseVisualStyleBackColor = True
        '
        'TxtBxFlashRecordAfter
        '
        Me.TxtBxFlashRecordAfter.Location = New System.Drawing.Point(404, 145)
        Me.TxtBxFlashRecordAfter.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxFlashRecordAfter.Name = "TxtBxFlashRecordAfter"
        Me.TxtBxFlashRecordAfter.ReadOnly = True
        Me.TxtBxFlashRecordAfter.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxFlashRecordAfter.TabIndex = 65
        Me.TxtBxFlashRecordAfter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxFlashRecordAfter, "For debug purposes")
        Me.TxtBxFlashRecordAfter.Visible = False
        '
        'DigiRecorderID
        '
        Me.DigiRecorderID.Location = New System.Drawing.Point(404, 225)
        Me.DigiRecorderID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DigiRecorderID.Name = "DigiRecorderID"
        Me.DigiRecorderID.ReadOnly = True
        Me.DigiRecorderID.Size = New System.Drawing.Size(387, 26)
        Me.DigiRecorderID.TabIndex = 66
        Me.DigiRecorderID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.DigiRecorderID, "OrcaTool id")
        Me.DigiRecorderID.Visible = False
        '
        'TxtBxOrcaMode
        '
        Me.TxtBxOrcaMode.Location = New System.Drawing.Point(404, 186)
        Me.TxtBxOrcaMode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxOrcaMode.Name = "TxtBxOrcaMode"
        Me.TxtBxOrcaMode.ReadOnly = True
        Me.TxtBxOrcaMode.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxOrcaMode.TabIndex = 69
        Me.TxtBxOrcaMode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxOrcaMode, "Last known system mode of the OrcaTool")
        Me.TxtBxOrcaMode.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(17, 26)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(251, 20)
        Me.Label17.TabIndex = 67
        Me.Label17.Text = "- Orcatool pulses per centimeter"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(21, 228)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(154, 20)
        Me.Label21.TabIndex = 73
        Me.Label21.Text = "- Digital recorder id"
        Me.Label21.Visible = False
        '
        'TxtBxPuls2cm
        '
        Me.TxtBxPuls2cm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxPuls2cm.Location = New System.Drawing.Point(404, 23)
        Me.TxtBxPuls2cm.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxPuls2cm.Name = "TxtBxPuls2cm"
        Me.TxtBxPuls2cm.Size = New System.Drawing.Size(511, 26)
        Me.TxtBxPuls2cm.TabIndex = 68
        Me.TxtBxPuls2cm.Text = "23"
        Me.TxtBxPuls2cm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxPuls2cm, "Sets the cm/pulse value to be used for correct depth measurement conversion in GM" &
        "E-Connect." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This setting also needs to be correctly setup in CPTest")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(17, 186)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(288, 20)
        Me.Label20.TabIndex = 74
        Me.Label20.Text = "- Digital recorder last operating mode"
        Me.Label20.Visible = False
        '
        'BtnUpdatePulse
        '
        Me.BtnUpdatePulse.Location = New System.Drawing.Point(925, 22)
        Me.BtnUpdatePulse.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnUpdatePulse.Name = "BtnUpdatePulse"
        Me.BtnUpdatePulse.Size = New System.Drawing.Size(161, 28)
        Me.BtnUpdatePulse.TabIndex = 70
        Me.BtnUpdatePulse.Text = "Update"
        Me.ToolTip1.SetToolTip(Me.BtnUpdatePulse, "Update the value on the left")
        Me.BtnUpdatePulse.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(17, 145)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(308, 20)
        Me.Label19.TabIndex = 72
        Me.Label19.Text = "- Flash record number post offline mode"
        Me.Label19.Visible = False
        '
        'TabBMS2
        '
        Me.TabBMS2.BackColor = System.Drawing.SystemColors.Control
        Me.TabBMS2.Controls.Add(Me.Panel6)
        Me.TabBMS2.Controls.Add(Me.Panel5)
        Me.TabBMS2.Location = New System.Drawing.Point(4, 29)
        Me.TabBMS2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabBMS2.Name = "TabBMS2"
        Me.TabBMS2.Size = New System.Drawing.Size(1336, 750)
        Me.TabBMS2.TabIndex = 5
        Me.TabBMS2.Text = "Battery Pack 2"
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Location = New System.Drawing.Point(573, 23)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1, 552)
        Me.Panel6.TabIndex = 80
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.BtnStopComFromBMS2)
        Me.Panel5.Controls.Add(Me.Panel8)
        Me.Panel5.Controls.Add(Me.Panel7)
        Me.Panel5.Controls.Add(Me.TxtCellCurrent)
        Me.Panel5.Controls.Add(Me.BtnGetDesignCapacity)
        Me.Panel5.Controls.Add(Me.BtnGetAllBMSData)
        Me.Panel5.Controls.Add(Me.BtnGetCellResistance)
        Me.Panel5.Controls.Add(Me.BtnSetCellResistance)
        Me.Panel5.Controls.Add(Me.TxtCellResistance)
        Me.Panel5.Controls.Add(Me.BtnSetDesignCapacity)
        Me.Panel5.Controls.Add(Me.TxtDesginCapacity)
        Me.Panel5.Controls.Add(Me.ChckBxBatterySupply)
        Me.Panel5.Controls.Add(Me.ChckBxGeobusSupply)
        Me.Panel5.Controls.Add(Me.BtnClearEFuse)
        Me.Panel5.Controls.Add(Me.BtnEnterStandby)
        Me.Panel5.Controls.Add(Me.Label49)
        Me.Panel5.Controls.Add(Me.Label48)
        Me.Panel5.Controls.Add(Me.Label47)
        Me.Panel5.Controls.Add(Me.Label46)
        Me.Panel5.Controls.Add(Me.Label45)
        Me.Panel5.Controls.Add(Me.Label42)
        Me.Panel5.Controls.Add(Me.Label41)
        Me.Panel5.Controls.Add(Me.TxtBMSTemperature)
        Me.Panel5.Controls.Add(Me.TxtBusVoltage)
        Me.Panel5.Controls.Add(Me.TxtCycleCount)
        Me.Panel5.Controls.Add(Me.TxtTimeToEmpty)
        Me.Panel5.Controls.Add(Me.TxtHardwareID)
        Me.Panel5.Controls.Add(Me.TxtChargeState)
        Me.Panel5.Controls.Add(Me.TxtCellVoltage)
        Me.Panel5.Controls.Add(Me.Label39)
        Me.Panel5.Controls.Add(Me.Label43)
        Me.Panel5.Controls.Add(Me.Label44)
        Me.Panel5.Controls.Add(Me.Label34)
        Me.Panel5.Controls.Add(Me.Label35)
        Me.Panel5.Controls.Add(Me.Label36)
        Me.Panel5.Controls.Add(Me.Label37)
        Me.Panel5.Controls.Add(Me.TxtGetAbsoluteSOC)
        Me.Panel5.Controls.Add(Me.TxtLoadVoltage)
        Me.Panel5.Controls.Add(Me.TxtLoadCurrent)
        Me.Panel5.Controls.Add(Me.Label27)
        Me.Panel5.Controls.Add(Me.Label28)
        Me.Panel5.Controls.Add(Me.TxtRamainingCapacity)
        Me.Panel5.Controls.Add(Me.Label29)
        Me.Panel5.Controls.Add(Me.Label30)
        Me.Panel5.Location = New System.Drawing.Point(13, 23)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1315, 552)
        Me.Panel5.TabIndex = 79
        '
        'BtnStopComFromBMS2
        '
        Me.BtnStopComFromBMS2.Location = New System.Drawing.Point(21, 491)
        Me.BtnStopComFromBMS2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnStopComFromBMS2.Name = "BtnStopComFromBMS2"
        Me.BtnStopComFromBMS2.Size = New System.Drawing.Size(224, 26)
        Me.BtnStopComFromBMS2.TabIndex = 118
        Me.BtnStopComFromBMS2.Text = "Stop communication"
        Me.BtnStopComFromBMS2.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label52)
        Me.Panel8.Controls.Add(Me.Label51)
        Me.Panel8.Controls.Add(Me.Label50)
        Me.Panel8.Controls.Add(Me.TxtBxMinimumTemperature)
        Me.Panel8.Controls.Add(Me.TxtBxChargerMinimumCurrent)
        Me.Panel8.Controls.Add(Me.TxtBxCellMinimumVoltage)
        Me.Panel8.Controls.Add(Me.TxtBxMaximumTemperature)
        Me.Panel8.Controls.Add(Me.Label26)
        Me.Panel8.Controls.Add(Me.TxtBxCellMaximumVoltage)
        Me.Panel8.Controls.Add(Me.Label38)
        Me.Panel8.Controls.Add(Me.TxtBxChargerMaximumCurrent)
        Me.Panel8.Controls.Add(Me.Label40)
        Me.Panel8.Enabled = False
        Me.Panel8.Location = New System.Drawing.Point(623, 332)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(473, 185)
        Me.Panel8.TabIndex = 117
        Me.Panel8.Visible = False
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(303, 143)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(149, 20)
        Me.Label52.TabIndex = 126
        Me.Label52.Text = "Board temperature"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(303, 107)
        Me.Label51.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(134, 20)
        Me.Label51.TabIndex = 125
        Me.Label51.Text = "Charging current"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(303, 73)
        Me.Label50.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(96, 20)
        Me.Label50.TabIndex = 124
        Me.Label50.Text = "Cell voltage"
        '
        'TxtBxMinimumTemperature
        '
        Me.TxtBxMinimumTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxMinimumTemperature.Location = New System.Drawing.Point(15, 138)
        Me.TxtBxMinimumTemperature.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxMinimumTemperature.Name = "TxtBxMinimumTemperature"
        Me.TxtBxMinimumTemperature.ReadOnly = True
        Me.TxtBxMinimumTemperature.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxMinimumTemperature.TabIndex = 123
        Me.TxtBxMinimumTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxChargerMinimumCurrent
        '
        Me.TxtBxChargerMinimumCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxChargerMinimumCurrent.Location = New System.Drawing.Point(15, 103)
        Me.TxtBxChargerMinimumCurrent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxChargerMinimumCurrent.Name = "TxtBxChargerMinimumCurrent"
        Me.TxtBxChargerMinimumCurrent.ReadOnly = True
        Me.TxtBxChargerMinimumCurrent.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxChargerMinimumCurrent.TabIndex = 121
        Me.TxtBxChargerMinimumCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxCellMinimumVoltage
        '
        Me.TxtBxCellMinimumVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxCellMinimumVoltage.Location = New System.Drawing.Point(15, 69)
        Me.TxtBxCellMinimumVoltage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxCellMinimumVoltage.Name = "TxtBxCellMinimumVoltage"
        Me.TxtBxCellMinimumVoltage.ReadOnly = True
        Me.TxtBxCellMinimumVoltage.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxCellMinimumVoltage.TabIndex = 117
        Me.TxtBxCellMinimumVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxMaximumTemperature
        '
        Me.TxtBxMaximumTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxMaximumTemperature.Location = New System.Drawing.Point(157, 138)
        Me.TxtBxMaximumTemperature.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxMaximumTemperature.Name = "TxtBxMaximumTemperature"
        Me.TxtBxMaximumTemperature.ReadOnly = True
        Me.TxtBxMaximumTemperature.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxMaximumTemperature.TabIndex = 122
        Me.TxtBxMaximumTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(36, 47)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(77, 20)
        Me.Label26.TabIndex = 118
        Me.Label26.Text = "Minimum"
        '
        'TxtBxCellMaximumVoltage
        '
        Me.TxtBxCellMaximumVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxCellMaximumVoltage.Location = New System.Drawing.Point(157, 69)
        Me.TxtBxCellMaximumVoltage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxCellMaximumVoltage.Name = "TxtBxCellMaximumVoltage"
        Me.TxtBxCellMaximumVoltage.ReadOnly = True
        Me.TxtBxCellMaximumVoltage.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxCellMaximumVoltage.TabIndex = 92
        Me.TxtBxCellMaximumVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(175, 47)
        Me.Label38.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(81, 20)
        Me.Label38.TabIndex = 119
        Me.Label38.Text = "Maximum"
        '
        'TxtBxChargerMaximumCurrent
        '
        Me.TxtBxChargerMaximumCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxChargerMaximumCurrent.Location = New System.Drawing.Point(157, 103)
        Me.TxtBxChargerMaximumCurrent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxChargerMaximumCurrent.Name = "TxtBxChargerMaximumCurrent"
        Me.TxtBxChargerMaximumCurrent.ReadOnly = True
        Me.TxtBxChargerMaximumCurrent.Size = New System.Drawing.Size(133, 26)
        Me.TxtBxChargerMaximumCurrent.TabIndex = 120
        Me.TxtBxChargerMaximumCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(153, 16)
        Me.Label40.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(119, 20)
        Me.Label40.TabIndex = 84
        Me.Label40.Text = "Lifetime data"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.ChckBx2A)
        Me.Panel7.Controls.Add(Me.ChckBx1A)
        Me.Panel7.Location = New System.Drawing.Point(996, 105)
        Me.Panel7.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(134, 25)
        Me.Panel7.TabIndex = 81
        '
        'ChckBx2A
        '
        Me.ChckBx2A.AutoSize = True
        Me.ChckBx2A.Location = New System.Drawing.Point(63, 0)
        Me.ChckBx2A.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ChckBx2A.Name = "ChckBx2A"
        Me.ChckBx2A.Size = New System.Drawing.Size(53, 24)
        Me.ChckBx2A.TabIndex = 118
        Me.ChckBx2A.Text = "2A"
        Me.ChckBx2A.UseVisualStyleBackColor = True
        '
        'ChckBx1A
        '
        Me.ChckBx1A.AutoSize = True
        Me.ChckBx1A.Location = New System.Drawing.Point(-3, 0)
        Me.ChckBx1A.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ChckBx1A.Name = "ChckBx1A"
        Me.ChckBx1A.Size = New System.Drawing.Size(53, 24)
        Me.ChckBx1A.TabIndex = 117
        Me.ChckBx1A.Text = "1A"
        Me.ChckBx1A.UseVisualStyleBackColor = True
        '
        'TxtCellCurrent
        '
        Me.TxtCellCurrent.Location = New System.Drawing.Point(263, 185)
        Me.TxtCellCurrent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtCellCurrent.Name = "TxtCellCurrent"
        Me.TxtCellCurrent.Size = New System.Drawing.Size(133, 26)
        Me.TxtCellCurrent.TabIndex = 116
        Me.TxtCellCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnGetDesignCapacity
        '
        Me.BtnGetDesignCapacity.Location = New System.Drawing.Point(1229, 23)
        Me.BtnGetDesignCapacity.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnGetDesignCapacity.Name = "BtnGetDesignCapacity"
        Me.BtnGetDesignCapacity.Size = New System.Drawing.Size(67, 26)
        Me.BtnGetDesignCapacity.TabIndex = 115
        Me.BtnGetDesignCapacity.Text = "Get"
        Me.BtnGetDesignCapacity.UseVisualStyleBackColor = True
        '
        'BtnGetAllBMSData
        '
        Me.BtnGetAllBMSData.Location = New System.Drawing.Point(315, 491)
        Me.BtnGetAllBMSData.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnGetAllBMSData.Name = "BtnGetAllBMSData"
        Me.BtnGetAllBMSData.Size = New System.Drawing.Size(224, 26)
        Me.BtnGetAllBMSData.TabIndex = 114
        Me.BtnGetAllBMSData.Text = "Get all data"
        Me.BtnGetAllBMSData.UseVisualStyleBackColor = True
        '
        'BtnGetCellResistance
        '
        Me.BtnGetCellResistance.Location = New System.Drawing.Point(1229, 58)
        Me.BtnGetCellResistance.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnGetCellResistance.Name = "BtnGetCellResistance"
        Me.BtnGetCellResistance.Size = New System.Drawing.Size(67, 26)
        Me.BtnGetCellResistance.TabIndex = 113
        Me.BtnGetCellResistance.Text = "Get"
        Me.BtnGetCellResistance.UseVisualStyleBackColor = True
        '
        'BtnSetCellResistance
        '
        Me.BtnSetCellResistance.Location = New System.Drawing.Point(1145, 58)
        Me.BtnSetCellResistance.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnSetCellResistance.Name = "BtnSetCellResistance"
        Me.BtnSetCellResistance.Size = New System.Drawing.Size(67, 26)
        Me.BtnSetCellResistance.TabIndex = 112
        Me.BtnSetCellResistance.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.BtnSetCellResistance, "Not for client use")
        Me.BtnSetCellResistance.UseVisualStyleBackColor = True
        '
        'TxtCellResistance
        '
        Me.TxtCellResistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCellResistance.Location = New System.Drawing.Point(996, 60)
        Me.TxtCellResistance.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtCellResistance.Name = "TxtCellResistance"
        Me.TxtCellResistance.Size = New System.Drawing.Size(133, 26)
        Me.TxtCellResistance.TabIndex = 111
        Me.TxtCellResistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnSetDesignCapacity
        '
        Me.BtnSetDesignCapacity.Location = New System.Drawing.Point(1145, 23)
        Me.BtnSetDesignCapacity.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnSetDesignCapacity.Name = "BtnSetDesignCapacity"
        Me.BtnSetDesignCapacity.Size = New System.Drawing.Size(67, 26)
        Me.BtnSetDesignCapacity.TabIndex = 110
        Me.BtnSetDesignCapacity.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.BtnSetDesignCapacity, "Not for client use")
        Me.BtnSetDesignCapacity.UseVisualStyleBackColor = True
        '
        'TxtDesginCapacity
        '
        Me.TxtDesginCapacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDesginCapacity.Location = New System.Drawing.Point(996, 23)
        Me.TxtDesginCapacity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtDesginCapacity.Name = "TxtDesginCapacity"
        Me.TxtDesginCapacity.Size = New System.Drawing.Size(133, 26)
        Me.TxtDesginCapacity.TabIndex = 109
        Me.TxtDesginCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChckBxBatterySupply
        '
        Me.ChckBxBatterySupply.AutoSize = True
        Me.ChckBxBatterySupply.Location = New System.Drawing.Point(996, 143)
        Me.ChckBxBatterySupply.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ChckBxBatterySupply.Name = "ChckBxBatterySupply"
        Me.ChckBxBatterySupply.Size = New System.Drawing.Size(18, 17)
        Me.ChckBxBatterySupply.TabIndex = 107
        Me.ChckBxBatterySupply.UseVisualStyleBackColor = True
        '
        'ChckBxGeobusSupply
        '
        Me.ChckBxGeobusSupply.AutoSize = True
        Me.ChckBxGeobusSupply.Location = New System.Drawing.Point(996, 183)
        Me.ChckBxGeobusSupply.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.ChckBxGeobusSupply.Name = "ChckBxGeobusSupply"
        Me.ChckBxGeobusSupply.Size = New System.Drawing.Size(18, 17)
        Me.ChckBxGeobusSupply.TabIndex = 106
        Me.ChckBxGeobusSupply.UseVisualStyleBackColor = True
        '
        'BtnClearEFuse
        '
        Me.BtnClearEFuse.Location = New System.Drawing.Point(996, 223)
        Me.BtnClearEFuse.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnClearEFuse.Name = "BtnClearEFuse"
        Me.BtnClearEFuse.Size = New System.Drawing.Size(164, 26)
        Me.BtnClearEFuse.TabIndex = 105
        Me.BtnClearEFuse.Text = "Clear eFuse"
        Me.BtnClearEFuse.UseVisualStyleBackColor = True
        '
        'BtnEnterStandby
        '
        Me.BtnEnterStandby.Location = New System.Drawing.Point(996, 262)
        Me.BtnEnterStandby.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnEnterStandby.Name = "BtnEnterStandby"
        Me.BtnEnterStandby.Size = New System.Drawing.Size(164, 26)
        Me.BtnEnterStandby.TabIndex = 104
        Me.BtnEnterStandby.Text = "Enter standby"
        Me.ToolTip1.SetToolTip(Me.BtnEnterStandby, "Enter standby mode for very low power use." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BMS can only be woken up by connecting " &
        "it to a Geobus power source.")
        Me.BtnEnterStandby.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(617, 263)
        Me.Label49.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(169, 20)
        Me.Label49.TabIndex = 103
        Me.Label49.Text = "- Enter standby mode"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(617, 224)
        Me.Label48.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(152, 20)
        Me.Label48.TabIndex = 102
        Me.Label48.Text = "- Clear eFuse latch"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(617, 183)
        Me.Label47.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(245, 20)
        Me.Label47.TabIndex = 101
        Me.Label47.Text = "- Enable/disable Geobus supply"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(617, 144)
        Me.Label46.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(238, 20)
        Me.Label46.TabIndex = 100
        Me.Label46.Text = "- Enable/disable battery supply"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(617, 103)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(202, 20)
        Me.Label45.TabIndex = 99
        Me.Label45.Text = "- Get/set charging current"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(617, 23)
        Me.Label42.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(198, 20)
        Me.Label42.TabIndex = 98
        Me.Label42.Text = "- Get/Set design capacity"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(617, 64)
        Me.Label41.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(189, 20)
        Me.Label41.TabIndex = 97
        Me.Label41.Text = "- Get/set cell resistance"
        '
        'TxtBMSTemperature
        '
        Me.TxtBMSTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBMSTemperature.Location = New System.Drawing.Point(404, 351)
        Me.TxtBMSTemperature.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBMSTemperature.Name = "TxtBMSTemperature"
        Me.TxtBMSTemperature.ReadOnly = True
        Me.TxtBMSTemperature.Size = New System.Drawing.Size(133, 26)
        Me.TxtBMSTemperature.TabIndex = 93
        Me.TxtBMSTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBusVoltage
        '
        Me.TxtBusVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBusVoltage.Location = New System.Drawing.Point(404, 390)
        Me.TxtBusVoltage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBusVoltage.Name = "TxtBusVoltage"
        Me.TxtBusVoltage.ReadOnly = True
        Me.TxtBusVoltage.Size = New System.Drawing.Size(133, 26)
        Me.TxtBusVoltage.TabIndex = 96
        Me.TxtBusVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtCycleCount
        '
        Me.TxtCycleCount.Location = New System.Drawing.Point(404, 304)
        Me.TxtCycleCount.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtCycleCount.Name = "TxtCycleCount"
        Me.TxtCycleCount.Size = New System.Drawing.Size(133, 26)
        Me.TxtCycleCount.TabIndex = 95
        Me.TxtCycleCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtTimeToEmpty
        '
        Me.TxtTimeToEmpty.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTimeToEmpty.Location = New System.Drawing.Point(404, 224)
        Me.TxtTimeToEmpty.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtTimeToEmpty.Name = "TxtTimeToEmpty"
        Me.TxtTimeToEmpty.ReadOnly = True
        Me.TxtTimeToEmpty.Size = New System.Drawing.Size(133, 26)
        Me.TxtTimeToEmpty.TabIndex = 87
        Me.TxtTimeToEmpty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtHardwareID
        '
        Me.TxtHardwareID.BackColor = System.Drawing.SystemColors.Window
        Me.TxtHardwareID.Location = New System.Drawing.Point(404, 432)
        Me.TxtHardwareID.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtHardwareID.Name = "TxtHardwareID"
        Me.TxtHardwareID.ReadOnly = True
        Me.TxtHardwareID.Size = New System.Drawing.Size(133, 26)
        Me.TxtHardwareID.TabIndex = 89
        Me.TxtHardwareID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtChargeState
        '
        Me.TxtChargeState.BackColor = System.Drawing.SystemColors.Window
        Me.TxtChargeState.Location = New System.Drawing.Point(404, 262)
        Me.TxtChargeState.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtChargeState.Name = "TxtChargeState"
        Me.TxtChargeState.ReadOnly = True
        Me.TxtChargeState.Size = New System.Drawing.Size(133, 26)
        Me.TxtChargeState.TabIndex = 91
        Me.TxtChargeState.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtCellVoltage
        '
        Me.TxtCellVoltage.Location = New System.Drawing.Point(404, 185)
        Me.TxtCellVoltage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtCellVoltage.Name = "TxtCellVoltage"
        Me.TxtCellVoltage.Size = New System.Drawing.Size(133, 26)
        Me.TxtCellVoltage.TabIndex = 90
        Me.TxtCellVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(17, 351)
        Me.Label39.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(207, 20)
        Me.Label39.TabIndex = 85
        Me.Label39.Text = "- BMS temperature (±3C°)"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(17, 390)
        Me.Label43.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(168, 20)
        Me.Label43.TabIndex = 86
        Me.Label43.Text = "- Geobus bus voltage"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(17, 304)
        Me.Label44.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(108, 20)
        Me.Label44.TabIndex = 83
        Me.Label44.Text = "- Cycle count"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(17, 224)
        Me.Label34.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(126, 20)
        Me.Label34.TabIndex = 79
        Me.Label34.Text = "- Time to empty"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(17, 185)
        Me.Label35.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(165, 20)
        Me.Label35.TabIndex = 78
        Me.Label35.Text = "- Cell voltage/current"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(17, 432)
        Me.Label36.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(168, 20)
        Me.Label36.TabIndex = 81
        Me.Label36.Text = "- Hardware device ID"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(17, 262)
        Me.Label37.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(129, 20)
        Me.Label37.TabIndex = 82
        Me.Label37.Text = "- Charging state"
        '
        'TxtGetAbsoluteSOC
        '
        Me.TxtGetAbsoluteSOC.BackColor = System.Drawing.SystemColors.Window
        Me.TxtGetAbsoluteSOC.Location = New System.Drawing.Point(404, 64)
        Me.TxtGetAbsoluteSOC.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtGetAbsoluteSOC.Name = "TxtGetAbsoluteSOC"
        Me.TxtGetAbsoluteSOC.ReadOnly = True
        Me.TxtGetAbsoluteSOC.Size = New System.Drawing.Size(133, 26)
        Me.TxtGetAbsoluteSOC.TabIndex = 65
        Me.TxtGetAbsoluteSOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtLoadVoltage
        '
        Me.TxtLoadVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLoadVoltage.Location = New System.Drawing.Point(407, 144)
        Me.TxtLoadVoltage.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtLoadVoltage.Name = "TxtLoadVoltage"
        Me.TxtLoadVoltage.ReadOnly = True
        Me.TxtLoadVoltage.Size = New System.Drawing.Size(133, 26)
        Me.TxtLoadVoltage.TabIndex = 66
        Me.TxtLoadVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtLoadCurrent
        '
        Me.TxtLoadCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLoadCurrent.Location = New System.Drawing.Point(404, 105)
        Me.TxtLoadCurrent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtLoadCurrent.Name = "TxtLoadCurrent"
        Me.TxtLoadCurrent.ReadOnly = True
        Me.TxtLoadCurrent.Size = New System.Drawing.Size(133, 26)
        Me.TxtLoadCurrent.TabIndex = 69
        Me.TxtLoadCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(17, 23)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(166, 20)
        Me.Label27.TabIndex = 67
        Me.Label27.Text = "- Remaining capacity"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(17, 144)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(115, 20)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "- Load voltage"
        '
        'TxtRamainingCapacity
        '
        Me.TxtRamainingCapacity.Location = New System.Drawing.Point(404, 23)
        Me.TxtRamainingCapacity.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtRamainingCapacity.Name = "TxtRamainingCapacity"
        Me.TxtRamainingCapacity.Size = New System.Drawing.Size(133, 26)
        Me.TxtRamainingCapacity.TabIndex = 68
        Me.TxtRamainingCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(17, 105)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(115, 20)
        Me.Label29.TabIndex = 74
        Me.Label29.Text = "- Load current"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(17, 64)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(202, 20)
        Me.Label30.TabIndex = 72
        Me.Label30.Text = "- Absolute state of charge"
        '
        'TabMemoData
        '
        Me.TabMemoData.BackColor = System.Drawing.SystemColors.Control
        Me.TabMemoData.Controls.Add(Me.MemoDataMainLayoutPanel)
        Me.TabMemoData.Location = New System.Drawing.Point(4, 29)
        Me.TabMemoData.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabMemoData.Name = "TabMemoData"
        Me.TabMemoData.Size = New System.Drawing.Size(1336, 750)
        Me.TabMemoData.TabIndex = 7
        Me.TabMemoData.Text = "Memo data"
        '
        'MemoDataMainLayoutPanel
        '
        Me.MemoDataMainLayoutPanel.ColumnCount = 2
        Me.MemoDataMainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.MemoDataMainLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.MemoDataMainLayoutPanel.Controls.Add(Me.TableLayoutPanel2, 1, 0)
        Me.MemoDataMainLayoutPanel.Controls.Add(Me.MemoDataTablePanel, 0, 0)
        Me.MemoDataMainLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoDataMainLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.MemoDataMainLayoutPanel.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.MemoDataMainLayoutPanel.Name = "MemoDataMainLayoutPanel"
        Me.MemoDataMainLayoutPanel.RowCount = 1
        Me.MemoDataMainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MemoDataMainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 750.0!))
        Me.MemoDataMainLayoutPanel.Size = New System.Drawing.Size(1336, 750)
        Me.MemoDataMainLayoutPanel.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.BtnLoadMemoData, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(1071, 1)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(262, 748)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'BtnLoadMemoData
        '
        Me.BtnLoadMemoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnLoadMemoData.Location = New System.Drawing.Point(4, 4)
        Me.BtnLoadMemoData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnLoadMemoData.Name = "BtnLoadMemoData"
        Me.BtnLoadMemoData.Size = New System.Drawing.Size(254, 66)
        Me.BtnLoadMemoData.TabIndex = 0
        Me.BtnLoadMemoData.Text = "Load MemoData"
        Me.BtnLoadMemoData.UseVisualStyleBackColor = True
        '
        'MemoDataTablePanel
        '
        Me.MemoDataTablePanel.Controls.Add(Me.TableLayoutPanel3)
        Me.MemoDataTablePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoDataTablePanel.Location = New System.Drawing.Point(3, 1)
        Me.MemoDataTablePanel.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.MemoDataTablePanel.Name = "MemoDataTablePanel"
        Me.MemoDataTablePanel.Size = New System.Drawing.Size(1062, 748)
        Me.MemoDataTablePanel.TabIndex = 1
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanelMemo, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(1062, 748)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanelMemo
        '
        Me.TableLayoutPanelMemo.ColumnCount = 1
        Me.TableLayoutPanelMemo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelMemo.Controls.Add(Me.MemoTestDataTable, 0, 1)
        Me.TableLayoutPanelMemo.Controls.Add(Me.MemoDataTable, 0, 0)
        Me.TableLayoutPanelMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelMemo.Location = New System.Drawing.Point(4, 4)
        Me.TableLayoutPanelMemo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanelMemo.Name = "TableLayoutPanelMemo"
        Me.TableLayoutPanelMemo.RowCount = 2
        Me.TableLayoutPanelMemo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelMemo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelMemo.Size = New System.Drawing.Size(1054, 715)
        Me.TableLayoutPanelMemo.TabIndex = 0
        '
        'MemoTestDataTable
        '
        Me.MemoTestDataTable.AutoScroll = True
        Me.MemoTestDataTable.ColumnCount = 5
        Me.MemoTestDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoTestDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoTestDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoTestDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoTestDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoTestDataTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoTestDataTable.Location = New System.Drawing.Point(4, 315)
        Me.MemoTestDataTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MemoTestDataTable.Name = "MemoTestDataTable"
        Me.MemoTestDataTable.RowCount = 1
        Me.MemoTestDataTable.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MemoTestDataTable.Size = New System.Drawing.Size(1046, 399)
        Me.MemoTestDataTable.TabIndex = 1
        '
        'MemoDataTable
        '
        Me.MemoDataTable.ColumnCount = 5
        Me.MemoDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoDataTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MemoDataTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoDataTable.Location = New System.Drawing.Point(4, 4)
        Me.MemoDataTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MemoDataTable.Name = "MemoDataTable"
        Me.MemoDataTable.RowCount = 1
        Me.MemoDataTable.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MemoDataTable.Size = New System.Drawing.Size(1046, 303)
        Me.MemoDataTable.TabIndex = 0
        '
        'TabUXO
        '
        Me.TabUXO.BackColor = System.Drawing.SystemColors.Control
        Me.TabUXO.Controls.Add(Me.StatusStrip1)
        Me.TabUXO.Controls.Add(Me.TblLytPnlUXOMain)
        Me.TabUXO.Location = New System.Drawing.Point(4, 29)
        Me.TabUXO.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabUXO.Name = "TabUXO"
        Me.TabUXO.Size = New System.Drawing.Size(1336, 750)
        Me.TabUXO.TabIndex = 8
        Me.TabUXO.Text = "UXO"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 724)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1336, 26)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(34, 20)
        Me.ToolStripStatusLabel1.Text = "idle"
        '
        'TblLytPnlUXOMain
        '
        Me.TblLytPnlUXOMain.ColumnCount = 2
        Me.TblLytPnlUXOMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TblLytPnlUXOMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TblLytPnlUXOMain.Controls.Add(Me.ChrtUXO, 1, 0)
        Me.TblLytPnlUXOMain.Controls.Add(Me.TblLytPnlUXORight, 0, 0)
        Me.TblLytPnlUXOMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLytPnlUXOMain.Location = New System.Drawing.Point(0, 0)
        Me.TblLytPnlUXOMain.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TblLytPnlUXOMain.Name = "TblLytPnlUXOMain"
        Me.TblLytPnlUXOMain.RowCount = 1
        Me.TblLytPnlUXOMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblLytPnlUXOMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 750.0!))
        Me.TblLytPnlUXOMain.Size = New System.Drawing.Size(1336, 750)
        Me.TblLytPnlUXOMain.TabIndex = 0
        '
        'ChrtUXO
        '
        ChartArea3.AxisX.Maximum = 15.0R
        ChartArea3.AxisX.Minimum = -15.0R
        ChartArea3.AxisX.Title = "Angle [°]"
        ChartArea3.AxisY.IsReversed = True
        ChartArea3.AxisY.Title = "Depth [m]"
        ChartArea3.Name = "ChartArea1"
        Me.ChrtUXO.ChartAreas.Add(ChartArea3)
        Me.ChrtUXO.Dock = System.Windows.Forms.DockStyle.Fill
        Legend3.Name = "Legend1"
        Me.ChrtUXO.Legends.Add(Legend3)
        Me.ChrtUXO.Location = New System.Drawing.Point(404, 4)
        Me.ChrtUXO.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChrtUXO.Name = "ChrtUXO"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series4.Legend = "Legend1"
        Series4.Name = "Ix"
        Series5.ChartArea = "ChartArea1"
        Series5.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series5.Legend = "Legend1"
        Series5.Name = "Iy"
        Series6.ChartArea = "ChartArea1"
        Series6.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
        Series6.Legend = "Legend1"
        Series6.Name = "Itot"
        Me.ChrtUXO.Series.Add(Series4)
        Me.ChrtUXO.Series.Add(Series5)
        Me.ChrtUXO.Series.Add(Series6)
        Me.ChrtUXO.Size = New System.Drawing.Size(928, 742)
        Me.ChrtUXO.TabIndex = 0
        Me.ChrtUXO.Text = "Chart1"
        '
        'TblLytPnlUXORight
        '
        Me.TblLytPnlUXORight.ColumnCount = 1
        Me.TblLytPnlUXORight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblLytPnlUXORight.Controls.Add(Me.GrpTestSettings, 0, 1)
        Me.TblLytPnlUXORight.Controls.Add(Me.GrpTestControls, 0, 0)
        Me.TblLytPnlUXORight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLytPnlUXORight.Location = New System.Drawing.Point(4, 4)
        Me.TblLytPnlUXORight.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TblLytPnlUXORight.Name = "TblLytPnlUXORight"
        Me.TblLytPnlUXORight.RowCount = 2
        Me.TblLytPnlUXORight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TblLytPnlUXORight.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TblLytPnlUXORight.Size = New System.Drawing.Size(392, 742)
        Me.TblLytPnlUXORight.TabIndex = 1
        '
        'GrpTestSettings
        '
        Me.GrpTestSettings.AutoSize = True
        Me.GrpTestSettings.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GrpTestSettings.Controls.Add(Me.Label71)
        Me.GrpTestSettings.Controls.Add(Me.TxtBxUXOAngleMax)
        Me.GrpTestSettings.Controls.Add(Me.Label70)
        Me.GrpTestSettings.Controls.Add(Me.TxtBxUXOAngleMin)
        Me.GrpTestSettings.Controls.Add(Me.Label69)
        Me.GrpTestSettings.Controls.Add(Me.TxtBxPuls2cmUXO)
        Me.GrpTestSettings.Controls.Add(Me.Label64)
        Me.GrpTestSettings.Controls.Add(Me.TxtBxUxoTestName)
        Me.GrpTestSettings.Location = New System.Drawing.Point(4, 304)
        Me.GrpTestSettings.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpTestSettings.Name = "GrpTestSettings"
        Me.GrpTestSettings.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpTestSettings.Size = New System.Drawing.Size(384, 204)
        Me.GrpTestSettings.TabIndex = 3
        Me.GrpTestSettings.TabStop = False
        Me.GrpTestSettings.Text = "Test Settings"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(188, 155)
        Me.Label71.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(102, 20)
        Me.Label71.TabIndex = 77
        Me.Label71.Text = "Max Angle:"
        '
        'TxtBxUXOAngleMax
        '
        Me.TxtBxUXOAngleMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXOAngleMax.Location = New System.Drawing.Point(303, 151)
        Me.TxtBxUXOAngleMax.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXOAngleMax.Name = "TxtBxUXOAngleMax"
        Me.TxtBxUXOAngleMax.Size = New System.Drawing.Size(56, 26)
        Me.TxtBxUXOAngleMax.TabIndex = 76
        Me.ToolTip1.SetToolTip(Me.TxtBxUXOAngleMax, "Pulses per meter setting")
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(8, 155)
        Me.Label70.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(98, 20)
        Me.Label70.TabIndex = 75
        Me.Label70.Text = "Min Angle:"
        Me.ToolTip1.SetToolTip(Me.Label70, "Pulses per centimeter setting")
        '
        'TxtBxUXOAngleMin
        '
        Me.TxtBxUXOAngleMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXOAngleMin.Location = New System.Drawing.Point(123, 151)
        Me.TxtBxUXOAngleMin.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXOAngleMin.Name = "TxtBxUXOAngleMin"
        Me.TxtBxUXOAngleMin.Size = New System.Drawing.Size(56, 26)
        Me.TxtBxUXOAngleMin.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.TxtBxUXOAngleMin, "Pulses per meter setting")
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(8, 116)
        Me.Label69.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(136, 20)
        Me.Label69.TabIndex = 73
        Me.Label69.Text = "Pulses per cm:"
        Me.ToolTip1.SetToolTip(Me.Label69, "Pulses per centimeter setting")
        '
        'TxtBxPuls2cmUXO
        '
        Me.TxtBxPuls2cmUXO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxPuls2cmUXO.Location = New System.Drawing.Point(156, 113)
        Me.TxtBxPuls2cmUXO.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxPuls2cmUXO.Name = "TxtBxPuls2cmUXO"
        Me.TxtBxPuls2cmUXO.Size = New System.Drawing.Size(56, 26)
        Me.TxtBxPuls2cmUXO.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.TxtBxPuls2cmUXO, "Pulses per meter setting")
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(4, 43)
        Me.Label64.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(103, 20)
        Me.Label64.TabIndex = 70
        Me.Label64.Text = "Test name:"
        '
        'TxtBxUxoTestName
        '
        Me.TxtBxUxoTestName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUxoTestName.Location = New System.Drawing.Point(8, 76)
        Me.TxtBxUxoTestName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUxoTestName.Name = "TxtBxUxoTestName"
        Me.TxtBxUxoTestName.Size = New System.Drawing.Size(373, 26)
        Me.TxtBxUxoTestName.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.TxtBxUxoTestName, "File name to store test under. Located at the raw data file storage path + UXO fol" &
        "der")
        '
        'GrpTestControls
        '
        Me.GrpTestControls.AutoSize = True
        Me.GrpTestControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GrpTestControls.Controls.Add(Me.ChckBxUXOInclinoReset)
        Me.GrpTestControls.Controls.Add(Me.ChckBxUXODepthReset)
        Me.GrpTestControls.Controls.Add(Me.TxtBxUXOItot)
        Me.GrpTestControls.Controls.Add(Me.TxtBxUXOIy)
        Me.GrpTestControls.Controls.Add(Me.TxtBxUXOIx)
        Me.GrpTestControls.Controls.Add(Me.TxtBxUXODepth)
        Me.GrpTestControls.Controls.Add(Me.Label68)
        Me.GrpTestControls.Controls.Add(Me.Label67)
        Me.GrpTestControls.Controls.Add(Me.Label66)
        Me.GrpTestControls.Controls.Add(Me.Label65)
        Me.GrpTestControls.Controls.Add(Me.BtnStopUXOTest)
        Me.GrpTestControls.Controls.Add(Me.BtnStartUXOTest)
        Me.GrpTestControls.Location = New System.Drawing.Point(4, 4)
        Me.GrpTestControls.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpTestControls.Name = "GrpTestControls"
        Me.GrpTestControls.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GrpTestControls.Size = New System.Drawing.Size(324, 292)
        Me.GrpTestControls.TabIndex = 2
        Me.GrpTestControls.TabStop = False
        Me.GrpTestControls.Text = "Test controls"
        '
        'ChckBxUXOInclinoReset
        '
        Me.ChckBxUXOInclinoReset.AutoSize = True
        Me.ChckBxUXOInclinoReset.Location = New System.Drawing.Point(8, 102)
        Me.ChckBxUXOInclinoReset.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChckBxUXOInclinoReset.Name = "ChckBxUXOInclinoReset"
        Me.ChckBxUXOInclinoReset.Size = New System.Drawing.Size(256, 24)
        Me.ChckBxUXOInclinoReset.TabIndex = 76
        Me.ChckBxUXOInclinoReset.Text = "Zero inclino at start of test"
        Me.ChckBxUXOInclinoReset.UseVisualStyleBackColor = True
        '
        'ChckBxUXODepthReset
        '
        Me.ChckBxUXODepthReset.AutoSize = True
        Me.ChckBxUXODepthReset.Location = New System.Drawing.Point(8, 70)
        Me.ChckBxUXODepthReset.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ChckBxUXODepthReset.Name = "ChckBxUXODepthReset"
        Me.ChckBxUXODepthReset.Size = New System.Drawing.Size(247, 24)
        Me.ChckBxUXODepthReset.TabIndex = 75
        Me.ChckBxUXODepthReset.Text = "Zero depth at start of test"
        Me.ChckBxUXODepthReset.UseVisualStyleBackColor = True
        '
        'TxtBxUXOItot
        '
        Me.TxtBxUXOItot.Enabled = False
        Me.TxtBxUXOItot.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXOItot.Location = New System.Drawing.Point(143, 239)
        Me.TxtBxUXOItot.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXOItot.Name = "TxtBxUXOItot"
        Me.TxtBxUXOItot.Size = New System.Drawing.Size(173, 26)
        Me.TxtBxUXOItot.TabIndex = 74
        '
        'TxtBxUXOIy
        '
        Me.TxtBxUXOIy.Enabled = False
        Me.TxtBxUXOIy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXOIy.Location = New System.Drawing.Point(143, 204)
        Me.TxtBxUXOIy.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXOIy.Name = "TxtBxUXOIy"
        Me.TxtBxUXOIy.Size = New System.Drawing.Size(173, 26)
        Me.TxtBxUXOIy.TabIndex = 73
        '
        'TxtBxUXOIx
        '
        Me.TxtBxUXOIx.Enabled = False
        Me.TxtBxUXOIx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXOIx.Location = New System.Drawing.Point(143, 170)
        Me.TxtBxUXOIx.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXOIx.Name = "TxtBxUXOIx"
        Me.TxtBxUXOIx.Size = New System.Drawing.Size(173, 26)
        Me.TxtBxUXOIx.TabIndex = 72
        '
        'TxtBxUXODepth
        '
        Me.TxtBxUXODepth.Enabled = False
        Me.TxtBxUXODepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxUXODepth.Location = New System.Drawing.Point(143, 135)
        Me.TxtBxUXODepth.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxUXODepth.Name = "TxtBxUXODepth"
        Me.TxtBxUXODepth.Size = New System.Drawing.Size(173, 26)
        Me.TxtBxUXODepth.TabIndex = 71
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(8, 241)
        Me.Label68.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(68, 20)
        Me.Label68.TabIndex = 70
        Me.Label68.Text = "Itot [°]:"
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(8, 208)
        Me.Label67.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(55, 20)
        Me.Label67.TabIndex = 69
        Me.Label67.Text = "Iy [°]:"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(8, 175)
        Me.Label66.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(55, 20)
        Me.Label66.TabIndex = 68
        Me.Label66.Text = "Ix [°]:"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(4, 139)
        Me.Label65.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(104, 20)
        Me.Label65.TabIndex = 67
        Me.Label65.Text = "Depth: [m] "
        '
        'BtnStopUXOTest
        '
        Me.BtnStopUXOTest.AutoSize = True
        Me.BtnStopUXOTest.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnStopUXOTest.Enabled = False
        Me.BtnStopUXOTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.BtnStopUXOTest.Location = New System.Drawing.Point(143, 26)
        Me.BtnStopUXOTest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnStopUXOTest.Name = "BtnStopUXOTest"
        Me.BtnStopUXOTest.Size = New System.Drawing.Size(108, 35)
        Me.BtnStopUXOTest.TabIndex = 66
        Me.BtnStopUXOTest.Text = "Stop test"
        Me.BtnStopUXOTest.UseVisualStyleBackColor = True
        '
        'BtnStartUXOTest
        '
        Me.BtnStartUXOTest.AutoSize = True
        Me.BtnStartUXOTest.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnStartUXOTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.BtnStartUXOTest.Location = New System.Drawing.Point(8, 26)
        Me.BtnStartUXOTest.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnStartUXOTest.Name = "BtnStartUXOTest"
        Me.BtnStartUXOTest.Size = New System.Drawing.Size(109, 35)
        Me.BtnStartUXOTest.TabIndex = 65
        Me.BtnStartUXOTest.Text = "Start test"
        Me.BtnStartUXOTest.UseVisualStyleBackColor = True
        '
        'TabPageGEF
        '
        Me.TabPageGEF.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGEF.Controls.Add(Me.Label82)
        Me.TabPageGEF.Controls.Add(Me.TxtBxClient)
        Me.TabPageGEF.Controls.Add(Me.BtnSave)
        Me.TabPageGEF.Controls.Add(Me.Label81)
        Me.TabPageGEF.Controls.Add(Me.TxtBxFileOwner)
        Me.TabPageGEF.Controls.Add(Me.Label80)
        Me.TabPageGEF.Controls.Add(Me.TxtBxCountryCode)
        Me.TabPageGEF.Controls.Add(Me.Label78)
        Me.TabPageGEF.Controls.Add(Me.TxtBxTaxNumber)
        Me.TabPageGEF.Controls.Add(Me.Label77)
        Me.TabPageGEF.Controls.Add(Me.TxtBxCompanyName)
        Me.TabPageGEF.Location = New System.Drawing.Point(4, 29)
        Me.TabPageGEF.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPageGEF.Name = "TabPageGEF"
        Me.TabPageGEF.Size = New System.Drawing.Size(1336, 750)
        Me.TabPageGEF.TabIndex = 9
        Me.TabPageGEF.Text = "GEF"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(11, 151)
        Me.Label82.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(58, 20)
        Me.Label82.TabIndex = 10
        Me.Label82.Text = "Client"
        '
        'TxtBxClient
        '
        Me.TxtBxClient.Location = New System.Drawing.Point(267, 148)
        Me.TxtBxClient.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxClient.Name = "TxtBxClient"
        Me.TxtBxClient.Size = New System.Drawing.Size(665, 26)
        Me.TxtBxClient.TabIndex = 9
        '
        'BtnSave
        '
        Me.BtnSave.Location = New System.Drawing.Point(11, 234)
        Me.BtnSave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(249, 28)
        Me.BtnSave.TabIndex = 8
        Me.BtnSave.Text = "Save settings"
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(11, 117)
        Me.Label81.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(96, 20)
        Me.Label81.TabIndex = 7
        Me.Label81.Text = "File owner"
        '
        'TxtBxFileOwner
        '
        Me.TxtBxFileOwner.Location = New System.Drawing.Point(267, 113)
        Me.TxtBxFileOwner.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxFileOwner.Name = "TxtBxFileOwner"
        Me.TxtBxFileOwner.Size = New System.Drawing.Size(665, 26)
        Me.TxtBxFileOwner.TabIndex = 6
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(11, 82)
        Me.Label80.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(120, 20)
        Me.Label80.TabIndex = 5
        Me.Label80.Text = "Country code"
        '
        'TxtBxCountryCode
        '
        Me.TxtBxCountryCode.Location = New System.Drawing.Point(267, 79)
        Me.TxtBxCountryCode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxCountryCode.Name = "TxtBxCountryCode"
        Me.TxtBxCountryCode.Size = New System.Drawing.Size(665, 26)
        Me.TxtBxCountryCode.TabIndex = 4
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(11, 47)
        Me.Label78.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(107, 20)
        Me.Label78.TabIndex = 3
        Me.Label78.Text = "Tax number"
        '
        'TxtBxTaxNumber
        '
        Me.TxtBxTaxNumber.Location = New System.Drawing.Point(267, 43)
        Me.TxtBxTaxNumber.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxTaxNumber.Name = "TxtBxTaxNumber"
        Me.TxtBxTaxNumber.Size = New System.Drawing.Size(665, 26)
        Me.TxtBxTaxNumber.TabIndex = 2
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(11, 12)
        Me.Label77.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(137, 20)
        Me.Label77.TabIndex = 1
        Me.Label77.Text = "Company name"
        '
        'TxtBxCompanyName
        '
        Me.TxtBxCompanyName.Location = New System.Drawing.Point(267, 9)
        Me.TxtBxCompanyName.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TxtBxCompanyName.Name = "TxtBxCompanyName"
        Me.TxtBxCompanyName.Size = New System.Drawing.Size(665, 26)
        Me.TxtBxCompanyName.TabIndex = 0
        '
        'TabHelp
        '
        Me.TabHelp.BackColor = System.Drawing.SystemColors.Control
        Me.TabHelp.Controls.Add(Me.Panel9)
        Me.TabHelp.Location = New System.Drawing.Point(4, 29)
        Me.TabHelp.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.TabHelp.Name = "TabHelp"
        Me.TabHelp.Size = New System.Drawing.Size(1336, 750)
        Me.TabHelp.TabIndex = 6
        Me.TabHelp.Text = "Help"
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.BtnComPort)
        Me.Panel9.Controls.Add(Me.BtnQuickStart)
        Me.Panel9.Location = New System.Drawing.Point(13, 23)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(1121, 552)
        Me.Panel9.TabIndex = 80
        '
        'BtnComPort
        '
        Me.BtnComPort.Location = New System.Drawing.Point(17, 64)
        Me.BtnComPort.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnComPort.Name = "BtnComPort"
        Me.BtnComPort.Size = New System.Drawing.Size(356, 26)
        Me.BtnComPort.TabIndex = 116
        Me.BtnComPort.Text = "Download COM configuration guide"
        Me.ToolTip1.SetToolTip(Me.BtnComPort, "Click to download the ""COM configuration guide"" in PDF format." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pdf is downloaded to t" &
        "he same location as the BRIRIRO-Connect executable.")
        Me.BtnComPort.UseVisualStyleBackColor = True
        '
        'BtnQuickStart
        '
        Me.BtnQuickStart.Location = New System.Drawing.Point(17, 26)
        Me.BtnQuickStart.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.BtnQuickStart.Name = "BtnQuickStart"
        Me.BtnQuickStart.Size = New System.Drawing.Size(356, 26)
        Me.BtnQuickStart.TabIndex = 115
        Me.BtnQuickStart.Text = "Download GSN quickstart guide"
        Me.ToolTip1.SetToolTip(Me.BtnQuickStart, "Click to download the ""GSN quickstart guide"" in PDF format." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pdf is downloaded to the same loc" &
        "ation as the BRIRIRO-Connect executable.")
        Me.BtnQuickStart.UseVisualStyleBackColor = True
        '
        'BckgrndWorkerUXO
        '
        Me.BckgrndWorkerUXO.WorkerSupportsCancellation = True
        '
        'OrcaDataSet
        '
        Me.OrcaDataSet.DataSetName = "OrcaDataSet"
        Me.OrcaDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'WirelineBindingSource
        '
        Me.WirelineBindingSource.DataMember = "Wireline"
        Me.WirelineBindingSource.DataSource = Me.OrcaDataSet
        '
        'WirelineTableAdapter
        '
        Me.WirelineTableAdapter.ClearBeforeFill = True
        '
        'Mainform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1344, 783)
        Me.Controls.Add(Me.TabControl1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximumSize = New System.Drawing.Size(1686, 1263)
        Me.MinimumSize = New System.Drawing.Size(1354, 442)
        Me.Name = "Mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "BRIRIRO-700 connect v[version]"
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.cb_sim.ResumeLayout(False)
        Me.cb_sim.PerformLayout()
        Me.GrpBxDebugging.ResumeLayout(False)
        Me.GrpBxDebugging.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PulsesToCPTest.ResumeLayout(False)
        Me.PulsesToCPTest.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabAdvanced.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.TabOrca.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabBMS2.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.TabMemoData.ResumeLayout(False)
        Me.MemoDataMainLayoutPanel.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.MemoDataTablePanel.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanelMemo.ResumeLayout(False)
        Me.TabUXO.ResumeLayout(False)
        Me.TabUXO.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TblLytPnlUXOMain.ResumeLayout(False)
        CType(Me.ChrtUXO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TblLytPnlUXORight.ResumeLayout(False)
        Me.TblLytPnlUXORight.PerformLayout()
        Me.GrpTestSettings.ResumeLayout(False)
        Me.GrpTestSettings.PerformLayout()
        Me.GrpTestControls.ResumeLayout(False)
        Me.GrpTestControls.PerformLayout()
        Me.TabPageGEF.ResumeLayout(False)
        Me.TabPageGEF.PerformLayout()
        Me.TabHelp.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        CType(Me.OrcaDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WirelineBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
