<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AnalogDisplay
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnalogDisplay))
        Me.Arrow = New System.Windows.Forms.PictureBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Alarm = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.GaugeWarning = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.GaugeAlarm = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Gauge = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.LblCurrentValue = New System.Windows.Forms.Label()
        Me.LblName = New System.Windows.Forms.Label()
        Me.LblMaxValue = New System.Windows.Forms.Label()
        Me.LblMinValue = New System.Windows.Forms.Label()
        Me.LblAlarmValue = New System.Windows.Forms.Label()
        Me.NoAlarmImage = New System.Windows.Forms.ImageList(Me.components)
        Me.NoAlarm = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.Arrow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Arrow
        '
        Me.Arrow.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Arrow.Image = CType(resources.GetObject("Arrow.Image"), System.Drawing.Image)
        Me.Arrow.Location = New System.Drawing.Point(3, 126)
        Me.Arrow.Name = "Arrow"
        Me.Arrow.Size = New System.Drawing.Size(32, 32)
        Me.Arrow.TabIndex = 2
        Me.Arrow.TabStop = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Alarm, Me.GaugeWarning, Me.GaugeAlarm, Me.Gauge})
        Me.ShapeContainer1.Size = New System.Drawing.Size(96, 246)
        Me.ShapeContainer1.TabIndex = 3
        Me.ShapeContainer1.TabStop = False
        '
        'Alarm
        '
        Me.Alarm.BorderColor = System.Drawing.Color.Red
        Me.Alarm.BorderWidth = 3
        Me.Alarm.Location = New System.Drawing.Point(1, 1)
        Me.Alarm.Name = "Alarm"
        Me.Alarm.Size = New System.Drawing.Size(11, 71)
        Me.Alarm.Visible = False
        '
        'GaugeWarning
        '
        Me.GaugeWarning.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GaugeWarning.BackColor = System.Drawing.SystemColors.Control
        Me.GaugeWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.GaugeWarning.Enabled = False
        Me.GaugeWarning.FillColor = System.Drawing.SystemColors.ControlDark
        Me.GaugeWarning.FillGradientColor = System.Drawing.SystemColors.ControlLight
        Me.GaugeWarning.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Horizontal
        Me.GaugeWarning.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.GaugeWarning.Location = New System.Drawing.Point(40, 103)
        Me.GaugeWarning.Name = "GaugeWarning"
        Me.GaugeWarning.Size = New System.Drawing.Size(19, 29)
        '
        'GaugeAlarm
        '
        Me.GaugeAlarm.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GaugeAlarm.CornerRadius = 4
        Me.GaugeAlarm.Enabled = False
        Me.GaugeAlarm.FillColor = System.Drawing.SystemColors.ControlDarkDark
        Me.GaugeAlarm.FillGradientColor = System.Drawing.SystemColors.ControlDark
        Me.GaugeAlarm.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Horizontal
        Me.GaugeAlarm.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.GaugeAlarm.Location = New System.Drawing.Point(40, 75)
        Me.GaugeAlarm.Name = "GaugeAlarm"
        Me.GaugeAlarm.Size = New System.Drawing.Size(19, 33)
        '
        'Gauge
        '
        Me.Gauge.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.Gauge.CornerRadius = 4
        Me.Gauge.Enabled = False
        Me.Gauge.FillColor = System.Drawing.SystemColors.ActiveCaption
        Me.Gauge.FillGradientColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Gauge.FillGradientStyle = Microsoft.VisualBasic.PowerPacks.FillGradientStyle.Horizontal
        Me.Gauge.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.Gauge.Location = New System.Drawing.Point(40, 75)
        Me.Gauge.Name = "Gauge"
        Me.Gauge.Size = New System.Drawing.Size(19, 141)
        '
        'LblCurrentValue
        '
        Me.LblCurrentValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblCurrentValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!)
        Me.LblCurrentValue.Location = New System.Drawing.Point(6, 10)
        Me.LblCurrentValue.Name = "LblCurrentValue"
        Me.LblCurrentValue.Size = New System.Drawing.Size(90, 25)
        Me.LblCurrentValue.TabIndex = 4
        Me.LblCurrentValue.Text = "0"
        Me.LblCurrentValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblName
        '
        Me.LblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.LblName.Location = New System.Drawing.Point(-3, 2)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(101, 23)
        Me.LblName.TabIndex = 5
        Me.LblName.Text = "Name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMaxValue
        '
        Me.LblMaxValue.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblMaxValue.AutoSize = True
        Me.LblMaxValue.BackColor = System.Drawing.Color.Transparent
        Me.LblMaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.LblMaxValue.Location = New System.Drawing.Point(60, 72)
        Me.LblMaxValue.Name = "LblMaxValue"
        Me.LblMaxValue.Size = New System.Drawing.Size(28, 15)
        Me.LblMaxValue.TabIndex = 6
        Me.LblMaxValue.Text = "400"
        Me.LblMaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblMinValue
        '
        Me.LblMinValue.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LblMinValue.AutoSize = True
        Me.LblMinValue.BackColor = System.Drawing.Color.Transparent
        Me.LblMinValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.LblMinValue.Location = New System.Drawing.Point(60, 213)
        Me.LblMinValue.Name = "LblMinValue"
        Me.LblMinValue.Size = New System.Drawing.Size(14, 15)
        Me.LblMinValue.TabIndex = 6
        Me.LblMinValue.Text = "0"
        Me.LblMinValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblAlarmValue
        '
        Me.LblAlarmValue.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblAlarmValue.AutoSize = True
        Me.LblAlarmValue.BackColor = System.Drawing.Color.Transparent
        Me.LblAlarmValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.LblAlarmValue.Location = New System.Drawing.Point(60, 105)
        Me.LblAlarmValue.Name = "LblAlarmValue"
        Me.LblAlarmValue.Size = New System.Drawing.Size(28, 15)
        Me.LblAlarmValue.TabIndex = 6
        Me.LblAlarmValue.Text = "300"
        Me.LblAlarmValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NoAlarmImage
        '
        Me.NoAlarmImage.ImageStream = CType(resources.GetObject("NoAlarmImage.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.NoAlarmImage.TransparentColor = System.Drawing.Color.White
        Me.NoAlarmImage.Images.SetKeyName(0, "NoAlarm.png")
        Me.NoAlarmImage.Images.SetKeyName(1, "NoAlarmRed.png")
        '
        'NoAlarm
        '
        Me.NoAlarm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoAlarm.FlatAppearance.BorderSize = 0
        Me.NoAlarm.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.NoAlarm.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.NoAlarm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NoAlarm.ImageIndex = 1
        Me.NoAlarm.ImageList = Me.NoAlarmImage
        Me.NoAlarm.Location = New System.Drawing.Point(54, 204)
        Me.NoAlarm.Name = "NoAlarm"
        Me.NoAlarm.Size = New System.Drawing.Size(40, 40)
        Me.NoAlarm.TabIndex = 7
        Me.NoAlarm.TabStop = False
        Me.NoAlarm.UseVisualStyleBackColor = True
        Me.NoAlarm.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.LblCurrentValue)
        Me.GroupBox1.Location = New System.Drawing.Point(-3, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(102, 38)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'AnalogDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.NoAlarm)
        Me.Controls.Add(Me.Arrow)
        Me.Controls.Add(Me.LblAlarmValue)
        Me.Controls.Add(Me.LblMinValue)
        Me.Controls.Add(Me.LblMaxValue)
        Me.MinimumSize = New System.Drawing.Size(100, 250)
        Me.Name = "AnalogDisplay"
        Me.Size = New System.Drawing.Size(96, 246)
        CType(Me.Arrow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
