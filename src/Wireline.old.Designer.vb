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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wireline))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnStopWirelineRecording = New System.Windows.Forms.Button()
        Me.BtnStartWirelineRecording = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BtnSendWirelineDataToCPTest = New System.Windows.Forms.Button()
        Me.BtnProcessWirelineData = New System.Windows.Forms.Button()
        Me.BtnDownloadRecordedData = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnStopFromWireline = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BtnStopFromWireline)
        Me.Panel1.Controls.Add(Me.BtnStopWirelineRecording)
        Me.Panel1.Controls.Add(Me.BtnStartWirelineRecording)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(13, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(165, 143)
        Me.Panel1.TabIndex = 0
        '
        'BtnStopWirelineRecording
        '
        Me.BtnStopWirelineRecording.AutoSize = True
        Me.BtnStopWirelineRecording.Location = New System.Drawing.Point(7, 71)
        Me.BtnStopWirelineRecording.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnStopWirelineRecording.Name = "BtnStopWirelineRecording"
        Me.BtnStopWirelineRecording.Size = New System.Drawing.Size(150, 28)
        Me.BtnStopWirelineRecording.TabIndex = 56
        Me.BtnStopWirelineRecording.Text = "Stop wireline mode"
        Me.BtnStopWirelineRecording.UseVisualStyleBackColor = True
        '
        'BtnStartWirelineRecording
        '
        Me.BtnStartWirelineRecording.AutoSize = True
        Me.BtnStartWirelineRecording.Location = New System.Drawing.Point(7, 35)
        Me.BtnStartWirelineRecording.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnStartWirelineRecording.Name = "BtnStartWirelineRecording"
        Me.BtnStartWirelineRecording.Size = New System.Drawing.Size(150, 28)
        Me.BtnStartWirelineRecording.TabIndex = 55
        Me.BtnStartWirelineRecording.Text = "Start wireline mode"
        Me.BtnStartWirelineRecording.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data recording"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BtnSendWirelineDataToCPTest)
        Me.Panel2.Controls.Add(Me.BtnProcessWirelineData)
        Me.Panel2.Controls.Add(Me.BtnDownloadRecordedData)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Location = New System.Drawing.Point(175, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(285, 143)
        Me.Panel2.TabIndex = 1
        '
        'BtnSendWirelineDataToCPTest
        '
        Me.BtnSendWirelineDataToCPTest.AutoSize = True
        Me.BtnSendWirelineDataToCPTest.Location = New System.Drawing.Point(7, 108)
        Me.BtnSendWirelineDataToCPTest.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnSendWirelineDataToCPTest.Name = "BtnSendWirelineDataToCPTest"
        Me.BtnSendWirelineDataToCPTest.Size = New System.Drawing.Size(265, 28)
        Me.BtnSendWirelineDataToCPTest.TabIndex = 59
        Me.BtnSendWirelineDataToCPTest.Text = "Send data to CPTest"
        Me.BtnSendWirelineDataToCPTest.UseVisualStyleBackColor = True
        '
        'BtnProcessWirelineData
        '
        Me.BtnProcessWirelineData.AutoSize = True
        Me.BtnProcessWirelineData.Location = New System.Drawing.Point(7, 72)
        Me.BtnProcessWirelineData.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnProcessWirelineData.Name = "BtnProcessWirelineData"
        Me.BtnProcessWirelineData.Size = New System.Drawing.Size(265, 28)
        Me.BtnProcessWirelineData.TabIndex = 58
        Me.BtnProcessWirelineData.Text = "Process data without CPTest"
        Me.BtnProcessWirelineData.UseVisualStyleBackColor = True
        '
        'BtnDownloadRecordedData
        '
        Me.BtnDownloadRecordedData.AutoSize = True
        Me.BtnDownloadRecordedData.Location = New System.Drawing.Point(7, 36)
        Me.BtnDownloadRecordedData.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnDownloadRecordedData.Name = "BtnDownloadRecordedData"
        Me.BtnDownloadRecordedData.Size = New System.Drawing.Size(265, 28)
        Me.BtnDownloadRecordedData.TabIndex = 57
        Me.BtnDownloadRecordedData.Text = "Download recorded data from orcatool"
        Me.BtnDownloadRecordedData.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(206, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Recorded data processing"
        '
        'BtnStopFromWireline
        '
        Me.BtnStopFromWireline.AutoSize = True
        Me.BtnStopFromWireline.Location = New System.Drawing.Point(7, 107)
        Me.BtnStopFromWireline.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnStopFromWireline.Name = "BtnStopFromWireline"
        Me.BtnStopFromWireline.Size = New System.Drawing.Size(150, 28)
        Me.BtnStopFromWireline.TabIndex = 57
        Me.BtnStopFromWireline.Text = "Stop communication"
        Me.BtnStopFromWireline.UseVisualStyleBackColor = True
        '
        'Wireline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 168)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Wireline"
        Me.Text = "Wireline"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
