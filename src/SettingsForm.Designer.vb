<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SettingsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.BtnCasing = New System.Windows.Forms.CheckBox()
        Me.ProcesImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.None = New System.Windows.Forms.Button()
        Me.DisableAlarm = New System.Windows.Forms.CheckBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button0 = New System.Windows.Forms.Button()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ButtonUp = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ButtonDown = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.NewValue5 = New DorraNex.ValueDisplay()
        Me.NewValue4 = New DorraNex.ValueDisplay()
        Me.NewValue3 = New DorraNex.ValueDisplay()
        Me.NewValue1 = New DorraNex.ValueDisplay()
        Me.NewValue2 = New DorraNex.ValueDisplay()
        Me.SuspendLayout()
        '
        'BtnCasing
        '
        Me.BtnCasing.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCasing.Appearance = System.Windows.Forms.Appearance.Button
        Me.BtnCasing.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!)
        Me.BtnCasing.ImageKey = "Casing.png"
        Me.BtnCasing.ImageList = Me.ProcesImages
        Me.BtnCasing.Location = New System.Drawing.Point(322, 332)
        Me.BtnCasing.Name = "BtnCasing"
        Me.BtnCasing.Size = New System.Drawing.Size(100, 100)
        Me.BtnCasing.TabIndex = 72
        Me.BtnCasing.UseVisualStyleBackColor = True
        Me.BtnCasing.Visible = False
        '
        'ProcesImages
        '
        Me.ProcesImages.ImageStream = CType(resources.GetObject("ProcesImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ProcesImages.TransparentColor = System.Drawing.Color.White
        Me.ProcesImages.Images.SetKeyName(0, "Casing.png")
        Me.ProcesImages.Images.SetKeyName(1, "ToZero.png")
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Cancel_Button.ImageKey = "Cancel.png"
        Me.Cancel_Button.ImageList = Me.ButtonImages
        Me.Cancel_Button.Location = New System.Drawing.Point(428, 332)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 100)
        Me.Cancel_Button.TabIndex = 65
        Me.Cancel_Button.TabStop = False
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(resources.GetObject("ButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.White
        Me.ButtonImages.Images.SetKeyName(0, "Cancel.png")
        Me.ButtonImages.Images.SetKeyName(1, "Down.png")
        Me.ButtonImages.Images.SetKeyName(2, "NoAlarm.png")
        Me.ButtonImages.Images.SetKeyName(3, "NoAlarmRed.png")
        Me.ButtonImages.Images.SetKeyName(4, "Ok.png")
        Me.ButtonImages.Images.SetKeyName(5, "Up.png")
        Me.ButtonImages.Images.SetKeyName(6, "Reset.png")
        '
        'Button6
        '
        Me.Button6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button6.Location = New System.Drawing.Point(640, 119)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(100, 100)
        Me.Button6.TabIndex = 59
        Me.Button6.TabStop = False
        Me.Button6.Text = "6"
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button5.Location = New System.Drawing.Point(534, 119)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(100, 100)
        Me.Button5.TabIndex = 63
        Me.Button5.TabStop = False
        Me.Button5.Text = "5"
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button3.Location = New System.Drawing.Point(640, 14)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 100)
        Me.Button3.TabIndex = 58
        Me.Button3.TabStop = False
        Me.Button3.Text = "3"
        '
        'None
        '
        Me.None.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.None.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.None.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.None.ImageKey = "(none)"
        Me.None.Location = New System.Drawing.Point(660, 464)
        Me.None.Name = "None"
        Me.None.Size = New System.Drawing.Size(100, 63)
        Me.None.TabIndex = 67
        Me.None.TabStop = False
        '
        'DisableAlarm
        '
        Me.DisableAlarm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisableAlarm.Appearance = System.Windows.Forms.Appearance.Button
        Me.DisableAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.DisableAlarm.ImageKey = "NoAlarm.png"
        Me.DisableAlarm.ImageList = Me.ButtonImages
        Me.DisableAlarm.Location = New System.Drawing.Point(322, 226)
        Me.DisableAlarm.Name = "DisableAlarm"
        Me.DisableAlarm.Size = New System.Drawing.Size(100, 100)
        Me.DisableAlarm.TabIndex = 66
        Me.DisableAlarm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DisableAlarm.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button9.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button9.Location = New System.Drawing.Point(640, 226)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(100, 100)
        Me.Button9.TabIndex = 53
        Me.Button9.TabStop = False
        Me.Button9.Text = "9"
        '
        'Button8
        '
        Me.Button8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button8.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button8.Location = New System.Drawing.Point(534, 226)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(100, 100)
        Me.Button8.TabIndex = 52
        Me.Button8.TabStop = False
        Me.Button8.Text = "8"
        '
        'Button0
        '
        Me.Button0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button0.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button0.Location = New System.Drawing.Point(534, 332)
        Me.Button0.Name = "Button0"
        Me.Button0.Size = New System.Drawing.Size(100, 100)
        Me.Button0.TabIndex = 57
        Me.Button0.TabStop = False
        Me.Button0.Text = "0"
        '
        'ButtonReset
        '
        Me.ButtonReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.ButtonReset.ImageKey = "ToZero.png"
        Me.ButtonReset.ImageList = Me.ProcesImages
        Me.ButtonReset.Location = New System.Drawing.Point(322, 332)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(100, 100)
        Me.ButtonReset.TabIndex = 64
        Me.ButtonReset.TabStop = False
        Me.ButtonReset.Visible = False
        '
        'Button7
        '
        Me.Button7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button7.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button7.Location = New System.Drawing.Point(428, 226)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(100, 100)
        Me.Button7.TabIndex = 55
        Me.Button7.TabStop = False
        Me.Button7.Text = "7"
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button4.Location = New System.Drawing.Point(428, 119)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 100)
        Me.Button4.TabIndex = 56
        Me.Button4.TabStop = False
        Me.Button4.Text = "4"
        '
        'ButtonUp
        '
        Me.ButtonUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.ButtonUp.ImageKey = "Up.png"
        Me.ButtonUp.ImageList = Me.ButtonImages
        Me.ButtonUp.Location = New System.Drawing.Point(322, 14)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(100, 100)
        Me.ButtonUp.TabIndex = 60
        Me.ButtonUp.TabStop = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button2.Location = New System.Drawing.Point(534, 14)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 100)
        Me.Button2.TabIndex = 61
        Me.Button2.TabStop = False
        Me.Button2.Text = "2"
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.Button1.Location = New System.Drawing.Point(428, 14)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 100)
        Me.Button1.TabIndex = 62
        Me.Button1.TabStop = False
        Me.Button1.Text = "1"
        '
        'ButtonDown
        '
        Me.ButtonDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.ButtonDown.ImageKey = "Down.png"
        Me.ButtonDown.ImageList = Me.ButtonImages
        Me.ButtonDown.Location = New System.Drawing.Point(322, 119)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(100, 100)
        Me.ButtonDown.TabIndex = 54
        Me.ButtonDown.TabStop = False
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.OK_Button.ImageKey = "Ok.png"
        Me.OK_Button.ImageList = Me.ButtonImages
        Me.OK_Button.Location = New System.Drawing.Point(640, 332)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(100, 100)
        Me.OK_Button.TabIndex = 51
        Me.OK_Button.TabStop = False
        '
        'NewValue5
        '
        Me.NewValue5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewValue5.BackColor = System.Drawing.Color.Transparent
        Me.NewValue5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NewValue5.DevideByTen = False
        Me.NewValue5.DisplayName = ""
        Me.NewValue5.HideValue = False
        Me.NewValue5.ImageKey = ""
        Me.NewValue5.ImageList = Nothing
        Me.NewValue5.Location = New System.Drawing.Point(165, 14)
        Me.NewValue5.Margin = New System.Windows.Forms.Padding(4)
        Me.NewValue5.Name = "NewValue5"
        Me.NewValue5.Selected = False
        Me.NewValue5.Size = New System.Drawing.Size(145, 100)
        Me.NewValue5.TabIndex = 73
        Me.NewValue5.Unit = Nothing
        Me.NewValue5.Value = 0
        Me.NewValue5.ValueFont = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.NewValue5.Visible = False
        '
        'NewValue4
        '
        Me.NewValue4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewValue4.BackColor = System.Drawing.Color.Transparent
        Me.NewValue4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NewValue4.DevideByTen = False
        Me.NewValue4.DisplayName = ""
        Me.NewValue4.HideValue = False
        Me.NewValue4.ImageKey = ""
        Me.NewValue4.ImageList = Nothing
        Me.NewValue4.Location = New System.Drawing.Point(165, 119)
        Me.NewValue4.Margin = New System.Windows.Forms.Padding(4)
        Me.NewValue4.Name = "NewValue4"
        Me.NewValue4.Selected = False
        Me.NewValue4.Size = New System.Drawing.Size(145, 100)
        Me.NewValue4.TabIndex = 71
        Me.NewValue4.Unit = Nothing
        Me.NewValue4.Value = 0
        Me.NewValue4.ValueFont = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.NewValue4.Visible = False
        '
        'NewValue3
        '
        Me.NewValue3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewValue3.BackColor = System.Drawing.Color.Transparent
        Me.NewValue3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NewValue3.DevideByTen = False
        Me.NewValue3.DisplayName = ""
        Me.NewValue3.HideValue = False
        Me.NewValue3.ImageKey = ""
        Me.NewValue3.ImageList = Nothing
        Me.NewValue3.Location = New System.Drawing.Point(165, 226)
        Me.NewValue3.Margin = New System.Windows.Forms.Padding(4)
        Me.NewValue3.Name = "NewValue3"
        Me.NewValue3.Selected = False
        Me.NewValue3.Size = New System.Drawing.Size(145, 100)
        Me.NewValue3.TabIndex = 70
        Me.NewValue3.Unit = ""
        Me.NewValue3.Value = 0
        Me.NewValue3.ValueFont = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.NewValue3.Visible = False
        '
        'NewValue1
        '
        Me.NewValue1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewValue1.BackColor = System.Drawing.Color.Transparent
        Me.NewValue1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NewValue1.DevideByTen = False
        Me.NewValue1.DisplayName = ""
        Me.NewValue1.HideValue = False
        Me.NewValue1.ImageKey = ""
        Me.NewValue1.ImageList = Nothing
        Me.NewValue1.Location = New System.Drawing.Point(14, 332)
        Me.NewValue1.Margin = New System.Windows.Forms.Padding(4)
        Me.NewValue1.Name = "NewValue1"
        Me.NewValue1.Selected = False
        Me.NewValue1.Size = New System.Drawing.Size(145, 100)
        Me.NewValue1.TabIndex = 68
        Me.NewValue1.Unit = Nothing
        Me.NewValue1.Value = 0
        Me.NewValue1.ValueFont = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        '
        'NewValue2
        '
        Me.NewValue2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NewValue2.BackColor = System.Drawing.Color.Transparent
        Me.NewValue2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.NewValue2.DevideByTen = False
        Me.NewValue2.DisplayName = ""
        Me.NewValue2.HideValue = False
        Me.NewValue2.ImageKey = ""
        Me.NewValue2.ImageList = Nothing
        Me.NewValue2.Location = New System.Drawing.Point(165, 332)
        Me.NewValue2.Margin = New System.Windows.Forms.Padding(4)
        Me.NewValue2.Name = "NewValue2"
        Me.NewValue2.Selected = False
        Me.NewValue2.Size = New System.Drawing.Size(145, 100)
        Me.NewValue2.TabIndex = 69
        Me.NewValue2.Unit = Nothing
        Me.NewValue2.Value = 0
        Me.NewValue2.ValueFont = New System.Drawing.Font("Microsoft Sans Serif", 30.0!)
        Me.NewValue2.Visible = False
        '
        'SettingsForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(750, 442)
        Me.Controls.Add(Me.NewValue5)
        Me.Controls.Add(Me.BtnCasing)
        Me.Controls.Add(Me.NewValue4)
        Me.Controls.Add(Me.NewValue3)
        Me.Controls.Add(Me.NewValue1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.NewValue2)
        Me.Controls.Add(Me.None)
        Me.Controls.Add(Me.DisableAlarm)
        Me.Controls.Add(Me.Button9)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Button0)
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.ButtonUp)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ButtonDown)
        Me.Controls.Add(Me.OK_Button)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "SettingsForm"
        Me.Text = "Settings"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents NewValue5 As ValueDisplay
    Friend WithEvents BtnCasing As CheckBox
    Friend WithEvents ProcesImages As ImageList
    Friend WithEvents NewValue4 As ValueDisplay
    Friend WithEvents NewValue3 As ValueDisplay
    Friend WithEvents NewValue1 As ValueDisplay
    Private WithEvents Cancel_Button As Button
    Friend WithEvents ButtonImages As ImageList
    Private WithEvents Button6 As Button
    Private WithEvents Button5 As Button
    Private WithEvents Button3 As Button
    Friend WithEvents NewValue2 As ValueDisplay
    Private WithEvents None As Button
    Private WithEvents DisableAlarm As CheckBox
    Private WithEvents Button9 As Button
    Private WithEvents Button8 As Button
    Private WithEvents Button0 As Button
    Private WithEvents Button7 As Button
    Private WithEvents Button4 As Button
    Private WithEvents ButtonUp As Button
    Private WithEvents Button2 As Button
    Private WithEvents Button1 As Button
    Private WithEvents ButtonDown As Button
    Private WithEvents OK_Button As Button
    Friend WithEvents ButtonReset As Button
End Class
