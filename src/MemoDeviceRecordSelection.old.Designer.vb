<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemoDeviceRecordSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemoDeviceRecordSelection))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtBxLowerAddress = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtBxUpperAddress = New System.Windows.Forms.TextBox()
        Me.BtnDownload = New System.Windows.Forms.Button()
        Me.BtnExit = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(153, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Download memo records from: "
        '
        'TxtBxLowerAddress
        '
        Me.TxtBxLowerAddress.Location = New System.Drawing.Point(160, 28)
        Me.TxtBxLowerAddress.MaxLength = 8
        Me.TxtBxLowerAddress.Name = "TxtBxLowerAddress"
        Me.TxtBxLowerAddress.Size = New System.Drawing.Size(100, 20)
        Me.TxtBxLowerAddress.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(266, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Upto:"
        '
        'TxtBxUpperAddress
        '
        Me.TxtBxUpperAddress.Location = New System.Drawing.Point(297, 28)
        Me.TxtBxUpperAddress.MaxLength = 8
        Me.TxtBxUpperAddress.Name = "TxtBxUpperAddress"
        Me.TxtBxUpperAddress.Size = New System.Drawing.Size(100, 20)
        Me.TxtBxUpperAddress.TabIndex = 3
        '
        'BtnDownload
        '
        Me.BtnDownload.Location = New System.Drawing.Point(238, 66)
        Me.BtnDownload.Name = "BtnDownload"
        Me.BtnDownload.Size = New System.Drawing.Size(75, 23)
        Me.BtnDownload.TabIndex = 4
        Me.BtnDownload.Text = "Download"
        Me.BtnDownload.UseVisualStyleBackColor = True
        '
        'BtnExit
        '
        Me.BtnExit.Location = New System.Drawing.Point(322, 66)
        Me.BtnExit.Name = "BtnExit"
        Me.BtnExit.Size = New System.Drawing.Size(75, 23)
        Me.BtnExit.TabIndex = 5
        Me.BtnExit.Text = "Exit"
        Me.BtnExit.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "(1 record is 2 seconds of data)"
        '
        'MemoDeviceRecordSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 103)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnExit)
        Me.Controls.Add(Me.BtnDownload)
        Me.Controls.Add(Me.TxtBxUpperAddress)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtBxLowerAddress)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MemoDeviceRecordSelection"
        Me.Text = "Memo download"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
