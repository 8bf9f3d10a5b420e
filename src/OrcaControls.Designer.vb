<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OrcaControls
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", "23:23", "11", "SS06 Oil tank pressure sensor"}, -1)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrcaControls))
        Me.BtnStop = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.BtnScan = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AlarmLabel = New System.Windows.Forms.Label()
        Me.BtnResetAlarms = New System.Windows.Forms.Button()
        Me.AlarmList = New System.Windows.Forms.ListView()
        Me.Active = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Time = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AlarmNr = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.CheckedListBox_Latch = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox_Orca = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Powerpack = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Sheave = New System.Windows.Forms.GroupBox()
        Me.GroupBox_Latch = New System.Windows.Forms.GroupBox()
        Me.LatchedBlack = New System.Windows.Forms.PictureBox()
        Me.LandedBlack = New System.Windows.Forms.PictureBox()
        Me.LandedGreen = New System.Windows.Forms.PictureBox()
        Me.UnknownBlack = New System.Windows.Forms.PictureBox()
        Me.LatchedGreen = New System.Windows.Forms.PictureBox()
        Me.UnknownRed = New System.Windows.Forms.PictureBox()
        Me.GroupBoxWireline = New System.Windows.Forms.GroupBox()
        Me.BtnProcess = New System.Windows.Forms.Button()
        Me.BtnRetrieve = New System.Windows.Forms.Button()
        Me.BtnStopRecording = New System.Windows.Forms.Button()
        Me.BtnStartRecording = New System.Windows.Forms.Button()
        Me.TxtBoxStatusLog = New System.Windows.Forms.RichTextBox()
        Me.Disp_Orca_Speed = New DorraNex.AnalogDisplay()
        Me.Disp_PP_Packer = New DorraNex.AnalogDisplay()
        Me.Disp_Orca_Distance = New DorraNex.AnalogDisplay()
        Me.Disp_Sheave_LinePull = New DorraNex.AnalogDisplay()
        Me.Disp_Sheave_Distance = New DorraNex.AnalogDisplay()
        Me.Disp_Orca_Pressure = New DorraNex.AnalogDisplay()
        Me.Disp_Orca_Signal = New DorraNex.AnalogDisplay()
        Me.Disp_Orca_Battery = New DorraNex.AnalogDisplay()
        Me.Disp_Sheave_Speed = New DorraNex.AnalogDisplay()
        Me.Disp_PP_Orca = New DorraNex.AnalogDisplay()
        Me.Disp_PP_System = New DorraNex.AnalogDisplay()
        Me.GroupBox_Latch.SuspendLayout()
        CType(Me.LatchedBlack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LandedBlack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LandedGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnknownBlack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LatchedGreen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UnknownRed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxWireline.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnStop
        '
        Me.BtnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStop.Location = New System.Drawing.Point(843, 102)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(153, 39)
        Me.BtnStop.TabIndex = 231
        Me.BtnStop.Text = "Stop"
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        Me.BtnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnExit.Location = New System.Drawing.Point(843, 359)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(153, 39)
        Me.BtnExit.TabIndex = 226
        Me.BtnExit.Text = "Exit"
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'BtnScan
        '
        Me.BtnScan.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnScan.Location = New System.Drawing.Point(843, 12)
        Me.BtnScan.Name = "BtnScan"
        Me.BtnScan.Size = New System.Drawing.Size(153, 39)
        Me.BtnScan.TabIndex = 225
        Me.BtnScan.Text = "Scan"
        Me.BtnScan.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(577, 378)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 25)
        Me.Label1.TabIndex = 224
        Me.Label1.Text = "Status"
        '
        'AlarmLabel
        '
        Me.AlarmLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.AlarmLabel.AutoSize = True
        Me.AlarmLabel.BackColor = System.Drawing.Color.Transparent
        Me.AlarmLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlarmLabel.Location = New System.Drawing.Point(577, 567)
        Me.AlarmLabel.Name = "AlarmLabel"
        Me.AlarmLabel.Size = New System.Drawing.Size(79, 25)
        Me.AlarmLabel.TabIndex = 222
        Me.AlarmLabel.Text = "Alarms"
        '
        'BtnResetAlarms
        '
        Me.BtnResetAlarms.Location = New System.Drawing.Point(903, 547)
        Me.BtnResetAlarms.Name = "BtnResetAlarms"
        Me.BtnResetAlarms.Size = New System.Drawing.Size(93, 23)
        Me.BtnResetAlarms.TabIndex = 221
        Me.BtnResetAlarms.Text = "Reset Alarms"
        Me.BtnResetAlarms.UseVisualStyleBackColor = True
        '
        'AlarmList
        '
        Me.AlarmList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.AlarmList.BackColor = System.Drawing.SystemColors.Control
        Me.AlarmList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Active, Me.Time, Me.AlarmNr, Me.Message})
        Me.AlarmList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!, System.Drawing.FontStyle.Bold)
        Me.AlarmList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.AlarmList.HideSelection = False
        ListViewItem.StateImageIndex = 0
        Me.AlarmList.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem})
        Me.AlarmList.Location = New System.Drawing.Point(582, 596)
        Me.AlarmList.MultiSelect = False
        Me.AlarmList.Name = "AlarmList"
        Me.AlarmList.ShowGroups = False
        Me.AlarmList.ShowItemToolTips = True
        Me.AlarmList.Size = New System.Drawing.Size(422, 140)
        Me.AlarmList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.AlarmList.TabIndex = 220
        Me.AlarmList.UseCompatibleStateImageBehavior = False
        Me.AlarmList.View = System.Windows.Forms.View.Details
        '
        'Active
        '
        Me.Active.Text = "Active"
        Me.Active.Width = 0
        '
        'Time
        '
        Me.Time.Text = "Time"
        Me.Time.Width = 50
        '
        'AlarmNr
        '
        Me.AlarmNr.Text = "AlarmNr"
        Me.AlarmNr.Width = 30
        '
        'Message
        '
        Me.Message.Text = "Message"
        Me.Message.Width = 250
        '
        'BtnStart
        '
        Me.BtnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStart.Location = New System.Drawing.Point(843, 57)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(153, 39)
        Me.BtnStart.TabIndex = 232
        Me.BtnStart.Text = "Start"
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'CheckedListBox_Latch
        '
        Me.CheckedListBox_Latch.BackColor = System.Drawing.SystemColors.Control
        Me.CheckedListBox_Latch.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckedListBox_Latch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckedListBox_Latch.FormattingEnabled = True
        Me.CheckedListBox_Latch.Items.AddRange(New Object() {"Latched", "Landed", "Unknown"})
        Me.CheckedListBox_Latch.Location = New System.Drawing.Point(0, 34)
        Me.CheckedListBox_Latch.Name = "CheckedListBox_Latch"
        Me.CheckedListBox_Latch.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.CheckedListBox_Latch.Size = New System.Drawing.Size(120, 67)
        Me.CheckedListBox_Latch.TabIndex = 246
        Me.CheckedListBox_Latch.ThreeDCheckBoxes = True
        '
        'GroupBox_Orca
        '
        Me.GroupBox_Orca.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Orca.Location = New System.Drawing.Point(12, 376)
        Me.GroupBox_Orca.Name = "GroupBox_Orca"
        Me.GroupBox_Orca.Size = New System.Drawing.Size(524, 346)
        Me.GroupBox_Orca.TabIndex = 247
        Me.GroupBox_Orca.TabStop = False
        Me.GroupBox_Orca.Text = "Orca"
        '
        'GroupBox_Powerpack
        '
        Me.GroupBox_Powerpack.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox_Powerpack.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Powerpack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox_Powerpack.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox_Powerpack.Name = "GroupBox_Powerpack"
        Me.GroupBox_Powerpack.Size = New System.Drawing.Size(312, 346)
        Me.GroupBox_Powerpack.TabIndex = 248
        Me.GroupBox_Powerpack.TabStop = False
        Me.GroupBox_Powerpack.Text = "Powerpack"
        Me.GroupBox_Powerpack.Visible = False
        '
        'GroupBox_Sheave
        '
        Me.GroupBox_Sheave.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupBox_Sheave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Sheave.Location = New System.Drawing.Point(330, 11)
        Me.GroupBox_Sheave.Name = "GroupBox_Sheave"
        Me.GroupBox_Sheave.Size = New System.Drawing.Size(312, 346)
        Me.GroupBox_Sheave.TabIndex = 249
        Me.GroupBox_Sheave.TabStop = False
        Me.GroupBox_Sheave.Text = "Sheave"
        '
        'GroupBox_Latch
        '
        Me.GroupBox_Latch.Controls.Add(Me.LatchedBlack)
        Me.GroupBox_Latch.Controls.Add(Me.LandedBlack)
        Me.GroupBox_Latch.Controls.Add(Me.LandedGreen)
        Me.GroupBox_Latch.Controls.Add(Me.UnknownBlack)
        Me.GroupBox_Latch.Controls.Add(Me.LatchedGreen)
        Me.GroupBox_Latch.Controls.Add(Me.UnknownRed)
        Me.GroupBox_Latch.Controls.Add(Me.CheckedListBox_Latch)
        Me.GroupBox_Latch.Cursor = System.Windows.Forms.Cursors.Default
        Me.GroupBox_Latch.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Latch.Location = New System.Drawing.Point(654, 11)
        Me.GroupBox_Latch.Name = "GroupBox_Latch"
        Me.GroupBox_Latch.Size = New System.Drawing.Size(120, 346)
        Me.GroupBox_Latch.TabIndex = 250
        Me.GroupBox_Latch.TabStop = False
        Me.GroupBox_Latch.Text = "Latch"
        '
        'LatchedBlack
        '
        Me.LatchedBlack.ErrorImage = My.Resources.Resources.unchecked_circle
        Me.LatchedBlack.Image = My.Resources.Resources.unchecked_circle
        Me.LatchedBlack.InitialImage = My.Resources.Resources.unchecked_circle
        Me.LatchedBlack.Location = New System.Drawing.Point(0, 35)
        Me.LatchedBlack.Name = "LatchedBlack"
        Me.LatchedBlack.Size = New System.Drawing.Size(20, 20)
        Me.LatchedBlack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LatchedBlack.TabIndex = 252
        Me.LatchedBlack.TabStop = False
        '
        'LandedBlack
        '
        Me.LandedBlack.ErrorImage = My.Resources.Resources.unchecked_circle
        Me.LandedBlack.Image = My.Resources.Resources.unchecked_circle
        Me.LandedBlack.InitialImage = My.Resources.Resources.unchecked_circle
        Me.LandedBlack.Location = New System.Drawing.Point(0, 57)
        Me.LandedBlack.Name = "LandedBlack"
        Me.LandedBlack.Size = New System.Drawing.Size(20, 20)
        Me.LandedBlack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LandedBlack.TabIndex = 251
        Me.LandedBlack.TabStop = False
        '
        'LandedGreen
        '
        Me.LandedGreen.ErrorImage = My.Resources.Resources.green_circle
        Me.LandedGreen.Image = My.Resources.Resources.green_circle
        Me.LandedGreen.InitialImage = My.Resources.Resources.green_circle
        Me.LandedGreen.Location = New System.Drawing.Point(0, 57)
        Me.LandedGreen.Name = "LandedGreen"
        Me.LandedGreen.Size = New System.Drawing.Size(20, 20)
        Me.LandedGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LandedGreen.TabIndex = 250
        Me.LandedGreen.TabStop = False
        Me.LandedGreen.Visible = False
        '
        'UnknownBlack
        '
        Me.UnknownBlack.ErrorImage = My.Resources.Resources.unchecked_circle
        Me.UnknownBlack.Image = My.Resources.Resources.unchecked_circle
        Me.UnknownBlack.InitialImage = My.Resources.Resources.unchecked_circle
        Me.UnknownBlack.Location = New System.Drawing.Point(0, 78)
        Me.UnknownBlack.Name = "UnknownBlack"
        Me.UnknownBlack.Size = New System.Drawing.Size(20, 20)
        Me.UnknownBlack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.UnknownBlack.TabIndex = 249
        Me.UnknownBlack.TabStop = False
        '
        'LatchedGreen
        '
        Me.LatchedGreen.ErrorImage = My.Resources.Resources.green_circle
        Me.LatchedGreen.Image = My.Resources.Resources.green_circle
        Me.LatchedGreen.InitialImage = My.Resources.Resources.green_circle
        Me.LatchedGreen.Location = New System.Drawing.Point(0, 35)
        Me.LatchedGreen.Name = "LatchedGreen"
        Me.LatchedGreen.Size = New System.Drawing.Size(20, 20)
        Me.LatchedGreen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LatchedGreen.TabIndex = 248
        Me.LatchedGreen.TabStop = False
        Me.LatchedGreen.Visible = False
        '
        'UnknownRed
        '
        Me.UnknownRed.ErrorImage = My.Resources.Resources.red_circle
        Me.UnknownRed.Image = My.Resources.Resources.red_circle
        Me.UnknownRed.InitialImage = My.Resources.Resources.red_circle
        Me.UnknownRed.Location = New System.Drawing.Point(0, 78)
        Me.UnknownRed.Name = "UnknownRed"
        Me.UnknownRed.Size = New System.Drawing.Size(20, 20)
        Me.UnknownRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.UnknownRed.TabIndex = 247
        Me.UnknownRed.TabStop = False
        Me.UnknownRed.Visible = False
        '
        'GroupBoxWireline
        '
        Me.GroupBoxWireline.Controls.Add(Me.BtnProcess)
        Me.GroupBoxWireline.Controls.Add(Me.BtnRetrieve)
        Me.GroupBoxWireline.Controls.Add(Me.BtnStopRecording)
        Me.GroupBoxWireline.Controls.Add(Me.BtnStartRecording)
        Me.GroupBoxWireline.Location = New System.Drawing.Point(820, 147)
        Me.GroupBoxWireline.Name = "GroupBoxWireline"
        Me.GroupBoxWireline.Size = New System.Drawing.Size(192, 206)
        Me.GroupBoxWireline.TabIndex = 252
        Me.GroupBoxWireline.TabStop = False
        Me.GroupBoxWireline.Text = "Wireline controls"
        '
        'BtnProcess
        '
        Me.BtnProcess.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnProcess.Location = New System.Drawing.Point(24, 154)
        Me.BtnProcess.Name = "BtnProcess"
        Me.BtnProcess.Size = New System.Drawing.Size(153, 39)
        Me.BtnProcess.TabIndex = 252
        Me.BtnProcess.Text = "Process Data"
        Me.BtnProcess.UseVisualStyleBackColor = True
        '
        'BtnRetrieve
        '
        Me.BtnRetrieve.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRetrieve.Location = New System.Drawing.Point(24, 109)
        Me.BtnRetrieve.Name = "BtnRetrieve"
        Me.BtnRetrieve.Size = New System.Drawing.Size(153, 39)
        Me.BtnRetrieve.TabIndex = 233
        Me.BtnRetrieve.Text = "Retrieve Data"
        Me.BtnRetrieve.UseVisualStyleBackColor = True
        '
        'BtnStopRecording
        '
        Me.BtnStopRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStopRecording.Location = New System.Drawing.Point(24, 64)
        Me.BtnStopRecording.Name = "BtnStopRecording"
        Me.BtnStopRecording.Size = New System.Drawing.Size(153, 39)
        Me.BtnStopRecording.TabIndex = 232
        Me.BtnStopRecording.Text = "Stop Recording"
        Me.BtnStopRecording.UseVisualStyleBackColor = True
        '
        'BtnStartRecording
        '
        Me.BtnStartRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnStartRecording.Location = New System.Drawing.Point(24, 19)
        Me.BtnStartRecording.Name = "BtnStartRecording"
        Me.BtnStartRecording.Size = New System.Drawing.Size(153, 39)
        Me.BtnStartRecording.TabIndex = 231
        Me.BtnStartRecording.Text = "Start Recording"
        Me.BtnStartRecording.UseVisualStyleBackColor = True
        '
        'TxtBoxStatusLog
        '
        Me.TxtBoxStatusLog.Location = New System.Drawing.Point(574, 404)
        Me.TxtBoxStatusLog.Name = "TxtBoxStatusLog"
        Me.TxtBoxStatusLog.Size = New System.Drawing.Size(422, 132)
        Me.TxtBoxStatusLog.TabIndex = 253
        Me.TxtBoxStatusLog.Text = ""
        '
        'Disp_Orca_Speed
        '
        Me.Disp_Orca_Speed.A_UpdateNow = False
        Me.Disp_Orca_Speed.AlarmActive = False
        Me.Disp_Orca_Speed.AlarmDisabled = False
        Me.Disp_Orca_Speed.AlarmHigh = False
        Me.Disp_Orca_Speed.AlarmValue = 0R
        Me.Disp_Orca_Speed.AllowAlarmDisable = False
        Me.Disp_Orca_Speed.AutoScale = False
        Me.Disp_Orca_Speed.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Orca_Speed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Orca_Speed.CurrentValue = 0R
        Me.Disp_Orca_Speed.DisplayName = "Speed"
        Me.Disp_Orca_Speed.Location = New System.Drawing.Point(436, 403)
        Me.Disp_Orca_Speed.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Orca_Speed.MaxValue = CType(5, Short)
        Me.Disp_Orca_Speed.MaxValueAlarm = CType(5, Short)
        Me.Disp_Orca_Speed.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Speed.MinValue = CType(-5, Short)
        Me.Disp_Orca_Speed.MinValueAlarm = CType(0, Short)
        Me.Disp_Orca_Speed.Name = "Disp_Orca_Speed"
        Me.Disp_Orca_Speed.NoAlarmCheck = True
        Me.Disp_Orca_Speed.NonLiniar = False
        Me.Disp_Orca_Speed.NrDecimals = 1
        Me.Disp_Orca_Speed.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Speed.TabIndex = 245
        Me.Disp_Orca_Speed.Unit = "m/s"
        Me.Disp_Orca_Speed.UseAlarmRange = False
        Me.Disp_Orca_Speed.Z_UpdateNow = True
        '
        'Disp_PP_Packer
        '
        Me.Disp_PP_Packer.A_UpdateNow = False
        Me.Disp_PP_Packer.AlarmActive = False
        Me.Disp_PP_Packer.AlarmDisabled = False
        Me.Disp_PP_Packer.AlarmHigh = True
        Me.Disp_PP_Packer.AlarmValue = 90R
        Me.Disp_PP_Packer.AllowAlarmDisable = True
        Me.Disp_PP_Packer.AutoScale = False
        Me.Disp_PP_Packer.BackColor = System.Drawing.Color.Transparent
        Me.Disp_PP_Packer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_PP_Packer.CurrentValue = 0R
        Me.Disp_PP_Packer.DisplayName = "Packer"
        Me.Disp_PP_Packer.Location = New System.Drawing.Point(224, 45)
        Me.Disp_PP_Packer.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_PP_Packer.MaxValue = CType(300, Short)
        Me.Disp_PP_Packer.MaxValueAlarm = CType(300, Short)
        Me.Disp_PP_Packer.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_PP_Packer.MinValue = CType(0, Short)
        Me.Disp_PP_Packer.MinValueAlarm = CType(0, Short)
        Me.Disp_PP_Packer.Name = "Disp_PP_Packer"
        Me.Disp_PP_Packer.NoAlarmCheck = False
        Me.Disp_PP_Packer.NonLiniar = False
        Me.Disp_PP_Packer.NrDecimals = 0
        Me.Disp_PP_Packer.Size = New System.Drawing.Size(100, 312)
        Me.Disp_PP_Packer.TabIndex = 244
        Me.Disp_PP_Packer.Unit = "bar"
        Me.Disp_PP_Packer.UseAlarmRange = True
        Me.Disp_PP_Packer.Visible = False
        Me.Disp_PP_Packer.Z_UpdateNow = True
        '
        'Disp_Orca_Distance
        '
        Me.Disp_Orca_Distance.A_UpdateNow = False
        Me.Disp_Orca_Distance.AlarmActive = False
        Me.Disp_Orca_Distance.AlarmDisabled = False
        Me.Disp_Orca_Distance.AlarmHigh = True
        Me.Disp_Orca_Distance.AlarmValue = 0R
        Me.Disp_Orca_Distance.AllowAlarmDisable = True
        Me.Disp_Orca_Distance.AutoScale = False
        Me.Disp_Orca_Distance.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Orca_Distance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Orca_Distance.CurrentValue = 0R
        Me.Disp_Orca_Distance.DisplayName = "Stroke"
        Me.Disp_Orca_Distance.Location = New System.Drawing.Point(330, 403)
        Me.Disp_Orca_Distance.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Orca_Distance.MaxValue = CType(350, Short)
        Me.Disp_Orca_Distance.MaxValueAlarm = CType(301, Short)
        Me.Disp_Orca_Distance.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Distance.MinValue = CType(-350, Short)
        Me.Disp_Orca_Distance.MinValueAlarm = CType(-301, Short)
        Me.Disp_Orca_Distance.Name = "Disp_Orca_Distance"
        Me.Disp_Orca_Distance.NoAlarmCheck = True
        Me.Disp_Orca_Distance.NonLiniar = False
        Me.Disp_Orca_Distance.NrDecimals = 1
        Me.Disp_Orca_Distance.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Distance.TabIndex = 242
        Me.Disp_Orca_Distance.Unit = "cm"
        Me.Disp_Orca_Distance.UseAlarmRange = False
        Me.Disp_Orca_Distance.Z_UpdateNow = True
        '
        'Disp_Sheave_LinePull
        '
        Me.Disp_Sheave_LinePull.A_UpdateNow = False
        Me.Disp_Sheave_LinePull.AlarmActive = False
        Me.Disp_Sheave_LinePull.AlarmDisabled = False
        Me.Disp_Sheave_LinePull.AlarmHigh = True
        Me.Disp_Sheave_LinePull.AlarmValue = 40R
        Me.Disp_Sheave_LinePull.AllowAlarmDisable = True
        Me.Disp_Sheave_LinePull.AutoScale = False
        Me.Disp_Sheave_LinePull.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Sheave_LinePull.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Sheave_LinePull.CurrentValue = 0R
        Me.Disp_Sheave_LinePull.DisplayName = "Line Pull"
        Me.Disp_Sheave_LinePull.Location = New System.Drawing.Point(436, 45)
        Me.Disp_Sheave_LinePull.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Sheave_LinePull.MaxValue = CType(50, Short)
        Me.Disp_Sheave_LinePull.MaxValueAlarm = CType(50, Short)
        Me.Disp_Sheave_LinePull.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_LinePull.MinValue = CType(0, Short)
        Me.Disp_Sheave_LinePull.MinValueAlarm = CType(0, Short)
        Me.Disp_Sheave_LinePull.Name = "Disp_Sheave_LinePull"
        Me.Disp_Sheave_LinePull.NoAlarmCheck = True
        Me.Disp_Sheave_LinePull.NonLiniar = False
        Me.Disp_Sheave_LinePull.NrDecimals = 1
        Me.Disp_Sheave_LinePull.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_LinePull.TabIndex = 240
        Me.Disp_Sheave_LinePull.Unit = "kN"
        Me.Disp_Sheave_LinePull.UseAlarmRange = True
        Me.Disp_Sheave_LinePull.Z_UpdateNow = True
        '
        'Disp_Sheave_Distance
        '
        Me.Disp_Sheave_Distance.A_UpdateNow = False
        Me.Disp_Sheave_Distance.AlarmActive = False
        Me.Disp_Sheave_Distance.AlarmDisabled = False
        Me.Disp_Sheave_Distance.AlarmHigh = True
        Me.Disp_Sheave_Distance.AlarmValue = 2000.0R
        Me.Disp_Sheave_Distance.AllowAlarmDisable = True
        Me.Disp_Sheave_Distance.AutoScale = False
        Me.Disp_Sheave_Distance.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Sheave_Distance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Sheave_Distance.CurrentValue = 0R
        Me.Disp_Sheave_Distance.DisplayName = "Distance"
        Me.Disp_Sheave_Distance.Location = New System.Drawing.Point(330, 45)
        Me.Disp_Sheave_Distance.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Sheave_Distance.MaxValue = CType(3500, Short)
        Me.Disp_Sheave_Distance.MaxValueAlarm = CType(3000, Short)
        Me.Disp_Sheave_Distance.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_Distance.MinValue = CType(0, Short)
        Me.Disp_Sheave_Distance.MinValueAlarm = CType(0, Short)
        Me.Disp_Sheave_Distance.Name = "Disp_Sheave_Distance"
        Me.Disp_Sheave_Distance.NoAlarmCheck = False
        Me.Disp_Sheave_Distance.NonLiniar = False
        Me.Disp_Sheave_Distance.NrDecimals = 0
        Me.Disp_Sheave_Distance.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_Distance.TabIndex = 239
        Me.Disp_Sheave_Distance.Unit = "m"
        Me.Disp_Sheave_Distance.UseAlarmRange = True
        Me.Disp_Sheave_Distance.Z_UpdateNow = True
        '
        'Disp_Orca_Pressure
        '
        Me.Disp_Orca_Pressure.A_UpdateNow = False
        Me.Disp_Orca_Pressure.AlarmActive = False
        Me.Disp_Orca_Pressure.AlarmDisabled = False
        Me.Disp_Orca_Pressure.AlarmHigh = True
        Me.Disp_Orca_Pressure.AlarmValue = 500R
        Me.Disp_Orca_Pressure.AllowAlarmDisable = True
        Me.Disp_Orca_Pressure.AutoScale = False
        Me.Disp_Orca_Pressure.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Orca_Pressure.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Orca_Pressure.CurrentValue = 0R
        Me.Disp_Orca_Pressure.DisplayName = "Pressure"
        Me.Disp_Orca_Pressure.Location = New System.Drawing.Point(224, 403)
        Me.Disp_Orca_Pressure.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Orca_Pressure.MaxValue = CType(600, Short)
        Me.Disp_Orca_Pressure.MaxValueAlarm = CType(600, Short)
        Me.Disp_Orca_Pressure.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Pressure.MinValue = CType(0, Short)
        Me.Disp_Orca_Pressure.MinValueAlarm = CType(0, Short)
        Me.Disp_Orca_Pressure.Name = "Disp_Orca_Pressure"
        Me.Disp_Orca_Pressure.NoAlarmCheck = False
        Me.Disp_Orca_Pressure.NonLiniar = False
        Me.Disp_Orca_Pressure.NrDecimals = 0
        Me.Disp_Orca_Pressure.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Pressure.TabIndex = 238
        Me.Disp_Orca_Pressure.Unit = "bar"
        Me.Disp_Orca_Pressure.UseAlarmRange = True
        Me.Disp_Orca_Pressure.Visible = False
        Me.Disp_Orca_Pressure.Z_UpdateNow = True
        '
        'Disp_Orca_Signal
        '
        Me.Disp_Orca_Signal.A_UpdateNow = False
        Me.Disp_Orca_Signal.AlarmActive = False
        Me.Disp_Orca_Signal.AlarmDisabled = False
        Me.Disp_Orca_Signal.AlarmHigh = False
        Me.Disp_Orca_Signal.AlarmValue = 20R
        Me.Disp_Orca_Signal.AllowAlarmDisable = True
        Me.Disp_Orca_Signal.AutoScale = False
        Me.Disp_Orca_Signal.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Orca_Signal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Orca_Signal.CurrentValue = 100R
        Me.Disp_Orca_Signal.DisplayName = "Signal"
        Me.Disp_Orca_Signal.Location = New System.Drawing.Point(118, 403)
        Me.Disp_Orca_Signal.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Orca_Signal.MaxValue = CType(100, Short)
        Me.Disp_Orca_Signal.MaxValueAlarm = CType(100, Short)
        Me.Disp_Orca_Signal.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Signal.MinValue = CType(0, Short)
        Me.Disp_Orca_Signal.MinValueAlarm = CType(0, Short)
        Me.Disp_Orca_Signal.Name = "Disp_Orca_Signal"
        Me.Disp_Orca_Signal.NoAlarmCheck = False
        Me.Disp_Orca_Signal.NonLiniar = False
        Me.Disp_Orca_Signal.NrDecimals = 0
        Me.Disp_Orca_Signal.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Signal.TabIndex = 237
        Me.Disp_Orca_Signal.Unit = "%"
        Me.Disp_Orca_Signal.UseAlarmRange = True
        Me.Disp_Orca_Signal.Z_UpdateNow = True
        '
        'Disp_Orca_Battery
        '
        Me.Disp_Orca_Battery.A_UpdateNow = False
        Me.Disp_Orca_Battery.AlarmActive = False
        Me.Disp_Orca_Battery.AlarmDisabled = False
        Me.Disp_Orca_Battery.AlarmHigh = False
        Me.Disp_Orca_Battery.AlarmValue = 20R
        Me.Disp_Orca_Battery.AllowAlarmDisable = True
        Me.Disp_Orca_Battery.AutoScale = False
        Me.Disp_Orca_Battery.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Orca_Battery.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Orca_Battery.CurrentValue = 100R
        Me.Disp_Orca_Battery.DisplayName = "Battery"
        Me.Disp_Orca_Battery.Location = New System.Drawing.Point(12, 403)
        Me.Disp_Orca_Battery.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Orca_Battery.MaxValue = CType(100, Short)
        Me.Disp_Orca_Battery.MaxValueAlarm = CType(100, Short)
        Me.Disp_Orca_Battery.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Battery.MinValue = CType(0, Short)
        Me.Disp_Orca_Battery.MinValueAlarm = CType(0, Short)
        Me.Disp_Orca_Battery.Name = "Disp_Orca_Battery"
        Me.Disp_Orca_Battery.NoAlarmCheck = False
        Me.Disp_Orca_Battery.NonLiniar = False
        Me.Disp_Orca_Battery.NrDecimals = 0
        Me.Disp_Orca_Battery.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Orca_Battery.TabIndex = 236
        Me.Disp_Orca_Battery.Unit = "%"
        Me.Disp_Orca_Battery.UseAlarmRange = True
        Me.Disp_Orca_Battery.Z_UpdateNow = True
        '
        'Disp_Sheave_Speed
        '
        Me.Disp_Sheave_Speed.A_UpdateNow = False
        Me.Disp_Sheave_Speed.AlarmActive = True
        Me.Disp_Sheave_Speed.AlarmDisabled = False
        Me.Disp_Sheave_Speed.AlarmHigh = False
        Me.Disp_Sheave_Speed.AlarmValue = 5.0R
        Me.Disp_Sheave_Speed.AllowAlarmDisable = False
        Me.Disp_Sheave_Speed.AutoScale = False
        Me.Disp_Sheave_Speed.BackColor = System.Drawing.Color.Transparent
        Me.Disp_Sheave_Speed.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_Sheave_Speed.CurrentValue = 0R
        Me.Disp_Sheave_Speed.DisplayName = "Speed"
        Me.Disp_Sheave_Speed.Location = New System.Drawing.Point(542, 45)
        Me.Disp_Sheave_Speed.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_Sheave_Speed.MaxValue = CType(5, Short)
        Me.Disp_Sheave_Speed.MaxValueAlarm = CType(5, Short)
        Me.Disp_Sheave_Speed.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_Speed.MinValue = CType(-5, Short)
        Me.Disp_Sheave_Speed.MinValueAlarm = CType(-5, Short)
        Me.Disp_Sheave_Speed.Name = "Disp_Sheave_Speed"
        Me.Disp_Sheave_Speed.NoAlarmCheck = True
        Me.Disp_Sheave_Speed.NonLiniar = False
        Me.Disp_Sheave_Speed.NrDecimals = 1
        Me.Disp_Sheave_Speed.Size = New System.Drawing.Size(100, 312)
        Me.Disp_Sheave_Speed.TabIndex = 235
        Me.Disp_Sheave_Speed.Unit = "m/s"
        Me.Disp_Sheave_Speed.UseAlarmRange = False
        Me.Disp_Sheave_Speed.Z_UpdateNow = True
        '
        'Disp_PP_Orca
        '
        Me.Disp_PP_Orca.A_UpdateNow = False
        Me.Disp_PP_Orca.AlarmActive = False
        Me.Disp_PP_Orca.AlarmDisabled = False
        Me.Disp_PP_Orca.AlarmHigh = True
        Me.Disp_PP_Orca.AlarmValue = 90R
        Me.Disp_PP_Orca.AllowAlarmDisable = True
        Me.Disp_PP_Orca.AutoScale = False
        Me.Disp_PP_Orca.BackColor = System.Drawing.Color.Transparent
        Me.Disp_PP_Orca.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_PP_Orca.CurrentValue = 0R
        Me.Disp_PP_Orca.DisplayName = "Orca"
        Me.Disp_PP_Orca.Location = New System.Drawing.Point(118, 45)
        Me.Disp_PP_Orca.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_PP_Orca.MaxValue = CType(300, Short)
        Me.Disp_PP_Orca.MaxValueAlarm = CType(300, Short)
        Me.Disp_PP_Orca.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_PP_Orca.MinValue = CType(0, Short)
        Me.Disp_PP_Orca.MinValueAlarm = CType(0, Short)
        Me.Disp_PP_Orca.Name = "Disp_PP_Orca"
        Me.Disp_PP_Orca.NoAlarmCheck = False
        Me.Disp_PP_Orca.NonLiniar = False
        Me.Disp_PP_Orca.NrDecimals = 0
        Me.Disp_PP_Orca.Size = New System.Drawing.Size(100, 312)
        Me.Disp_PP_Orca.TabIndex = 233
        Me.Disp_PP_Orca.Unit = "bar"
        Me.Disp_PP_Orca.UseAlarmRange = True
        Me.Disp_PP_Orca.Visible = False
        Me.Disp_PP_Orca.Z_UpdateNow = True
        '
        'Disp_PP_System
        '
        Me.Disp_PP_System.A_UpdateNow = False
        Me.Disp_PP_System.AlarmActive = False
        Me.Disp_PP_System.AlarmDisabled = False
        Me.Disp_PP_System.AlarmHigh = True
        Me.Disp_PP_System.AlarmValue = 90R
        Me.Disp_PP_System.AllowAlarmDisable = True
        Me.Disp_PP_System.AutoScale = False
        Me.Disp_PP_System.BackColor = System.Drawing.Color.Transparent
        Me.Disp_PP_System.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Disp_PP_System.CurrentValue = 0R
        Me.Disp_PP_System.DisplayName = "System"
        Me.Disp_PP_System.Location = New System.Drawing.Point(12, 45)
        Me.Disp_PP_System.Margin = New System.Windows.Forms.Padding(4)
        Me.Disp_PP_System.MaxValue = CType(300, Short)
        Me.Disp_PP_System.MaxValueAlarm = CType(300, Short)
        Me.Disp_PP_System.MinimumSize = New System.Drawing.Size(100, 312)
        Me.Disp_PP_System.MinValue = CType(0, Short)
        Me.Disp_PP_System.MinValueAlarm = CType(0, Short)
        Me.Disp_PP_System.Name = "Disp_PP_System"
        Me.Disp_PP_System.NoAlarmCheck = False
        Me.Disp_PP_System.NonLiniar = False
        Me.Disp_PP_System.NrDecimals = 0
        Me.Disp_PP_System.Size = New System.Drawing.Size(100, 312)
        Me.Disp_PP_System.TabIndex = 0
        Me.Disp_PP_System.Unit = "bar"
        Me.Disp_PP_System.UseAlarmRange = True
        Me.Disp_PP_System.Visible = False
        Me.Disp_PP_System.Z_UpdateNow = True
        '
        'OrcaControls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.TxtBoxStatusLog)
        Me.Controls.Add(Me.GroupBoxWireline)
        Me.Controls.Add(Me.Disp_Orca_Speed)
        Me.Controls.Add(Me.Disp_PP_Packer)
        Me.Controls.Add(Me.Disp_Orca_Distance)
        Me.Controls.Add(Me.Disp_Sheave_LinePull)
        Me.Controls.Add(Me.Disp_Sheave_Distance)
        Me.Controls.Add(Me.Disp_Orca_Pressure)
        Me.Controls.Add(Me.Disp_Orca_Signal)
        Me.Controls.Add(Me.Disp_Orca_Battery)
        Me.Controls.Add(Me.Disp_Sheave_Speed)
        Me.Controls.Add(Me.Disp_PP_Orca)
        Me.Controls.Add(Me.Disp_PP_System)
        Me.Controls.Add(Me.BtnStart)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnScan)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AlarmLabel)
        Me.Controls.Add(Me.BtnResetAlarms)
        Me.Controls.Add(Me.AlarmList)
        Me.Controls.Add(Me.GroupBox_Orca)
        Me.Controls.Add(Me.GroupBox_Powerpack)
        Me.Controls.Add(Me.GroupBox_Sheave)
        Me.Controls.Add(Me.GroupBox_Latch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "OrcaControls"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "OrcaControls"
        Me.GroupBox_Latch.ResumeLayout(False)
        CType(Me.LatchedBlack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LandedBlack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LandedGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnknownBlack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LatchedGreen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UnknownRed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxWireline.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnStop As Button
    Friend WithEvents BtnExit As Button
    Friend WithEvents BtnScan As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents AlarmLabel As Label
    Friend WithEvents BtnResetAlarms As Button
    Friend WithEvents AlarmList As ListView
    Friend WithEvents Active As ColumnHeader
    Friend WithEvents Time As ColumnHeader
    Friend WithEvents AlarmNr As ColumnHeader
    Friend WithEvents Message As ColumnHeader
    Friend WithEvents BtnStart As Button
    Friend WithEvents Disp_Sheave_LinePull As AnalogDisplay
    Friend WithEvents Disp_Sheave_Distance As AnalogDisplay
    Friend WithEvents Disp_Orca_Pressure As AnalogDisplay
    Friend WithEvents Disp_Orca_Signal As AnalogDisplay
    Friend WithEvents Disp_Orca_Battery As AnalogDisplay
    Friend WithEvents Disp_Sheave_Speed As AnalogDisplay
    Friend WithEvents Disp_PP_Orca As AnalogDisplay
    Friend WithEvents Disp_PP_System As AnalogDisplay
    Friend WithEvents Disp_Orca_Distance As AnalogDisplay
    Friend WithEvents Disp_PP_Packer As AnalogDisplay
    Friend WithEvents Disp_Orca_Speed As AnalogDisplay
    Friend WithEvents CheckedListBox_Latch As CheckedListBox
    Friend WithEvents GroupBox_Orca As GroupBox
    Friend WithEvents GroupBox_Powerpack As GroupBox
    Friend WithEvents GroupBox_Sheave As GroupBox
    Friend WithEvents GroupBox_Latch As GroupBox
    Friend WithEvents GroupBoxWireline As GroupBox
    Friend WithEvents BtnProcess As Button
    Friend WithEvents BtnRetrieve As Button
    Friend WithEvents BtnStopRecording As Button
    Friend WithEvents BtnStartRecording As Button
    Friend WithEvents TxtBoxStatusLog As RichTextBox
    Friend WithEvents UnknownRed As PictureBox
    Friend WithEvents LatchedGreen As PictureBox
    Friend WithEvents UnknownBlack As PictureBox
    Friend WithEvents LandedGreen As PictureBox
    Friend WithEvents LatchedBlack As PictureBox
    Friend WithEvents LandedBlack As PictureBox
End Class
