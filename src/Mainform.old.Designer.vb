Partial Class Mainform
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Mainform))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TxtBxCPTest = New System.Windows.Forms.TextBox()
        Me.cb_sim = New System.Windows.Forms.Panel()
        Me.ChcBoxMemo = New System.Windows.Forms.CheckBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ChcBoxOrca = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.ChcBoxCPTestAlarm = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.COMPortBaudrate = New System.Windows.Forms.ComboBox()
        Me.BtnRestartBRIRIRO = New System.Windows.Forms.Button()
        Me.BtnRestartBRIRIROCode = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.WilliamCheck = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnKillExcel = New System.Windows.Forms.Button()
        Me.BtnProcess = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.BtnProcessWirelineFromFile = New System.Windows.Forms.Button()
        Me.BtnManualWirelineProcess = New System.Windows.Forms.Button()
        Me.BtnManualWirelineDownload = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TxtBxManualBeginRecord = New System.Windows.Forms.TextBox()
        Me.TxtBxManualEndRecord = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtmUpdateRunningAvarageSize = New System.Windows.Forms.Button()
        Me.TxtBxRunningAvarageSize = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.BtnResetOrcaMode = New System.Windows.Forms.Button()
        Me.TxtBxFlashRecordBefore = New System.Windows.Forms.TextBox()
        Me.BtnEmptyOrcaFlash = New System.Windows.Forms.Button()
        Me.TxtBxFlashRecordAfter = New System.Windows.Forms.TextBox()
        Me.BtnReset = New System.Windows.Forms.Button()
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
        Me.TabHelp = New System.Windows.Forms.TabPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.BtnComPort = New System.Windows.Forms.Button()
        Me.BtnQuickStart = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabPage3.SuspendLayout()
        Me.cb_sim.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PulsesToCPTest.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabAdvanced.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabOrca.SuspendLayout()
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
        Me.TabHelp.SuspendLayout()
        Me.Panel9.SuspendLayout()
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
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(1000, 607)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Settings "
        '
        'TxtBxCPTest
        '
        Me.TxtBxCPTest.Location = New System.Drawing.Point(857, 18)
        Me.TxtBxCPTest.Multiline = True
        Me.TxtBxCPTest.Name = "TxtBxCPTest"
        Me.TxtBxCPTest.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtBxCPTest.Size = New System.Drawing.Size(135, 450)
        Me.TxtBxCPTest.TabIndex = 3
        '
        'cb_sim
        '
        Me.cb_sim.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cb_sim.Controls.Add(Me.ChcBoxMemo)
        Me.cb_sim.Controls.Add(Me.Label63)
        Me.cb_sim.Controls.Add(Me.ChcBoxOrca)
        Me.cb_sim.Controls.Add(Me.Label58)
        Me.cb_sim.Controls.Add(Me.ChcBoxCPTestAlarm)
        Me.cb_sim.Controls.Add(Me.Label54)
        Me.cb_sim.Controls.Add(Me.Label57)
        Me.cb_sim.Controls.Add(Me.COMPortBaudrate)
        Me.cb_sim.Controls.Add(Me.BtnRestartBRIRIRO)
        Me.cb_sim.Controls.Add(Me.BtnRestartBRIRIROCode)
        Me.cb_sim.Controls.Add(Me.Label55)
        Me.cb_sim.Controls.Add(Me.Label56)
        Me.cb_sim.Controls.Add(Me.WilliamCheck)
        Me.cb_sim.Controls.Add(Me.Label53)
        Me.cb_sim.Controls.Add(Me.Label8)
        Me.cb_sim.Controls.Add(Me.BtnKillExcel)
        Me.cb_sim.Controls.Add(Me.BtnProcess)
        Me.cb_sim.Controls.Add(Me.Label22)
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
        Me.cb_sim.Location = New System.Drawing.Point(10, 19)
        Me.cb_sim.Name = "cb_sim"
        Me.cb_sim.Size = New System.Drawing.Size(841, 477)
        Me.cb_sim.TabIndex = 0
        '
        'ChcBoxMemo
        '
        Me.ChcBoxMemo.AutoSize = True
        Me.ChcBoxMemo.Location = New System.Drawing.Point(303, 432)
        Me.ChcBoxMemo.Name = "ChcBoxMemo"
        Me.ChcBoxMemo.Size = New System.Drawing.Size(31, 20)
        Me.ChcBoxMemo.TabIndex = 84
        Me.ChcBoxMemo.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxMemo, "Enables memo mode, requires Cone firmware V1.09 or higher and JunctionBox V1.08 a" &
        "nd higher.")
        Me.ChcBoxMemo.UseVisualStyleBackColor = True
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(13, 432)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(150, 16)
        Me.Label63.TabIndex = 83
        Me.Label63.Text = "-  Enable memo support"
        Me.ToolTip1.SetToolTip(Me.Label63, "Enables memo mode, requires Cone firmware V1.09 or higher and JunctionBox V1.08 a" &
        "nd higher.")
        '
        'ChcBoxOrca
        '
        Me.ChcBoxOrca.AutoSize = True
        Me.ChcBoxOrca.Location = New System.Drawing.Point(303, 404)
        Me.ChcBoxOrca.Name = "ChcBoxOrca"
        Me.ChcBoxOrca.Size = New System.Drawing.Size(31, 20)
        Me.ChcBoxOrca.TabIndex = 82
        Me.ChcBoxOrca.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxOrca, "Only use when requested by Garveno")
        Me.ChcBoxOrca.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(13, 404)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(73, 16)
        Me.Label58.TabIndex = 81
        Me.Label58.Text = "-  Orca GUI"
        '
        'ChcBoxCPTestAlarm
        '
        Me.ChcBoxCPTestAlarm.AutoSize = True
        Me.ChcBoxCPTestAlarm.Location = New System.Drawing.Point(303, 208)
        Me.ChcBoxCPTestAlarm.Name = "ChcBoxCPTestAlarm"
        Me.ChcBoxCPTestAlarm.Size = New System.Drawing.Size(31, 20)
        Me.ChcBoxCPTestAlarm.TabIndex = 80
        Me.ChcBoxCPTestAlarm.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxCPTestAlarm, "Unavailable at this moment")
        Me.ChcBoxCPTestAlarm.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(13, 208)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(130, 16)
        Me.Label54.TabIndex = 79
        Me.Label54.Text = "- CPTest alarm used"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(406, 21)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(73, 16)
        Me.Label57.TabIndex = 66
        Me.Label57.Text = "-  Baudrate"
        '
        'COMPortBaudrate
        '
        Me.COMPortBaudrate.FormattingEnabled = True
        Me.COMPortBaudrate.Items.AddRange(New Object() {"9600", "19200", "38400", "57600", "115200"})
        Me.COMPortBaudrate.Location = New System.Drawing.Point(485, 18)
        Me.COMPortBaudrate.Name = "COMPortBaudrate"
        Me.COMPortBaudrate.Size = New System.Drawing.Size(86, 24)
        Me.COMPortBaudrate.TabIndex = 65
        Me.ToolTip1.SetToolTip(Me.COMPortBaudrate, "Choose the COM-ports Baudrate.")
        '
        'BtnRestartBRIRIRO
        '
        Me.BtnRestartBRIRIRO.Location = New System.Drawing.Point(301, 370)
        Me.BtnRestartBRIRIRO.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnRestartBRIRIRO.Name = "BtnRestartBRIRIRO"
        Me.BtnRestartBRIRIRO.Size = New System.Drawing.Size(188, 23)
        Me.BtnRestartBRIRIRO.TabIndex = 64
        Me.BtnRestartBRIRIRO.Text = "Reboot BRIRIRO computer"
        Me.ToolTip1.SetToolTip(Me.BtnRestartBRIRIRO, "Reboot the BRIRIRO.")
        Me.BtnRestartBRIRIRO.UseVisualStyleBackColor = True
        '
        'BtnRestartBRIRIROCode
        '
        Me.BtnRestartBRIRIROCode.Location = New System.Drawing.Point(301, 329)
        Me.BtnRestartBRIRIROCode.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnRestartBRIRIROCode.Name = "BtnRestartBRIRIROCode"
        Me.BtnRestartBRIRIROCode.Size = New System.Drawing.Size(188, 23)
        Me.BtnRestartBRIRIROCode.TabIndex = 63
        Me.BtnRestartBRIRIROCode.Text = "Restart BRIRIRO Firmware"
        Me.ToolTip1.SetToolTip(Me.BtnRestartBRIRIROCode, "Restarts the firmware of the BRIRIRO, this can be used to fix certain software lockups" &
        "")
        Me.BtnRestartBRIRIROCode.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(18, 369)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(180, 16)
        Me.Label55.TabIndex = 59
        Me.Label55.Text = "- Reboot BRIRIRO-700 computer "
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(18, 337)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(169, 16)
        Me.Label56.TabIndex = 58
        Me.Label56.Text = "- Restart BRIRIRO-700 firmware"
        '
        'WilliamCheck
        '
        Me.WilliamCheck.AutoSize = True
        Me.WilliamCheck.Location = New System.Drawing.Point(303, 301)
        Me.WilliamCheck.Name = "WilliamCheck"
        Me.WilliamCheck.Size = New System.Drawing.Size(31, 20)
        Me.WilliamCheck.TabIndex = 57
        Me.WilliamCheck.Text = " "
        Me.ToolTip1.SetToolTip(Me.WilliamCheck, "Only use when requested by Garveno")
        Me.WilliamCheck.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(13, 301)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(133, 16)
        Me.Label53.TabIndex = 56
        Me.Label53.Text = "-  Historic time setting"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(305, 1)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(0, 17)
        Me.Label8.TabIndex = 4
        '
        'BtnKillExcel
        '
        Me.BtnKillExcel.Location = New System.Drawing.Point(409, 269)
        Me.BtnKillExcel.Name = "BtnKillExcel"
        Me.BtnKillExcel.Size = New System.Drawing.Size(100, 23)
        Me.BtnKillExcel.TabIndex = 55
        Me.BtnKillExcel.Text = "Kill excel"
        Me.ToolTip1.SetToolTip(Me.BtnKillExcel, "Only for cone validation kit")
        Me.BtnKillExcel.UseVisualStyleBackColor = True
        '
        'BtnProcess
        '
        Me.BtnProcess.Location = New System.Drawing.Point(301, 269)
        Me.BtnProcess.Name = "BtnProcess"
        Me.BtnProcess.Size = New System.Drawing.Size(100, 23)
        Me.BtnProcess.TabIndex = 54
        Me.BtnProcess.Text = "Process"
        Me.ToolTip1.SetToolTip(Me.BtnProcess, "Only for cone validation kit")
        Me.BtnProcess.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(13, 269)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 16)
        Me.Label22.TabIndex = 44
        Me.Label22.Text = "- Validate cone data"
        '
        'BtnChangeIP
        '
        Me.BtnChangeIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.55!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeIP.Location = New System.Drawing.Point(693, 235)
        Me.BtnChangeIP.Name = "BtnChangeIP"
        Me.BtnChangeIP.Size = New System.Drawing.Size(121, 25)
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
        Me.TxtBxBRIRIRO700IP.Location = New System.Drawing.Point(301, 236)
        Me.TxtBxBRIRIRO700IP.Name = "TxtBxBRIRIRO700IP"
        Me.TxtBxBRIRIRO700IP.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxBRIRIRO700IP.TabIndex = 23
        Me.TxtBxBRIRIRO700IP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxBRIRIRO700IP, "Set the ip addressfor the connected BRIRIRO-700." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Default ip is 192.168." &
        "42.137 or 192.168.42.138")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(13, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 16)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "- BRIRIRO700 IP"
        '
        'BtnCreateNew
        '
        Me.BtnCreateNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnCreateNew.Location = New System.Drawing.Point(694, 18)
        Me.BtnCreateNew.Name = "BtnCreateNew"
        Me.BtnCreateNew.Size = New System.Drawing.Size(121, 23)
        Me.BtnCreateNew.TabIndex = 18
        Me.BtnCreateNew.Text = "Create new"
        Me.BtnCreateNew.UseVisualStyleBackColor = True
        '
        'cb_inv
        '
        Me.cb_inv.AutoSize = True
        Me.cb_inv.Location = New System.Drawing.Point(303, 178)
        Me.cb_inv.Name = "cb_inv"
        Me.cb_inv.Size = New System.Drawing.Size(31, 20)
        Me.cb_inv.TabIndex = 15
        Me.cb_inv.Text = " "
        Me.ToolTip1.SetToolTip(Me.cb_inv, "If CPTest counts the depth in the wrong direction, change this checkbox")
        Me.cb_inv.UseVisualStyleBackColor = True
        '
        'auto_check
        '
        Me.auto_check.AutoSize = True
        Me.auto_check.Location = New System.Drawing.Point(303, 149)
        Me.auto_check.Name = "auto_check"
        Me.auto_check.Size = New System.Drawing.Size(31, 20)
        Me.auto_check.TabIndex = 14
        Me.auto_check.Text = " "
        Me.ToolTip1.SetToolTip(Me.auto_check, "When checked this will automatically scan the GSN network when opening BRIRIRO-Connec" &
        "t")
        Me.auto_check.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(13, 178)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 16)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "-  Inverted pulses"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 149)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(134, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "-  Auto scan at startup"
        '
        'FreqOutSelect
        '
        Me.FreqOutSelect.FormattingEnabled = True
        Me.FreqOutSelect.Items.AddRange(New Object() {"10 Hz", "5 Hz", "2 Hz"})
        Me.FreqOutSelect.Location = New System.Drawing.Point(303, 117)
        Me.FreqOutSelect.Name = "FreqOutSelect"
        Me.FreqOutSelect.Size = New System.Drawing.Size(86, 24)
        Me.FreqOutSelect.TabIndex = 12
        Me.FreqOutSelect.Text = "10 Hz"
        Me.ToolTip1.SetToolTip(Me.FreqOutSelect, "Sets the update frequentie of the data sent to CPTest")
        '
        'BtnChangeCalibrationFileStorage
        '
        Me.BtnChangeCalibrationFileStorage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeCalibrationFileStorage.Location = New System.Drawing.Point(694, 83)
        Me.BtnChangeCalibrationFileStorage.Name = "BtnChangeCalibrationFileStorage"
        Me.BtnChangeCalibrationFileStorage.Size = New System.Drawing.Size(121, 25)
        Me.BtnChangeCalibrationFileStorage.TabIndex = 11
        Me.BtnChangeCalibrationFileStorage.Text = "Change"
        Me.BtnChangeCalibrationFileStorage.UseVisualStyleBackColor = True
        '
        'BtnChangeRawDataFileStorage
        '
        Me.BtnChangeRawDataFileStorage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnChangeRawDataFileStorage.Location = New System.Drawing.Point(694, 51)
        Me.BtnChangeRawDataFileStorage.Name = "BtnChangeRawDataFileStorage"
        Me.BtnChangeRawDataFileStorage.Size = New System.Drawing.Size(121, 25)
        Me.BtnChangeRawDataFileStorage.TabIndex = 10
        Me.BtnChangeRawDataFileStorage.Text = "Change"
        Me.BtnChangeRawDataFileStorage.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(192, 16)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "-  Output sample rate to CPTest"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(151, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "-  Calibration file storage"
        '
        'TxtBxRawCalibrationLocation
        '
        Me.TxtBxRawCalibrationLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxRawCalibrationLocation.Location = New System.Drawing.Point(303, 84)
        Me.TxtBxRawCalibrationLocation.Name = "TxtBxRawCalibrationLocation"
        Me.TxtBxRawCalibrationLocation.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxRawCalibrationLocation.TabIndex = 8
        Me.TxtBxRawCalibrationLocation.Text = "C:\Temp\"
        Me.ToolTip1.SetToolTip(Me.TxtBxRawCalibrationLocation, "Path where to store calibration files")
        '
        'TxtBxRawDataLocation
        '
        Me.TxtBxRawDataLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxRawDataLocation.Location = New System.Drawing.Point(303, 52)
        Me.TxtBxRawDataLocation.Name = "TxtBxRawDataLocation"
        Me.TxtBxRawDataLocation.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxRawDataLocation.TabIndex = 8
        Me.TxtBxRawDataLocation.Text = "C:\Temp\"
        Me.ToolTip1.SetToolTip(Me.TxtBxRawDataLocation, "Path where to store raw data files")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(13, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(144, 16)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "-  Raw data file storage"
        '
        'COMPortSelect
        '
        Me.COMPortSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.COMPortSelect.FormattingEnabled = True
        Me.COMPortSelect.Location = New System.Drawing.Point(303, 19)
        Me.COMPortSelect.Name = "COMPortSelect"
        Me.COMPortSelect.Size = New System.Drawing.Size(86, 24)
        Me.COMPortSelect.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.COMPortSelect, "Choose the COM-port where to output the data to CPTest to." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is one side of the COM-po" &
        "rt pair")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(13, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "-  Output COM port"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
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
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1000, 607)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "CPT operations "
        '
        'TxtBoxStatusLog
        '
        Me.TxtBoxStatusLog.Location = New System.Drawing.Point(182, 31)
        Me.TxtBoxStatusLog.Name = "TxtBoxStatusLog"
        Me.TxtBoxStatusLog.Size = New System.Drawing.Size(586, 138)
        Me.TxtBoxStatusLog.TabIndex = 55
        Me.TxtBoxStatusLog.Text = ""
        '
        'LblSignalQuality
        '
        Me.LblSignalQuality.AutoSize = True
        Me.LblSignalQuality.Location = New System.Drawing.Point(480, 12)
        Me.LblSignalQuality.Name = "LblSignalQuality"
        Me.LblSignalQuality.Size = New System.Drawing.Size(10, 13)
        Me.LblSignalQuality.TabIndex = 54
        Me.LblSignalQuality.Text = "-"
        Me.ToolTip1.SetToolTip(Me.LblSignalQuality, "The percentage of messages that where corruptad during sending (per second)")
        Me.LblSignalQuality.Visible = False
        '
        'CommunicationFailureLabel
        '
        Me.CommunicationFailureLabel.AutoSize = True
        Me.CommunicationFailureLabel.Location = New System.Drawing.Point(373, 12)
        Me.CommunicationFailureLabel.Name = "CommunicationFailureLabel"
        Me.CommunicationFailureLabel.Size = New System.Drawing.Size(110, 13)
        Me.CommunicationFailureLabel.TabIndex = 53
        Me.CommunicationFailureLabel.Text = "Communication failure"
        Me.ToolTip1.SetToolTip(Me.CommunicationFailureLabel, "The percentage of messages that where corruptad during sending (per second)")
        Me.CommunicationFailureLabel.Visible = False
        '
        'lb_lng
        '
        Me.lb_lng.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_lng.Location = New System.Drawing.Point(882, 51)
        Me.lb_lng.Name = "lb_lng"
        Me.lb_lng.ReadOnly = True
        Me.lb_lng.Size = New System.Drawing.Size(114, 21)
        Me.lb_lng.TabIndex = 52
        Me.lb_lng.Text = "not valid"
        Me.lb_lng.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lb_lat
        '
        Me.lb_lat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_lat.Location = New System.Drawing.Point(768, 51)
        Me.lb_lat.Name = "lb_lat"
        Me.lb_lat.ReadOnly = True
        Me.lb_lat.Size = New System.Drawing.Size(114, 21)
        Me.lb_lat.TabIndex = 52
        Me.lb_lat.Text = "not valid"
        Me.lb_lat.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxGMEID
        '
        Me.TxtBxGMEID.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxGMEID.Location = New System.Drawing.Point(2, 51)
        Me.TxtBxGMEID.Name = "TxtBxGMEID"
        Me.TxtBxGMEID.ReadOnly = True
        Me.TxtBxGMEID.Size = New System.Drawing.Size(175, 22)
        Me.TxtBxGMEID.TabIndex = 45
        '
        'TextBox16
        '
        Me.TextBox16.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox16.Enabled = False
        Me.TextBox16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox16.Location = New System.Drawing.Point(2, 31)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.Size = New System.Drawing.Size(175, 22)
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(768, 30)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(228, 22)
        Me.TableLayoutPanel1.TabIndex = 51
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(25, 3)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 16)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Latitude"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(132, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(76, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Longitude"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Location = New System.Drawing.Point(768, 125)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(228, 22)
        Me.Panel3.TabIndex = 50
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(75, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(109, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Depth (pulses)"
        '
        'PulsesToCPTest
        '
        Me.PulsesToCPTest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PulsesToCPTest.Controls.Add(Me.lb_depth)
        Me.PulsesToCPTest.Location = New System.Drawing.Point(768, 146)
        Me.PulsesToCPTest.Name = "PulsesToCPTest"
        Me.PulsesToCPTest.Size = New System.Drawing.Size(228, 22)
        Me.PulsesToCPTest.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.PulsesToCPTest, "Raw depth pulse value sent to CPTest")
        '
        'lb_depth
        '
        Me.lb_depth.AutoSize = True
        Me.lb_depth.BackColor = System.Drawing.SystemColors.Control
        Me.lb_depth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_depth.Location = New System.Drawing.Point(114, 3)
        Me.lb_depth.Name = "lb_depth"
        Me.lb_depth.Size = New System.Drawing.Size(14, 13)
        Me.lb_depth.TabIndex = 0
        Me.lb_depth.Text = "0"
        '
        'BtnStart
        '
        Me.BtnStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.BtnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStart.Location = New System.Drawing.Point(2, 130)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(85, 39)
        Me.BtnStart.TabIndex = 49
        Me.BtnStart.Text = "Start"
        Me.ToolTip1.SetToolTip(Me.BtnStart, "Start getting data from connected GSN devices")
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnStop
        '
        Me.BtnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStop.Location = New System.Drawing.Point(91, 130)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(85, 39)
        Me.BtnStop.TabIndex = 47
        Me.BtnStop.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.BtnStop, "Stop getting data from connected GSN devices")
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(2, 190)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(258, 16)
        Me.Label32.TabIndex = 43
        Me.Label32.Text = "Geotechnical Sensor Network (GSN)"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(2, 12)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(70, 16)
        Me.Label33.TabIndex = 43
        Me.Label33.Text = "BRIRIRO-700"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(768, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 43
        Me.Label4.Text = "Depth CPTest"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(768, 11)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(228, 15)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "GPS coordinates (decimal degree)"
        '
        'BtnScan
        '
        Me.BtnScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnScan.Location = New System.Drawing.Point(2, 85)
        Me.BtnScan.Name = "BtnScan"
        Me.BtnScan.Size = New System.Drawing.Size(175, 39)
        Me.BtnScan.TabIndex = 42
        Me.BtnScan.Text = "Scan"
        Me.ToolTip1.SetToolTip(Me.BtnScan, "Scan the GSN network for connected devices")
        Me.BtnScan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(182, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 16)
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
        Me.TabControl1.Controls.Add(Me.TabHelp)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1008, 636)
        Me.TabControl1.TabIndex = 35
        '
        'TabAdvanced
        '
        Me.TabAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.TabAdvanced.Controls.Add(Me.Panel4)
        Me.TabAdvanced.Location = New System.Drawing.Point(4, 25)
        Me.TabAdvanced.Margin = New System.Windows.Forms.Padding(2)
        Me.TabAdvanced.Name = "TabAdvanced"
        Me.TabAdvanced.Padding = New System.Windows.Forms.Padding(2)
        Me.TabAdvanced.Size = New System.Drawing.Size(1000, 607)
        Me.TabAdvanced.TabIndex = 3
        Me.TabAdvanced.Text = "Advanced"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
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
        Me.Panel4.Location = New System.Drawing.Point(10, 19)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(841, 449)
        Me.Panel4.TabIndex = 69
        '
        'BtnEraseEEPROM
        '
        Me.BtnEraseEEPROM.Location = New System.Drawing.Point(303, 247)
        Me.BtnEraseEEPROM.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnEraseEEPROM.Name = "BtnEraseEEPROM"
        Me.BtnEraseEEPROM.Size = New System.Drawing.Size(207, 23)
        Me.BtnEraseEEPROM.TabIndex = 79
        Me.BtnEraseEEPROM.Text = "Erase Flash"
        Me.BtnEraseEEPROM.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(303, 84)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(31, 20)
        Me.CheckBox2.TabIndex = 76
        Me.CheckBox2.Text = " "
        Me.ToolTip1.SetToolTip(Me.CheckBox2, "Not sure, something from Morgan." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Can't seem to get it to work.")
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(13, 84)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 16)
        Me.Label13.TabIndex = 75
        Me.Label13.Text = "- Pulse simulation"
        '
        'ChcBoxWatchdog
        '
        Me.ChcBoxWatchdog.AutoSize = True
        Me.ChcBoxWatchdog.Enabled = False
        Me.ChcBoxWatchdog.Location = New System.Drawing.Point(303, 52)
        Me.ChcBoxWatchdog.Name = "ChcBoxWatchdog"
        Me.ChcBoxWatchdog.Size = New System.Drawing.Size(31, 20)
        Me.ChcBoxWatchdog.TabIndex = 74
        Me.ChcBoxWatchdog.Text = " "
        Me.ToolTip1.SetToolTip(Me.ChcBoxWatchdog, "Not sure, something from Morgan")
        Me.ChcBoxWatchdog.UseVisualStyleBackColor = True
        Me.ChcBoxWatchdog.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Enabled = False
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 52)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(173, 16)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "- Check to enable watchdog"
        Me.Label9.Visible = False
        '
        'u_zero
        '
        Me.u_zero.Location = New System.Drawing.Point(511, 209)
        Me.u_zero.Name = "u_zero"
        Me.u_zero.Size = New System.Drawing.Size(100, 22)
        Me.u_zero.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.u_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'fs_zero
        '
        Me.fs_zero.Location = New System.Drawing.Point(406, 209)
        Me.fs_zero.Name = "fs_zero"
        Me.fs_zero.Size = New System.Drawing.Size(100, 22)
        Me.fs_zero.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.fs_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'qc_zero
        '
        Me.qc_zero.Location = New System.Drawing.Point(299, 209)
        Me.qc_zero.Name = "qc_zero"
        Me.qc_zero.Size = New System.Drawing.Size(100, 22)
        Me.qc_zero.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.qc_zero, "Shows zero value read from the cal.-file on the cone")
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(13, 209)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 16)
        Me.Label16.TabIndex = 69
        Me.Label16.Text = "- Cone zero value"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(13, 19)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(168, 16)
        Me.Label25.TabIndex = 24
        Me.Label25.Text = "-  Show engineering values"
        '
        'Disable_Cal
        '
        Me.Disable_Cal.Location = New System.Drawing.Point(410, 175)
        Me.Disable_Cal.Name = "Disable_Cal"
        Me.Disable_Cal.Size = New System.Drawing.Size(100, 23)
        Me.Disable_Cal.TabIndex = 68
        Me.Disable_Cal.Text = "Disable"
        Me.Disable_Cal.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(13, 144)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(158, 16)
        Me.Label23.TabIndex = 63
        Me.Label23.Text = "- Write cal mode enabled"
        '
        'Enable_cal
        '
        Me.Enable_cal.Location = New System.Drawing.Point(303, 175)
        Me.Enable_cal.Name = "Enable_cal"
        Me.Enable_cal.Size = New System.Drawing.Size(100, 23)
        Me.Enable_cal.TabIndex = 67
        Me.Enable_cal.Text = "Enable"
        Me.Enable_cal.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(13, 176)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(181, 16)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "- Calibrate 200 bar/kN sensor"
        '
        'BtnDisableEEPROM
        '
        Me.BtnDisableEEPROM.Location = New System.Drawing.Point(410, 143)
        Me.BtnDisableEEPROM.Name = "BtnDisableEEPROM"
        Me.BtnDisableEEPROM.Size = New System.Drawing.Size(100, 23)
        Me.BtnDisableEEPROM.TabIndex = 65
        Me.BtnDisableEEPROM.Text = "Disable"
        Me.BtnDisableEEPROM.UseVisualStyleBackColor = True
        '
        'BtnEnableEEPROM
        '
        Me.BtnEnableEEPROM.Location = New System.Drawing.Point(303, 143)
        Me.BtnEnableEEPROM.Name = "BtnEnableEEPROM"
        Me.BtnEnableEEPROM.Size = New System.Drawing.Size(100, 23)
        Me.BtnEnableEEPROM.TabIndex = 64
        Me.BtnEnableEEPROM.Text = "Enable"
        Me.BtnEnableEEPROM.UseVisualStyleBackColor = True
        '
        'EngineeringCheck
        '
        Me.EngineeringCheck.AutoSize = True
        Me.EngineeringCheck.Location = New System.Drawing.Point(303, 19)
        Me.EngineeringCheck.Name = "EngineeringCheck"
        Me.EngineeringCheck.Size = New System.Drawing.Size(31, 20)
        Me.EngineeringCheck.TabIndex = 23
        Me.EngineeringCheck.Text = " "
        Me.ToolTip1.SetToolTip(Me.EngineeringCheck, "Work in progress. Succes may vary depending on the succes of getting a complete ca" &
        "l-file")
        Me.EngineeringCheck.UseVisualStyleBackColor = True
        '
        'TabOrca
        '
        Me.TabOrca.BackColor = System.Drawing.SystemColors.Control
        Me.TabOrca.Controls.Add(Me.ProgressBar1)
        Me.TabOrca.Controls.Add(Me.Panel10)
        Me.TabOrca.Controls.Add(Me.Panel1)
        Me.TabOrca.Location = New System.Drawing.Point(4, 25)
        Me.TabOrca.Margin = New System.Windows.Forms.Padding(2)
        Me.TabOrca.Name = "TabOrca"
        Me.TabOrca.Size = New System.Drawing.Size(1000, 607)
        Me.TabOrca.TabIndex = 4
        Me.TabOrca.Text = "Orca"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(428, 541)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(100, 23)
        Me.ProgressBar1.TabIndex = 83
        '
        'Panel10
        '
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.BtnProcessWirelineFromFile)
        Me.Panel10.Controls.Add(Me.BtnManualWirelineProcess)
        Me.Panel10.Controls.Add(Me.BtnManualWirelineDownload)
        Me.Panel10.Controls.Add(Me.Label61)
        Me.Panel10.Controls.Add(Me.Label59)
        Me.Panel10.Controls.Add(Me.TxtBxManualBeginRecord)
        Me.Panel10.Controls.Add(Me.TxtBxManualEndRecord)
        Me.Panel10.Controls.Add(Me.Label60)
        Me.Panel10.Location = New System.Drawing.Point(10, 331)
        Me.Panel10.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(841, 137)
        Me.Panel10.TabIndex = 82
        '
        'BtnProcessWirelineFromFile
        '
        Me.BtnProcessWirelineFromFile.Enabled = False
        Me.BtnProcessWirelineFromFile.Location = New System.Drawing.Point(16, 97)
        Me.BtnProcessWirelineFromFile.Name = "BtnProcessWirelineFromFile"
        Me.BtnProcessWirelineFromFile.Size = New System.Drawing.Size(186, 23)
        Me.BtnProcessWirelineFromFile.TabIndex = 89
        Me.BtnProcessWirelineFromFile.Text = "Process from file"
        Me.BtnProcessWirelineFromFile.UseVisualStyleBackColor = True
        Me.BtnProcessWirelineFromFile.Visible = False
        '
        'BtnManualWirelineProcess
        '
        Me.BtnManualWirelineProcess.Location = New System.Drawing.Point(693, 66)
        Me.BtnManualWirelineProcess.Name = "BtnManualWirelineProcess"
        Me.BtnManualWirelineProcess.Size = New System.Drawing.Size(121, 23)
        Me.BtnManualWirelineProcess.TabIndex = 88
        Me.BtnManualWirelineProcess.Text = "Process"
        Me.BtnManualWirelineProcess.UseVisualStyleBackColor = True
        '
        'BtnManualWirelineDownload
        '
        Me.BtnManualWirelineDownload.Location = New System.Drawing.Point(694, 35)
        Me.BtnManualWirelineDownload.Name = "BtnManualWirelineDownload"
        Me.BtnManualWirelineDownload.Size = New System.Drawing.Size(121, 23)
        Me.BtnManualWirelineDownload.TabIndex = 87
        Me.BtnManualWirelineDownload.Text = "Download"
        Me.BtnManualWirelineDownload.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(16, 4)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(186, 16)
        Me.Label61.TabIndex = 86
        Me.Label61.Text = "Manual wireline download"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(13, 35)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(181, 16)
        Me.Label59.TabIndex = 84
        Me.Label59.Text = "- Starting flash record number"
        '
        'TxtBxManualBeginRecord
        '
        Me.TxtBxManualBeginRecord.Location = New System.Drawing.Point(303, 35)
        Me.TxtBxManualBeginRecord.Name = "TxtBxManualBeginRecord"
        Me.TxtBxManualBeginRecord.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxManualBeginRecord.TabIndex = 82
        Me.TxtBxManualBeginRecord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxManualBeginRecord, "For debug purposes")
        '
        'TxtBxManualEndRecord
        '
        Me.TxtBxManualEndRecord.Location = New System.Drawing.Point(303, 67)
        Me.TxtBxManualEndRecord.Name = "TxtBxManualEndRecord"
        Me.TxtBxManualEndRecord.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxManualEndRecord.TabIndex = 83
        Me.TxtBxManualEndRecord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxManualEndRecord, "For debug purposes")
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(13, 67)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(190, 16)
        Me.Label60.TabIndex = 85
        Me.Label60.Text = "- Stopping flash record number"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.BtmUpdateRunningAvarageSize)
        Me.Panel1.Controls.Add(Me.TxtBxRunningAvarageSize)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.BtnResetOrcaMode)
        Me.Panel1.Controls.Add(Me.TxtBxFlashRecordBefore)
        Me.Panel1.Controls.Add(Me.BtnEmptyOrcaFlash)
        Me.Panel1.Controls.Add(Me.TxtBxFlashRecordAfter)
        Me.Panel1.Controls.Add(Me.BtnReset)
        Me.Panel1.Controls.Add(Me.DigiRecorderID)
        Me.Panel1.Controls.Add(Me.TxtBxOrcaMode)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.TxtBxPuls2cm)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.BtnUpdatePulse)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Location = New System.Drawing.Point(10, 19)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(841, 449)
        Me.Panel1.TabIndex = 78
        '
        'BtmUpdateRunningAvarageSize
        '
        Me.BtmUpdateRunningAvarageSize.Location = New System.Drawing.Point(694, 49)
        Me.BtmUpdateRunningAvarageSize.Name = "BtmUpdateRunningAvarageSize"
        Me.BtmUpdateRunningAvarageSize.Size = New System.Drawing.Size(121, 23)
        Me.BtmUpdateRunningAvarageSize.TabIndex = 80
        Me.BtmUpdateRunningAvarageSize.Text = "Update"
        Me.BtmUpdateRunningAvarageSize.UseVisualStyleBackColor = True
        '
        'TxtBxRunningAvarageSize
        '
        Me.TxtBxRunningAvarageSize.Location = New System.Drawing.Point(303, 49)
        Me.TxtBxRunningAvarageSize.MaxLength = 5
        Me.TxtBxRunningAvarageSize.Name = "TxtBxRunningAvarageSize"
        Me.TxtBxRunningAvarageSize.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxRunningAvarageSize.TabIndex = 78
        Me.TxtBxRunningAvarageSize.Text = "10"
        Me.TxtBxRunningAvarageSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxRunningAvarageSize, "OrcaTool id")
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(16, 55)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(219, 16)
        Me.Label62.TabIndex = 79
        Me.Label62.Text = "- Running avarage size [32767 max]"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(13, 86)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(256, 16)
        Me.Label18.TabIndex = 71
        Me.Label18.Text = "- Flash record number before offline mode"
        '
        'BtnResetOrcaMode
        '
        Me.BtnResetOrcaMode.Location = New System.Drawing.Point(694, 150)
        Me.BtnResetOrcaMode.Name = "BtnResetOrcaMode"
        Me.BtnResetOrcaMode.Size = New System.Drawing.Size(121, 23)
        Me.BtnResetOrcaMode.TabIndex = 77
        Me.BtnResetOrcaMode.Text = "Reset mode"
        Me.BtnResetOrcaMode.UseVisualStyleBackColor = True
        '
        'TxtBxFlashRecordBefore
        '
        Me.TxtBxFlashRecordBefore.Location = New System.Drawing.Point(303, 86)
        Me.TxtBxFlashRecordBefore.Name = "TxtBxFlashRecordBefore"
        Me.TxtBxFlashRecordBefore.ReadOnly = True
        Me.TxtBxFlashRecordBefore.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxFlashRecordBefore.TabIndex = 64
        Me.TxtBxFlashRecordBefore.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxFlashRecordBefore, "For debug purposes")
        '
        'BtnEmptyOrcaFlash
        '
        Me.BtnEmptyOrcaFlash.Location = New System.Drawing.Point(715, 182)
        Me.BtnEmptyOrcaFlash.Name = "BtnEmptyOrcaFlash"
        Me.BtnEmptyOrcaFlash.Size = New System.Drawing.Size(100, 23)
        Me.BtnEmptyOrcaFlash.TabIndex = 76
        Me.BtnEmptyOrcaFlash.Text = "Empty flash"
        Me.BtnEmptyOrcaFlash.UseVisualStyleBackColor = True
        '
        'TxtBxFlashRecordAfter
        '
        Me.TxtBxFlashRecordAfter.Location = New System.Drawing.Point(303, 118)
        Me.TxtBxFlashRecordAfter.Name = "TxtBxFlashRecordAfter"
        Me.TxtBxFlashRecordAfter.ReadOnly = True
        Me.TxtBxFlashRecordAfter.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxFlashRecordAfter.TabIndex = 65
        Me.TxtBxFlashRecordAfter.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxFlashRecordAfter, "For debug purposes")
        '
        'BtnReset
        '
        Me.BtnReset.Location = New System.Drawing.Point(603, 182)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.Size = New System.Drawing.Size(100, 23)
        Me.BtnReset.TabIndex = 75
        Me.BtnReset.Text = "Reset"
        Me.BtnReset.UseVisualStyleBackColor = True
        '
        'DigiRecorderID
        '
        Me.DigiRecorderID.Location = New System.Drawing.Point(303, 183)
        Me.DigiRecorderID.Name = "DigiRecorderID"
        Me.DigiRecorderID.ReadOnly = True
        Me.DigiRecorderID.Size = New System.Drawing.Size(291, 22)
        Me.DigiRecorderID.TabIndex = 66
        Me.DigiRecorderID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.DigiRecorderID, "OrcaTool id")
        '
        'TxtBxOrcaMode
        '
        Me.TxtBxOrcaMode.Location = New System.Drawing.Point(303, 151)
        Me.TxtBxOrcaMode.Name = "TxtBxOrcaMode"
        Me.TxtBxOrcaMode.ReadOnly = True
        Me.TxtBxOrcaMode.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxOrcaMode.TabIndex = 69
        Me.TxtBxOrcaMode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxOrcaMode, "Last known system mode of the OrcaTool")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(13, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(197, 16)
        Me.Label17.TabIndex = 67
        Me.Label17.Text = "- Orcatool pulses per centimeter"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 189)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(121, 16)
        Me.Label21.TabIndex = 73
        Me.Label21.Text = "- Digital recorder id"
        '
        'TxtBxPuls2cm
        '
        Me.TxtBxPuls2cm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBxPuls2cm.Location = New System.Drawing.Point(303, 19)
        Me.TxtBxPuls2cm.Name = "TxtBxPuls2cm"
        Me.TxtBxPuls2cm.Size = New System.Drawing.Size(384, 22)
        Me.TxtBxPuls2cm.TabIndex = 68
        Me.TxtBxPuls2cm.Text = "23"
        Me.TxtBxPuls2cm.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TxtBxPuls2cm, "Sets the cm/pulse value to be used for correct depth measurement conversion in BRIRIRO" &
        "-Connect." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This setting also needs to be correctly setup in CPTest")
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(13, 151)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(229, 16)
        Me.Label20.TabIndex = 74
        Me.Label20.Text = "- Digital recorder last operating mode"
        '
        'BtnUpdatePulse
        '
        Me.BtnUpdatePulse.Location = New System.Drawing.Point(694, 18)
        Me.BtnUpdatePulse.Name = "BtnUpdatePulse"
        Me.BtnUpdatePulse.Size = New System.Drawing.Size(121, 23)
        Me.BtnUpdatePulse.TabIndex = 70
        Me.BtnUpdatePulse.Text = "Update"
        Me.BtnUpdatePulse.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(13, 118)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(243, 16)
        Me.Label19.TabIndex = 72
        Me.Label19.Text = "- Flash record number post offline mode"
        '
        'TabBMS2
        '
        Me.TabBMS2.BackColor = System.Drawing.SystemColors.Control
        Me.TabBMS2.Controls.Add(Me.Panel6)
        Me.TabBMS2.Controls.Add(Me.Panel5)
        Me.TabBMS2.Location = New System.Drawing.Point(4, 25)
        Me.TabBMS2.Margin = New System.Windows.Forms.Padding(2)
        Me.TabBMS2.Name = "TabBMS2"
        Me.TabBMS2.Size = New System.Drawing.Size(1000, 607)
        Me.TabBMS2.TabIndex = 5
        Me.TabBMS2.Text = "Battery Pack 2"
        '
        'Panel6
        '
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Location = New System.Drawing.Point(430, 19)
        Me.Panel6.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(1, 449)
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
        Me.Panel5.Location = New System.Drawing.Point(10, 19)
        Me.Panel5.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(987, 449)
        Me.Panel5.TabIndex = 79
        '
        'BtnStopComFromBMS2
        '
        Me.BtnStopComFromBMS2.Location = New System.Drawing.Point(16, 399)
        Me.BtnStopComFromBMS2.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnStopComFromBMS2.Name = "BtnStopComFromBMS2"
        Me.BtnStopComFromBMS2.Size = New System.Drawing.Size(168, 21)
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
        Me.Panel8.Location = New System.Drawing.Point(467, 270)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(355, 150)
        Me.Panel8.TabIndex = 117
        Me.Panel8.Visible = False
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(227, 115)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(120, 16)
        Me.Label52.TabIndex = 126
        Me.Label52.Text = "Board temperature"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label51.Location = New System.Drawing.Point(227, 87)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(105, 16)
        Me.Label51.TabIndex = 125
        Me.Label51.Text = "Charging current"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label50.Location = New System.Drawing.Point(227, 59)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(79, 16)
        Me.Label50.TabIndex = 124
        Me.Label50.Text = "Cell voltage"
        '
        'TxtBxMinimumTemperature
        '
        Me.TxtBxMinimumTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxMinimumTemperature.Location = New System.Drawing.Point(11, 112)
        Me.TxtBxMinimumTemperature.Name = "TxtBxMinimumTemperature"
        Me.TxtBxMinimumTemperature.ReadOnly = True
        Me.TxtBxMinimumTemperature.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxMinimumTemperature.TabIndex = 123
        Me.TxtBxMinimumTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxChargerMinimumCurrent
        '
        Me.TxtBxChargerMinimumCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxChargerMinimumCurrent.Location = New System.Drawing.Point(11, 84)
        Me.TxtBxChargerMinimumCurrent.Name = "TxtBxChargerMinimumCurrent"
        Me.TxtBxChargerMinimumCurrent.ReadOnly = True
        Me.TxtBxChargerMinimumCurrent.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxChargerMinimumCurrent.TabIndex = 121
        Me.TxtBxChargerMinimumCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxCellMinimumVoltage
        '
        Me.TxtBxCellMinimumVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxCellMinimumVoltage.Location = New System.Drawing.Point(11, 56)
        Me.TxtBxCellMinimumVoltage.Name = "TxtBxCellMinimumVoltage"
        Me.TxtBxCellMinimumVoltage.ReadOnly = True
        Me.TxtBxCellMinimumVoltage.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxCellMinimumVoltage.TabIndex = 117
        Me.TxtBxCellMinimumVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBxMaximumTemperature
        '
        Me.TxtBxMaximumTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxMaximumTemperature.Location = New System.Drawing.Point(118, 112)
        Me.TxtBxMaximumTemperature.Name = "TxtBxMaximumTemperature"
        Me.TxtBxMaximumTemperature.ReadOnly = True
        Me.TxtBxMaximumTemperature.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxMaximumTemperature.TabIndex = 122
        Me.TxtBxMaximumTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(27, 37)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(61, 16)
        Me.Label26.TabIndex = 118
        Me.Label26.Text = "Minimum"
        '
        'TxtBxCellMaximumVoltage
        '
        Me.TxtBxCellMaximumVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxCellMaximumVoltage.Location = New System.Drawing.Point(118, 56)
        Me.TxtBxCellMaximumVoltage.Name = "TxtBxCellMaximumVoltage"
        Me.TxtBxCellMaximumVoltage.ReadOnly = True
        Me.TxtBxCellMaximumVoltage.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxCellMaximumVoltage.TabIndex = 92
        Me.TxtBxCellMaximumVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label38.Location = New System.Drawing.Point(131, 37)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(65, 16)
        Me.Label38.TabIndex = 119
        Me.Label38.Text = "Maximum"
        '
        'TxtBxChargerMaximumCurrent
        '
        Me.TxtBxChargerMaximumCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBxChargerMaximumCurrent.Location = New System.Drawing.Point(118, 84)
        Me.TxtBxChargerMaximumCurrent.Name = "TxtBxChargerMaximumCurrent"
        Me.TxtBxChargerMaximumCurrent.ReadOnly = True
        Me.TxtBxChargerMaximumCurrent.Size = New System.Drawing.Size(101, 22)
        Me.TxtBxChargerMaximumCurrent.TabIndex = 120
        Me.TxtBxChargerMaximumCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label40.Location = New System.Drawing.Point(115, 13)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(97, 16)
        Me.Label40.TabIndex = 84
        Me.Label40.Text = "Lifetime data"
        '
        'Panel7
        '
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.ChckBx2A)
        Me.Panel7.Controls.Add(Me.ChckBx1A)
        Me.Panel7.Location = New System.Drawing.Point(747, 85)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(101, 21)
        Me.Panel7.TabIndex = 81
        '
        'ChckBx2A
        '
        Me.ChckBx2A.AutoSize = True
        Me.ChckBx2A.Location = New System.Drawing.Point(47, 0)
        Me.ChckBx2A.Margin = New System.Windows.Forms.Padding(2)
        Me.ChckBx2A.Name = "ChckBx2A"
        Me.ChckBx2A.Size = New System.Drawing.Size(45, 20)
        Me.ChckBx2A.TabIndex = 118
        Me.ChckBx2A.Text = "2A"
        Me.ChckBx2A.UseVisualStyleBackColor = True
        '
        'ChckBx1A
        '
        Me.ChckBx1A.AutoSize = True
        Me.ChckBx1A.Location = New System.Drawing.Point(-2, 0)
        Me.ChckBx1A.Margin = New System.Windows.Forms.Padding(2)
        Me.ChckBx1A.Name = "ChckBx1A"
        Me.ChckBx1A.Size = New System.Drawing.Size(45, 20)
        Me.ChckBx1A.TabIndex = 117
        Me.ChckBx1A.Text = "1A"
        Me.ChckBx1A.UseVisualStyleBackColor = True
        '
        'TxtCellCurrent
        '
        Me.TxtCellCurrent.Location = New System.Drawing.Point(197, 150)
        Me.TxtCellCurrent.Name = "TxtCellCurrent"
        Me.TxtCellCurrent.Size = New System.Drawing.Size(101, 22)
        Me.TxtCellCurrent.TabIndex = 116
        Me.TxtCellCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnGetDesignCapacity
        '
        Me.BtnGetDesignCapacity.Location = New System.Drawing.Point(922, 19)
        Me.BtnGetDesignCapacity.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnGetDesignCapacity.Name = "BtnGetDesignCapacity"
        Me.BtnGetDesignCapacity.Size = New System.Drawing.Size(50, 21)
        Me.BtnGetDesignCapacity.TabIndex = 115
        Me.BtnGetDesignCapacity.Text = "Get"
        Me.BtnGetDesignCapacity.UseVisualStyleBackColor = True
        '
        'BtnGetAllBMSData
        '
        Me.BtnGetAllBMSData.Location = New System.Drawing.Point(236, 399)
        Me.BtnGetAllBMSData.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnGetAllBMSData.Name = "BtnGetAllBMSData"
        Me.BtnGetAllBMSData.Size = New System.Drawing.Size(168, 21)
        Me.BtnGetAllBMSData.TabIndex = 114
        Me.BtnGetAllBMSData.Text = "Get all data"
        Me.BtnGetAllBMSData.UseVisualStyleBackColor = True
        '
        'BtnGetCellResistance
        '
        Me.BtnGetCellResistance.Location = New System.Drawing.Point(922, 47)
        Me.BtnGetCellResistance.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnGetCellResistance.Name = "BtnGetCellResistance"
        Me.BtnGetCellResistance.Size = New System.Drawing.Size(50, 21)
        Me.BtnGetCellResistance.TabIndex = 113
        Me.BtnGetCellResistance.Text = "Get"
        Me.BtnGetCellResistance.UseVisualStyleBackColor = True
        '
        'BtnSetCellResistance
        '
        Me.BtnSetCellResistance.Location = New System.Drawing.Point(859, 47)
        Me.BtnSetCellResistance.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnSetCellResistance.Name = "BtnSetCellResistance"
        Me.BtnSetCellResistance.Size = New System.Drawing.Size(50, 21)
        Me.BtnSetCellResistance.TabIndex = 112
        Me.BtnSetCellResistance.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.BtnSetCellResistance, "Not for client use")
        Me.BtnSetCellResistance.UseVisualStyleBackColor = True
        '
        'TxtCellResistance
        '
        Me.TxtCellResistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCellResistance.Location = New System.Drawing.Point(747, 49)
        Me.TxtCellResistance.Name = "TxtCellResistance"
        Me.TxtCellResistance.Size = New System.Drawing.Size(101, 22)
        Me.TxtCellResistance.TabIndex = 111
        Me.TxtCellResistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BtnSetDesignCapacity
        '
        Me.BtnSetDesignCapacity.Location = New System.Drawing.Point(859, 19)
        Me.BtnSetDesignCapacity.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnSetDesignCapacity.Name = "BtnSetDesignCapacity"
        Me.BtnSetDesignCapacity.Size = New System.Drawing.Size(50, 21)
        Me.BtnSetDesignCapacity.TabIndex = 110
        Me.BtnSetDesignCapacity.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.BtnSetDesignCapacity, "Not for client use")
        Me.BtnSetDesignCapacity.UseVisualStyleBackColor = True
        '
        'TxtDesginCapacity
        '
        Me.TxtDesginCapacity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDesginCapacity.Location = New System.Drawing.Point(747, 19)
        Me.TxtDesginCapacity.Name = "TxtDesginCapacity"
        Me.TxtDesginCapacity.Size = New System.Drawing.Size(101, 22)
        Me.TxtDesginCapacity.TabIndex = 109
        Me.TxtDesginCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChckBxBatterySupply
        '
        Me.ChckBxBatterySupply.AutoSize = True
        Me.ChckBxBatterySupply.Location = New System.Drawing.Point(747, 116)
        Me.ChckBxBatterySupply.Margin = New System.Windows.Forms.Padding(2)
        Me.ChckBxBatterySupply.Name = "ChckBxBatterySupply"
        Me.ChckBxBatterySupply.Size = New System.Drawing.Size(15, 14)
        Me.ChckBxBatterySupply.TabIndex = 107
        Me.ChckBxBatterySupply.UseVisualStyleBackColor = True
        '
        'ChckBxGeobusSupply
        '
        Me.ChckBxGeobusSupply.AutoSize = True
        Me.ChckBxGeobusSupply.Location = New System.Drawing.Point(747, 149)
        Me.ChckBxGeobusSupply.Margin = New System.Windows.Forms.Padding(2)
        Me.ChckBxGeobusSupply.Name = "ChckBxGeobusSupply"
        Me.ChckBxGeobusSupply.Size = New System.Drawing.Size(15, 14)
        Me.ChckBxGeobusSupply.TabIndex = 106
        Me.ChckBxGeobusSupply.UseVisualStyleBackColor = True
        '
        'BtnClearEFuse
        '
        Me.BtnClearEFuse.Location = New System.Drawing.Point(747, 181)
        Me.BtnClearEFuse.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnClearEFuse.Name = "BtnClearEFuse"
        Me.BtnClearEFuse.Size = New System.Drawing.Size(123, 21)
        Me.BtnClearEFuse.TabIndex = 105
        Me.BtnClearEFuse.Text = "Clear eFuse"
        Me.BtnClearEFuse.UseVisualStyleBackColor = True
        '
        'BtnEnterStandby
        '
        Me.BtnEnterStandby.Location = New System.Drawing.Point(747, 213)
        Me.BtnEnterStandby.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnEnterStandby.Name = "BtnEnterStandby"
        Me.BtnEnterStandby.Size = New System.Drawing.Size(123, 21)
        Me.BtnEnterStandby.TabIndex = 104
        Me.BtnEnterStandby.Text = "Enter standby"
        Me.ToolTip1.SetToolTip(Me.BtnEnterStandby, "Enter standby mode for very low power use." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BMS can only be woken up by connecting it to a " &
        "Geobus power source.")
        Me.BtnEnterStandby.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(463, 214)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(135, 16)
        Me.Label49.TabIndex = 103
        Me.Label49.Text = "- Enter standby mode"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(463, 182)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(119, 16)
        Me.Label48.TabIndex = 102
        Me.Label48.Text = "- Clear eFuse latch"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(463, 149)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(201, 16)
        Me.Label47.TabIndex = 101
        Me.Label47.Text = "- Enable/disable Geobus supply"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(463, 117)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(194, 16)
        Me.Label46.TabIndex = 100
        Me.Label46.Text = "- Enable/disable battery supply"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(463, 84)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(156, 16)
        Me.Label45.TabIndex = 99
        Me.Label45.Text = "- Get/set charging current"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(463, 19)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(158, 16)
        Me.Label42.TabIndex = 98
        Me.Label42.Text = "- Get/Set design capacity"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(463, 52)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(147, 16)
        Me.Label41.TabIndex = 97
        Me.Label41.Text = "- Get/set cell resistance"
        '
        'TxtBMSTemperature
        '
        Me.TxtBMSTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBMSTemperature.Location = New System.Drawing.Point(303, 284)
        Me.TxtBMSTemperature.Name = "TxtBMSTemperature"
        Me.TxtBMSTemperature.ReadOnly = True
        Me.TxtBMSTemperature.Size = New System.Drawing.Size(101, 22)
        Me.TxtBMSTemperature.TabIndex = 93
        Me.TxtBMSTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtBusVoltage
        '
        Me.TxtBusVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtBusVoltage.Location = New System.Drawing.Point(303, 317)
        Me.TxtBusVoltage.Name = "TxtBusVoltage"
        Me.TxtBusVoltage.ReadOnly = True
        Me.TxtBusVoltage.Size = New System.Drawing.Size(101, 22)
        Me.TxtBusVoltage.TabIndex = 96
        Me.TxtBusVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtCycleCount
        '
        Me.TxtCycleCount.Location = New System.Drawing.Point(303, 247)
        Me.TxtCycleCount.Name = "TxtCycleCount"
        Me.TxtCycleCount.Size = New System.Drawing.Size(101, 22)
        Me.TxtCycleCount.TabIndex = 95
        Me.TxtCycleCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtTimeToEmpty
        '
        Me.TxtTimeToEmpty.BackColor = System.Drawing.SystemColors.Window
        Me.TxtTimeToEmpty.Location = New System.Drawing.Point(303, 182)
        Me.TxtTimeToEmpty.Name = "TxtTimeToEmpty"
        Me.TxtTimeToEmpty.ReadOnly = True
        Me.TxtTimeToEmpty.Size = New System.Drawing.Size(101, 22)
        Me.TxtTimeToEmpty.TabIndex = 87
        Me.TxtTimeToEmpty.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtHardwareID
        '
        Me.TxtHardwareID.BackColor = System.Drawing.SystemColors.Window
        Me.TxtHardwareID.Location = New System.Drawing.Point(303, 351)
        Me.TxtHardwareID.Name = "TxtHardwareID"
        Me.TxtHardwareID.ReadOnly = True
        Me.TxtHardwareID.Size = New System.Drawing.Size(101, 22)
        Me.TxtHardwareID.TabIndex = 89
        Me.TxtHardwareID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtChargeState
        '
        Me.TxtChargeState.BackColor = System.Drawing.SystemColors.Window
        Me.TxtChargeState.Location = New System.Drawing.Point(303, 213)
        Me.TxtChargeState.Name = "TxtChargeState"
        Me.TxtChargeState.ReadOnly = True
        Me.TxtChargeState.Size = New System.Drawing.Size(101, 22)
        Me.TxtChargeState.TabIndex = 91
        Me.TxtChargeState.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtCellVoltage
        '
        Me.TxtCellVoltage.Location = New System.Drawing.Point(303, 150)
        Me.TxtCellVoltage.Name = "TxtCellVoltage"
        Me.TxtCellVoltage.Size = New System.Drawing.Size(101, 22)
        Me.TxtCellVoltage.TabIndex = 90
        Me.TxtCellVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(13, 284)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(157, 16)
        Me.Label39.TabIndex = 85
        Me.Label39.Text = "- BMS temperature (±3C°)"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(13, 317)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(136, 16)
        Me.Label43.TabIndex = 86
        Me.Label43.Text = "- Geobus bus voltage"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(13, 247)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(84, 16)
        Me.Label44.TabIndex = 83
        Me.Label44.Text = "- Cycle count"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(13, 182)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(100, 16)
        Me.Label34.TabIndex = 79
        Me.Label34.Text = "- Time to empty"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(13, 150)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(130, 16)
        Me.Label35.TabIndex = 78
        Me.Label35.Text = "- Cell voltage/current"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(13, 351)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(134, 16)
        Me.Label36.TabIndex = 81
        Me.Label36.Text = "- Hardware device ID"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(13, 213)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(101, 16)
        Me.Label37.TabIndex = 82
        Me.Label37.Text = "- Charging state"
        '
        'TxtGetAbsoluteSOC
        '
        Me.TxtGetAbsoluteSOC.BackColor = System.Drawing.SystemColors.Window
        Me.TxtGetAbsoluteSOC.Location = New System.Drawing.Point(303, 52)
        Me.TxtGetAbsoluteSOC.Name = "TxtGetAbsoluteSOC"
        Me.TxtGetAbsoluteSOC.ReadOnly = True
        Me.TxtGetAbsoluteSOC.Size = New System.Drawing.Size(101, 22)
        Me.TxtGetAbsoluteSOC.TabIndex = 65
        Me.TxtGetAbsoluteSOC.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtLoadVoltage
        '
        Me.TxtLoadVoltage.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLoadVoltage.Location = New System.Drawing.Point(305, 117)
        Me.TxtLoadVoltage.Name = "TxtLoadVoltage"
        Me.TxtLoadVoltage.ReadOnly = True
        Me.TxtLoadVoltage.Size = New System.Drawing.Size(101, 22)
        Me.TxtLoadVoltage.TabIndex = 66
        Me.TxtLoadVoltage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxtLoadCurrent
        '
        Me.TxtLoadCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLoadCurrent.Location = New System.Drawing.Point(303, 85)
        Me.TxtLoadCurrent.Name = "TxtLoadCurrent"
        Me.TxtLoadCurrent.ReadOnly = True
        Me.TxtLoadCurrent.Size = New System.Drawing.Size(101, 22)
        Me.TxtLoadCurrent.TabIndex = 69
        Me.TxtLoadCurrent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(13, 19)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(134, 16)
        Me.Label27.TabIndex = 67
        Me.Label27.Text = "- Remaining capacity"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(13, 117)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(94, 16)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "- Load voltage"
        '
        'TxtRamainingCapacity
        '
        Me.TxtRamainingCapacity.Location = New System.Drawing.Point(303, 19)
        Me.TxtRamainingCapacity.Name = "TxtRamainingCapacity"
        Me.TxtRamainingCapacity.Size = New System.Drawing.Size(101, 22)
        Me.TxtRamainingCapacity.TabIndex = 68
        Me.TxtRamainingCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(13, 85)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(89, 16)
        Me.Label29.TabIndex = 74
        Me.Label29.Text = "- Load current"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(13, 52)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(159, 16)
        Me.Label30.TabIndex = 72
        Me.Label30.Text = "- Absolute state of charge"
        '
        'TabMemoData
        '
        Me.TabMemoData.BackColor = System.Drawing.SystemColors.Control
        Me.TabMemoData.Controls.Add(Me.MemoDataMainLayoutPanel)
        Me.TabMemoData.Location = New System.Drawing.Point(4, 25)
        Me.TabMemoData.Margin = New System.Windows.Forms.Padding(2)
        Me.TabMemoData.Name = "TabMemoData"
        Me.TabMemoData.Size = New System.Drawing.Size(1000, 607)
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
        Me.MemoDataMainLayoutPanel.Margin = New System.Windows.Forms.Padding(2)
        Me.MemoDataMainLayoutPanel.Name = "MemoDataMainLayoutPanel"
        Me.MemoDataMainLayoutPanel.RowCount = 1
        Me.MemoDataMainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.MemoDataMainLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 607.0!))
        Me.MemoDataMainLayoutPanel.Size = New System.Drawing.Size(1000, 607)
        Me.MemoDataMainLayoutPanel.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.BtnLoadMemoData, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(802, 2)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 90.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(196, 603)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'BtnLoadMemoData
        '
        Me.BtnLoadMemoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnLoadMemoData.Location = New System.Drawing.Point(3, 3)
        Me.BtnLoadMemoData.Name = "BtnLoadMemoData"
        Me.BtnLoadMemoData.Size = New System.Drawing.Size(190, 54)
        Me.BtnLoadMemoData.TabIndex = 0
        Me.BtnLoadMemoData.Text = "Load MemoData"
        Me.BtnLoadMemoData.UseVisualStyleBackColor = True
        '
        'MemoDataTablePanel
        '
        Me.MemoDataTablePanel.Controls.Add(Me.TableLayoutPanel3)
        Me.MemoDataTablePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MemoDataTablePanel.Location = New System.Drawing.Point(2, 2)
        Me.MemoDataTablePanel.Margin = New System.Windows.Forms.Padding(2)
        Me.MemoDataTablePanel.Name = "MemoDataTablePanel"
        Me.MemoDataTablePanel.Size = New System.Drawing.Size(796, 603)
        Me.MemoDataTablePanel.TabIndex = 1
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanelMemo, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(796, 603)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanelMemo
        '
        Me.TableLayoutPanelMemo.ColumnCount = 1
        Me.TableLayoutPanelMemo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelMemo.Controls.Add(Me.MemoTestDataTable, 0, 1)
        Me.TableLayoutPanelMemo.Controls.Add(Me.MemoDataTable, 0, 0)
        Me.TableLayoutPanelMemo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelMemo.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelMemo.Name = "TableLayoutPanelMemo"
        Me.TableLayoutPanelMemo.RowCount = 2
        Me.TableLayoutPanelMemo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelMemo.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelMemo.Size = New System.Drawing.Size(790, 577)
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
        Me.MemoTestDataTable.Location = New System.Drawing.Point(3, 254)
        Me.MemoTestDataTable.Name = "MemoTestDataTable"
        Me.MemoTestDataTable.RowCount = 1
        Me.MemoTestDataTable.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MemoTestDataTable.Size = New System.Drawing.Size(784, 320)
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
        Me.MemoDataTable.Location = New System.Drawing.Point(3, 3)
        Me.MemoDataTable.Name = "MemoDataTable"
        Me.MemoDataTable.RowCount = 1
        Me.MemoDataTable.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MemoDataTable.Size = New System.Drawing.Size(784, 245)
        Me.MemoDataTable.TabIndex = 0
        '
        'TabHelp
        '
        Me.TabHelp.BackColor = System.Drawing.SystemColors.Control
        Me.TabHelp.Controls.Add(Me.Panel9)
        Me.TabHelp.Location = New System.Drawing.Point(4, 25)
        Me.TabHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.TabHelp.Name = "TabHelp"
        Me.TabHelp.Size = New System.Drawing.Size(1000, 607)
        Me.TabHelp.TabIndex = 6
        Me.TabHelp.Text = "Help"
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Control
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.BtnComPort)
        Me.Panel9.Controls.Add(Me.BtnQuickStart)
        Me.Panel9.Location = New System.Drawing.Point(10, 19)
        Me.Panel9.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(841, 449)
        Me.Panel9.TabIndex = 80
        '
        'BtnComPort
        '
        Me.BtnComPort.Location = New System.Drawing.Point(13, 52)
        Me.BtnComPort.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnComPort.Name = "BtnComPort"
        Me.BtnComPort.Size = New System.Drawing.Size(267, 21)
        Me.BtnComPort.TabIndex = 116
        Me.BtnComPort.Text = "Download COM configuration guide"
        Me.ToolTip1.SetToolTip(Me.BtnComPort, "Click to download the ""COM configuration guide"" in PDF format." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pdf is downloaded to the s" &
        "ame location as the BRIRIRO-Connect executable.")
        Me.BtnComPort.UseVisualStyleBackColor = True
        '
        'BtnQuickStart
        '
        Me.BtnQuickStart.Location = New System.Drawing.Point(13, 21)
        Me.BtnQuickStart.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnQuickStart.Name = "BtnQuickStart"
        Me.BtnQuickStart.Size = New System.Drawing.Size(267, 21)
        Me.BtnQuickStart.TabIndex = 115
        Me.BtnQuickStart.Text = "Download GSN quickstart guide"
        Me.ToolTip1.SetToolTip(Me.BtnQuickStart, "Click to download the ""GSN quickstart guide"" in PDF format." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Pdf is downloaded to the sam" &
        "e location as the BRIRIRO-Connect executable.")
        Me.BtnQuickStart.UseVisualStyleBackColor = True
        '
        'Mainform
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 636)
        Me.Controls.Add(Me.TabControl1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(1272, 1046)
        Me.MinimumSize = New System.Drawing.Size(1024, 379)
        Me.Name = "Mainform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "BRIRIRO-700 connect v[version]"
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.cb_sim.ResumeLayout(False)
        Me.cb_sim.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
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
        Me.TabHelp.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
