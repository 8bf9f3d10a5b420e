<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wireline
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wireline))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnStopFromWireline = New System.Windows.Forms.Button()
        Me.BtnStopWirelineRecording = New System.Windows.Forms.Button()
        Me.BtnStartWirelineRecording = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSendWirelineDataToCPTest = New System.Windows.Forms.Button()
        Me.BtnProcessWirelineData = New System.Windows.Forms.Button()
        Me.BtnDownloadRecordedData = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.BtnStopFromWireline)
        Me.Panel1.Controls.Add(Me.BtnStopWirelineRecording)
        Me.Panel1.Controls.Add(Me.BtnStartWirelineRecording)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(180, 141)
        Me.Panel1.TabIndex = 0
        '
        'BtnStopFromWireline
        '
        Me.BtnStopFromWireline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnStopFromWireline.Location = New System.Drawing.Point(6, 102)
        Me.BtnStopFromWireline.Name = "BtnStopFromWireline"
        Me.BtnStopFromWireline.Size = New System.Drawing.Size(171, 30)
        Me.BtnStopFromWireline.TabIndex = 57
        Me.BtnStopFromWireline.Text = "Stop communication"
        Me.BtnStopFromWireline.UseVisualStyleBackColor = True
        '
        'BtnStopWirelineRecording
        '
        Me.BtnStopWirelineRecording.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnStopWirelineRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnStopWirelineRecording.Location = New System.Drawing.Point(6, 66)
        Me.BtnStopWirelineRecording.Name = "BtnStopWirelineRecording"
        Me.BtnStopWirelineRecording.Size = New System.Drawing.Size(171, 30)
        Me.BtnStopWirelineRecording.TabIndex = 56
        Me.BtnStopWirelineRecording.Text = "Stop wireline mode"
        Me.BtnStopWirelineRecording.UseVisualStyleBackColor = True
        '
        'BtnStartWirelineRecording
        '
        Me.BtnStartWirelineRecording.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnStartWirelineRecording.Location = New System.Drawing.Point(6, 29)
        Me.BtnStartWirelineRecording.Name = "BtnStartWirelineRecording"
        Me.BtnStartWirelineRecording.Size = New System.Drawing.Size(171, 30)
        Me.BtnStartWirelineRecording.TabIndex = 55
        Me.BtnStartWirelineRecording.Text = "Initialize wireline mode"
        Me.BtnStartWirelineRecording.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data recording"
        '
        'Panel2
        '
        Me.Panel2.AutoSize = True
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.Controls.Add(Me.BtnSendWirelineDataToCPTest)
        Me.Panel2.Controls.Add(Me.BtnProcessWirelineData)
        Me.Panel2.Controls.Add(Me.BtnDownloadRecordedData)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(180, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(261, 141)
        Me.Panel2.TabIndex = 1
        '
        'BtnSendWirelineDataToCPTest
        '
        Me.BtnSendWirelineDataToCPTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnSendWirelineDataToCPTest.Location = New System.Drawing.Point(3, 102)
        Me.BtnSendWirelineDataToCPTest.Name = "BtnSendWirelineDataToCPTest"
        Me.BtnSendWirelineDataToCPTest.Size = New System.Drawing.Size(255, 30)
        Me.BtnSendWirelineDataToCPTest.TabIndex = 59
        Me.BtnSendWirelineDataToCPTest.Text = "Send data to CPTest"
        Me.BtnSendWirelineDataToCPTest.UseVisualStyleBackColor = True
        '
        'BtnProcessWirelineData
        '
        Me.BtnProcessWirelineData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnProcessWirelineData.Location = New System.Drawing.Point(3, 66)
        Me.BtnProcessWirelineData.Name = "BtnProcessWirelineData"
        Me.BtnProcessWirelineData.Size = New System.Drawing.Size(255, 30)
        Me.BtnProcessWirelineData.TabIndex = 58
        Me.BtnProcessWirelineData.Text = "Process data without CPTest"
        Me.BtnProcessWirelineData.UseVisualStyleBackColor = True
        '
        'BtnDownloadRecordedData
        '
        Me.BtnDownloadRecordedData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Italic)
        Me.BtnDownloadRecordedData.Location = New System.Drawing.Point(3, 29)
        Me.BtnDownloadRecordedData.Name = "BtnDownloadRecordedData"
        Me.BtnDownloadRecordedData.Size = New System.Drawing.Size(255, 30)
        Me.BtnDownloadRecordedData.TabIndex = 57
        Me.BtnDownloadRecordedData.Text = "Download recorded data from orcatool"
        Me.BtnDownloadRecordedData.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(193, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Recorded data processing"
        '
        'Wireline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(441, 141)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(417, 157)
        Me.Name = "Wireline"
        Me.Text = "Wireline"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents BtnStopWirelineRecording As Button
    Friend WithEvents BtnStartWirelineRecording As Button
    Friend WithEvents BtnSendWirelineDataToCPTest As Button
    Friend WithEvents BtnProcessWirelineData As Button
    Friend WithEvents BtnDownloadRecordedData As Button
    Friend WithEvents BtnStopFromWireline As Button
End Class
