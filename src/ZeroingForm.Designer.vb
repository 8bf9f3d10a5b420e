<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZeroingForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZeroingForm))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrgrssBrZeroing = New System.Windows.Forms.ProgressBar()
        Me.BckgrndWrkrUpdateProgress = New System.ComponentModel.BackgroundWorker()
        Me.BtnStartZero = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(60, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(283, 25)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Make sure cone is unloaded"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(106, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 33)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Zero cone"
        '
        'PrgrssBrZeroing
        '
        Me.PrgrssBrZeroing.Location = New System.Drawing.Point(12, 85)
        Me.PrgrssBrZeroing.Name = "PrgrssBrZeroing"
        Me.PrgrssBrZeroing.Size = New System.Drawing.Size(416, 33)
        Me.PrgrssBrZeroing.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.PrgrssBrZeroing.TabIndex = 3
        '
        'BckgrndWrkrUpdateProgress
        '
        Me.BckgrndWrkrUpdateProgress.WorkerReportsProgress = True
        Me.BckgrndWrkrUpdateProgress.WorkerSupportsCancellation = True
        '
        'BtnStartZero
        '
        Me.BtnStartZero.AutoSize = True
        Me.BtnStartZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnStartZero.Location = New System.Drawing.Point(98, 127)
        Me.BtnStartZero.Name = "BtnStartZero"
        Me.BtnStartZero.Size = New System.Drawing.Size(233, 26)
        Me.BtnStartZero.TabIndex = 6
        Me.BtnStartZero.Text = "Start zeroing of cone"
        Me.BtnStartZero.UseVisualStyleBackColor = True
        '
        'ZeroingForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 158)
        Me.Controls.Add(Me.BtnStartZero)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PrgrssBrZeroing)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ZeroingForm"
        Me.Text = "Zero in wireline mode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents PrgrssBrZeroing As ProgressBar
    Friend WithEvents BckgrndWrkrUpdateProgress As System.ComponentModel.BackgroundWorker
    Friend WithEvents BtnStartZero As Button
End Class
