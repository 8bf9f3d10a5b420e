<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatteryPopUp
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BatteryPopUp))
        Me.LabelBatPercentage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LabelBatPercentage
        '
        Me.LabelBatPercentage.AutoSize = True
        Me.LabelBatPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 99.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelBatPercentage.Location = New System.Drawing.Point(-9, 9)
        Me.LabelBatPercentage.Name = "LabelBatPercentage"
        Me.LabelBatPercentage.Size = New System.Drawing.Size(445, 152)
        Me.LabelBatPercentage.TabIndex = 1
        Me.LabelBatPercentage.Text = "100 %"
        '
        'BatteryPopUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(421, 162)
        Me.ControlBox = False
        Me.Controls.Add(Me.LabelBatPercentage)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatteryPopUp"
        Me.Text = "Parrot battery State"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
