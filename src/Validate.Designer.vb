<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Validate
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblCone = New System.Windows.Forms.Label()
        Me.LblLoadcell = New System.Windows.Forms.Label()
        Me.LblUnit = New System.Windows.Forms.Label()
        Me.LblValue = New System.Windows.Forms.Label()
        Me.LblLog = New System.Windows.Forms.Label()
        Me.BtnZero = New System.Windows.Forms.Button()
        Me.BtnProcess = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblCone
        '
        Me.LblCone.AutoSize = True
        Me.LblCone.Location = New System.Drawing.Point(30, 20)
        Me.LblCone.Name = "LblCone"
        '
        'LblLoadcell
        '
        Me.LblLoadcell.AutoSize = True
        Me.LblLoadcell.Location = New System.Drawing.Point(30, 45)
        Me.LblLoadcell.Name = "LblLoadcell"
        '
        'LblUnit
        '
        Me.LblUnit.AutoSize = True
        Me.LblUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUnit.Location = New System.Drawing.Point(30, 75)
        Me.LblUnit.Name = "LblUnit"
        '
        'LblValue
        '
        Me.LblValue.AutoSize = True
        Me.LblValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblValue.Location = New System.Drawing.Point(58, 105)
        Me.LblValue.Name = "LblValue"
        '
        'LblLog
        '
        Me.LblLog.AutoSize = True
        Me.LblLog.Location = New System.Drawing.Point(30, 160)
        Me.LblLog.Name = "LblLog"
        '
        'BtnZero
        '
        Me.BtnZero.Location = New System.Drawing.Point(30, 190)
        Me.BtnZero.Name = "BtnZero"
        Me.BtnZero.Size = New System.Drawing.Size(120, 30)
        Me.BtnZero.Text = "Zero"
        '
        'BtnProcess
        '
        Me.BtnProcess.Location = New System.Drawing.Point(170, 190)
        Me.BtnProcess.Name = "BtnProcess"
        Me.BtnProcess.Size = New System.Drawing.Size(120, 30)
        Me.BtnProcess.Text = "Process"
        '
        'Validate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 240)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LblCone, Me.LblLoadcell, Me.LblUnit, Me.LblValue, Me.LblLog, Me.BtnZero, Me.BtnProcess})
        Me.Name = "Validate"
        Me.Text = "Validate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblCone As Label
    Friend WithEvents LblLoadcell As Label
    Friend WithEvents LblUnit As Label
    Friend WithEvents LblValue As Label
    Friend WithEvents LblLog As Label
    Friend WithEvents BtnZero As Button
    Friend WithEvents BtnProcess As Button
End Class
