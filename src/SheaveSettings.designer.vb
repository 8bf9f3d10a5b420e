<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SheaveSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SheaveSettings))
        Me.Label33 = New System.Windows.Forms.Label()
        Me.MainDockSheave = New System.Windows.Forms.TableLayoutPanel()
        Me.CableWidthTxtBx = New System.Windows.Forms.TextBox()
        Me.SheavePPRTxtBx = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SheaveWidthTxtBx = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SaveBtn = New System.Windows.Forms.Button()
        Me.SheaveDirectionChckBx = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SheaveFormulaTxtBx = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainDockSheave.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label33.Location = New System.Drawing.Point(110, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(101, 40)
        Me.Label33.TabIndex = 44
        Me.Label33.Text = "Sheave diameter [mm]"
        Me.ToolTip1.SetToolTip(Me.Label33, "Sheave diameter [mm]")
        '
        'MainDockSheave
        '
        Me.MainDockSheave.AutoSize = True
        Me.MainDockSheave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MainDockSheave.ColumnCount = 6
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.MainDockSheave.Controls.Add(Me.CableWidthTxtBx, 0, 1)
        Me.MainDockSheave.Controls.Add(Me.SheavePPRTxtBx, 2, 1)
        Me.MainDockSheave.Controls.Add(Me.Label1, 2, 0)
        Me.MainDockSheave.Controls.Add(Me.SheaveWidthTxtBx, 1, 1)
        Me.MainDockSheave.Controls.Add(Me.Label33, 1, 0)
        Me.MainDockSheave.Controls.Add(Me.Label3, 0, 0)
        Me.MainDockSheave.Controls.Add(Me.SaveBtn, 5, 1)
        Me.MainDockSheave.Controls.Add(Me.SheaveDirectionChckBx, 4, 1)
        Me.MainDockSheave.Controls.Add(Me.Label2, 4, 0)
        Me.MainDockSheave.Controls.Add(Me.Label4, 3, 0)
        Me.MainDockSheave.Controls.Add(Me.SheaveFormulaTxtBx, 3, 1)
        Me.MainDockSheave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainDockSheave.Location = New System.Drawing.Point(0, 0)
        Me.MainDockSheave.Name = "MainDockSheave"
        Me.MainDockSheave.RowCount = 2
        Me.MainDockSheave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainDockSheave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.MainDockSheave.Size = New System.Drawing.Size(643, 81)
        Me.MainDockSheave.TabIndex = 45
        '
        'CableWidthTxtBx
        '
        Me.CableWidthTxtBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CableWidthTxtBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.CableWidthTxtBx.Location = New System.Drawing.Point(3, 43)
        Me.CableWidthTxtBx.Name = "CableWidthTxtBx"
        Me.CableWidthTxtBx.Size = New System.Drawing.Size(101, 21)
        Me.CableWidthTxtBx.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.CableWidthTxtBx, "Cable diameter [mm]")
        '
        'SheavePPRTxtBx
        '
        Me.SheavePPRTxtBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SheavePPRTxtBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.SheavePPRTxtBx.Location = New System.Drawing.Point(217, 43)
        Me.SheavePPRTxtBx.Name = "SheavePPRTxtBx"
        Me.SheavePPRTxtBx.Size = New System.Drawing.Size(101, 21)
        Me.SheavePPRTxtBx.TabIndex = 49
        Me.ToolTip1.SetToolTip(Me.SheavePPRTxtBx, "Sheave pulses per rotation")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label1.Location = New System.Drawing.Point(217, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 40)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "Sheave pulses per rotation"
        Me.ToolTip1.SetToolTip(Me.Label1, "Sheave pulses per rotation")
        '
        'SheaveWidthTxtBx
        '
        Me.SheaveWidthTxtBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SheaveWidthTxtBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.SheaveWidthTxtBx.Location = New System.Drawing.Point(110, 43)
        Me.SheaveWidthTxtBx.Name = "SheaveWidthTxtBx"
        Me.SheaveWidthTxtBx.Size = New System.Drawing.Size(101, 21)
        Me.SheaveWidthTxtBx.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.SheaveWidthTxtBx, "Sheave diameter [mm]")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 40)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Cable diameter [mm]"
        Me.ToolTip1.SetToolTip(Me.Label3, "Cable diameter [mm]")
        '
        'SaveBtn
        '
        Me.SaveBtn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SaveBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.SaveBtn.Location = New System.Drawing.Point(538, 43)
        Me.SaveBtn.Name = "SaveBtn"
        Me.SaveBtn.Size = New System.Drawing.Size(102, 35)
        Me.SaveBtn.TabIndex = 52
        Me.SaveBtn.Text = "Save"
        Me.SaveBtn.UseVisualStyleBackColor = True
        '
        'SheaveDirectionChckBx
        '
        Me.SheaveDirectionChckBx.AutoSize = True
        Me.SheaveDirectionChckBx.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SheaveDirectionChckBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.SheaveDirectionChckBx.Location = New System.Drawing.Point(431, 43)
        Me.SheaveDirectionChckBx.Name = "SheaveDirectionChckBx"
        Me.SheaveDirectionChckBx.Size = New System.Drawing.Size(101, 35)
        Me.SheaveDirectionChckBx.TabIndex = 47
        Me.SheaveDirectionChckBx.Text = "Invert"
        Me.SheaveDirectionChckBx.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label2.Location = New System.Drawing.Point(431, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 40)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "Sheave direction"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.Label4.Location = New System.Drawing.Point(324, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 40)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "Load correction"
        Me.ToolTip1.SetToolTip(Me.Label4, "Load = x * load correction")
        '
        'SheaveFormulaTxtBx
        '
        Me.SheaveFormulaTxtBx.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle))
        Me.SheaveFormulaTxtBx.Location = New System.Drawing.Point(324, 43)
        Me.SheaveFormulaTxtBx.Name = "SheaveFormulaTxtBx"
        Me.SheaveFormulaTxtBx.Size = New System.Drawing.Size(97, 21)
        Me.SheaveFormulaTxtBx.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.SheaveFormulaTxtBx, "Load = x * load correction")
        '
        'SheaveSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(643, 81)
        Me.Controls.Add(Me.MainDockSheave)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SheaveSettings"
        Me.Text = "Sheave Settings"
        Me.MainDockSheave.ResumeLayout(False)
        Me.MainDockSheave.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label33 As Label
    Friend WithEvents MainDockSheave As TableLayoutPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents SheavePPRTxtBx As TextBox
    Friend WithEvents SheaveWidthTxtBx As TextBox
    Friend WithEvents SheaveDirectionChckBx As CheckBox
    Friend WithEvents CableWidthTxtBx As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents SaveBtn As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents SheaveFormulaTxtBx As TextBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
