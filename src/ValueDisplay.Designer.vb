<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValueDisplay
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.LblValue = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Selection = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.LblName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblValue
        '
        Me.LblValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.LblValue.Location = New System.Drawing.Point(0, 0)
        Me.LblValue.Name = "LblValue"
        Me.LblValue.Size = New System.Drawing.Size(141, 100)
        Me.LblValue.TabIndex = 5
        Me.LblValue.Text = "0"
        Me.LblValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Selection})
        Me.ShapeContainer1.Size = New System.Drawing.Size(141, 100)
        Me.ShapeContainer1.TabIndex = 3
        Me.ShapeContainer1.TabStop = False
        '
        'Selection
        '
        Me.Selection.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.Selection.BorderWidth = 3
        Me.Selection.Location = New System.Drawing.Point(1, 1)
        Me.Selection.Name = "Selection"
        Me.Selection.Size = New System.Drawing.Size(30, 11)
        Me.Selection.Visible = False
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Location = New System.Drawing.Point(99, 1)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(39, 13)
        Me.LblName.TabIndex = 6
        Me.LblName.Text = "Label1"
        Me.LblName.Visible = False
        '
        'ValueDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Controls.Add(Me.LblValue)
        Me.Name = "ValueDisplay"
        Me.Size = New System.Drawing.Size(141, 100)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents LblValue As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents Selection As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents LblName As System.Windows.Forms.Label

End Class
