<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WirelinePreTestInfoForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WirelinePreTestInfoForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtBxVesselName = New System.Windows.Forms.TextBox()
        Me.TxtBxProjectID = New System.Windows.Forms.TextBox()
        Me.TxtBxCPTStatyDepth = New System.Windows.Forms.TextBox()
        Me.TxtBxOperator = New System.Windows.Forms.TextBox()
        Me.TxtBxBoreHoleNumber = New System.Windows.Forms.TextBox()
        Me.TxtBxRemark = New System.Windows.Forms.TextBox()
        Me.TxtBxBoreHoleSequenceNumber = New System.Windows.Forms.TextBox()
        Me.BtnStartWirelineRecording = New System.Windows.Forms.Button()
        Me.TxtBxLocation = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label1.Location = New System.Drawing.Point(12, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 16)
        Me.Label1.TabIndex = 99
        Me.Label1.Text = "Project ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label2.Location = New System.Drawing.Point(12, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 16)
        Me.Label2.TabIndex = 99
        Me.Label2.Text = "Vessel name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label3.Location = New System.Drawing.Point(12, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 16)
        Me.Label3.TabIndex = 99
        Me.Label3.Text = "Operator"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label4.Location = New System.Drawing.Point(12, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 16)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "Test depth [m]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label5.Location = New System.Drawing.Point(12, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 16)
        Me.Label5.TabIndex = 99
        Me.Label5.Text = "Bore hole ID"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label6.Location = New System.Drawing.Point(12, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(146, 16)
        Me.Label6.TabIndex = 99
        Me.Label6.Text = "Test sequence number"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label7.Location = New System.Drawing.Point(12, 188)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 99
        Me.Label7.Text = "Remark"
        '
        'TxtBxVesselName
        '
        Me.TxtBxVesselName.Location = New System.Drawing.Point(170, 10)
        Me.TxtBxVesselName.Name = "TxtBxVesselName"
        Me.TxtBxVesselName.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxVesselName.TabIndex = 4
        '
        'TxtBxProjectID
        '
        Me.TxtBxProjectID.Location = New System.Drawing.Point(170, 35)
        Me.TxtBxProjectID.Name = "TxtBxProjectID"
        Me.TxtBxProjectID.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxProjectID.TabIndex = 5
        '
        'TxtBxCPTStatyDepth
        '
        Me.TxtBxCPTStatyDepth.Location = New System.Drawing.Point(170, 164)
        Me.TxtBxCPTStatyDepth.Name = "TxtBxCPTStatyDepth"
        Me.TxtBxCPTStatyDepth.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxCPTStatyDepth.TabIndex = 2
        '
        'TxtBxOperator
        '
        Me.TxtBxOperator.Location = New System.Drawing.Point(170, 60)
        Me.TxtBxOperator.Name = "TxtBxOperator"
        Me.TxtBxOperator.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxOperator.TabIndex = 6
        '
        'TxtBxBoreHoleNumber
        '
        Me.TxtBxBoreHoleNumber.Location = New System.Drawing.Point(170, 112)
        Me.TxtBxBoreHoleNumber.Name = "TxtBxBoreHoleNumber"
        Me.TxtBxBoreHoleNumber.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxBoreHoleNumber.TabIndex = 8
        '
        'TxtBxRemark
        '
        Me.TxtBxRemark.Location = New System.Drawing.Point(170, 187)
        Me.TxtBxRemark.Multiline = True
        Me.TxtBxRemark.Name = "TxtBxRemark"
        Me.TxtBxRemark.Size = New System.Drawing.Size(448, 181)
        Me.TxtBxRemark.TabIndex = 3
        '
        'TxtBxBoreHoleSequenceNumber
        '
        Me.TxtBxBoreHoleSequenceNumber.Location = New System.Drawing.Point(170, 138)
        Me.TxtBxBoreHoleSequenceNumber.Name = "TxtBxBoreHoleSequenceNumber"
        Me.TxtBxBoreHoleSequenceNumber.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxBoreHoleSequenceNumber.TabIndex = 1
        '
        'BtnStartWirelineRecording
        '
        Me.BtnStartWirelineRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.BtnStartWirelineRecording.Location = New System.Drawing.Point(446, 374)
        Me.BtnStartWirelineRecording.Name = "BtnStartWirelineRecording"
        Me.BtnStartWirelineRecording.Size = New System.Drawing.Size(171, 30)
        Me.BtnStartWirelineRecording.TabIndex = 100
        Me.BtnStartWirelineRecording.Text = "Start wireline mode"
        Me.BtnStartWirelineRecording.UseVisualStyleBackColor = True
        '
        'TxtBxLocation
        '
        Me.TxtBxLocation.Location = New System.Drawing.Point(170, 86)
        Me.TxtBxLocation.Name = "TxtBxLocation"
        Me.TxtBxLocation.Size = New System.Drawing.Size(448, 20)
        Me.TxtBxLocation.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.Label8.Location = New System.Drawing.Point(12, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 16)
        Me.Label8.TabIndex = 102
        Me.Label8.Text = "Location"
        '
        'WirelinePreTestInfoForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(626, 419)
        Me.Controls.Add(Me.TxtBxLocation)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.BtnStartWirelineRecording)
        Me.Controls.Add(Me.TxtBxBoreHoleSequenceNumber)
        Me.Controls.Add(Me.TxtBxRemark)
        Me.Controls.Add(Me.TxtBxBoreHoleNumber)
        Me.Controls.Add(Me.TxtBxOperator)
        Me.Controls.Add(Me.TxtBxCPTStatyDepth)
        Me.Controls.Add(Me.TxtBxProjectID)
        Me.Controls.Add(Me.TxtBxVesselName)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WirelinePreTestInfoForm"
        Me.Text = "Wireline test information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TxtBxVesselName As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxProjectID As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxCPTStatyDepth As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxOperator As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxBoreHoleNumber As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxRemark As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxBoreHoleSequenceNumber As System.Windows.Forms.TextBox
    Friend WithEvents BtnStartWirelineRecording As System.Windows.Forms.Button
    Friend WithEvents TxtBxLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
