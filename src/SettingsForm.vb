''' <summary>
''' Lets the user edit the alarm value of an AnalogDisplay passed to ShowDialog, with a preview copy
''' of that display shown beside a numeric entry control. ShowDialog copies the source into the
''' preview and into NewValue1, then starts a 100 ms timer that feeds the source's current value and
''' the pending alarm value into the preview. Digit buttons, keys and up/down buttons all edit
''' whichever NewValue control the Selected index picks, clamped to the source's MinValue..MaxValue.
''' On an OK close, FormClosing writes the alarm value and disable flag back to the source if it
''' uses an alarm range; Reset sets ResetResponse and closes instead.
''' </summary>
Friend Class SettingsForm

    ''' <summary>
    ''' Index of the value being edited; SelectedNewValue maps 1 to 4 to NewValue1..NewValue4 and
    ''' any other value to NewValue5.
    ''' </summary>
    Dim Selected As Integer = 1

    ''' <summary>
    ''' When True, the next typed digit replaces the value instead of being appended to it.
    ''' </summary>
    Dim UpDownUsed As Boolean = True
    Dim ParentObj As Object

    Dim OldValue1 As Integer
    Dim OldValue2 As Integer
    Dim OldValue3 As Integer
    Dim OldValue4 As Integer
    Dim OldValue5 As Integer
    Dim ShowValue1 As Object
    Dim ShowValue2 As Object
    Dim ShowValue3 As Object
    Dim ShowValue4 As Object

    Friend ResetResponse As Boolean = False

    ''' <summary>
    ''' Any object that is not an AnalogDisplay gets Abort without the form being shown.
    ''' </summary>
    Friend Overloads Function ShowDialog(ByRef Obj As Object) As DialogResult

        ParentObj = Obj
        If (Obj.GetType = GetType(AnalogDisplay)) Then
            Me.Width = 615
            ShowValue1 = New AnalogDisplay
            ShowValue1.A_UpdateNow = False
            OldValue1 = Obj.AlarmValue
        Else
            Return DialogResult.Abort
        End If
        ShowValue1.Location = New Point(45 - 33, 12)

        ShowValue1.CopyFrom(Obj, True)

        Me.Controls.Add(ShowValue1)

        NewValue1.CopyFrom(Obj)
        NewValue1.Value = OldValue1

        None.Select()
        DisableAlarm.Checked = Obj.AlarmDisabled And Obj.AllowAlarmDisable
        DisableAlarm.Enabled = Obj.AllowAlarmDisable

        Me.Text = Me.Text & " - " & Obj.DisplayName

        ' One direct tick fills the preview before the first 100 ms interval elapses.
        RefreshTimer_Tick(Me, Nothing)
        RefreshTimer.Start()
        Return MyBase.ShowDialog
    End Function


    Private Sub SettingsForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Cancel or Reset leaves the source untouched, and the disable flag can only be stored as
        ' True when AllowAlarmDisable is True.
        If Me.DialogResult = DialogResult.OK And ParentObj.UseAlarmRange Then
            ParentObj.AlarmValue = NewValue1.Value
            ParentObj.AlarmDisabled = DisableAlarm.Checked And ParentObj.AllowAlarmDisable

        End If

        RefreshTimer.Dispose()
    End Sub

    Private WithEvents RefreshTimer As New Timer With {.Interval = 100}
    Private Sub RefreshTimer_Tick(sender As Object, e As EventArgs) Handles RefreshTimer.Tick
        ' A failing assignment is skipped and the next one still runs; AlarmActive is forced False
        ' so the preview never shows an active alarm.
        On Error Resume Next
        ShowValue1.CurrentValue = ParentObj.CurrentValue
        ShowValue1.AlarmValue = NewValue1.Value
        ShowValue1.AlarmActive = False
    End Sub


    ''' <summary>
    ''' Clamps Value into Min..Max, e.g. Limit(0, 150, 100) gives 100 and Limit(0, -5, 100) gives 0.
    ''' </summary>
    Friend Function Limit(Min, Value, Max)
        Return Math.Min(Max, Math.Max(Min, Value))
    End Function

    ''' <summary>
    ''' With ShowValue2 absent nothing is marked; ShowValue4 stays marked for both 4 and 5.
    ''' </summary>
    Private Sub SelectValue()
        If ShowValue2 Is Nothing Then Exit Sub
        UpDownUsed = True

        ShowValue1.Selected = (Selected = 1)
        NewValue1.Selected = (Selected = 1)

        ShowValue2.Selected = (Selected = 2)
        NewValue2.Selected = (Selected = 2)

        If ShowValue3 Is Nothing Then Exit Sub
        ShowValue3.Selected = (Selected = 3)
        NewValue3.Selected = (Selected = 3)

        If ShowValue4 Is Nothing Then Exit Sub
        ShowValue4.Selected = (Selected = 4 Or Selected = 5)

        NewValue4.Selected = (Selected = 4)
        NewValue5.Selected = (Selected = 5)
    End Sub
    Private Sub DisableAlarm_CheckedChanged(sender As Object, e As EventArgs) Handles DisableAlarm.CheckedChanged
        None.Select()
    End Sub

    Private Function SelectedNewValue()
        Return IIf(Selected = 1, NewValue1, IIf(Selected = 2, NewValue2,
                   IIf(Selected = 3, NewValue3, IIf(Selected = 4, NewValue4, NewValue5))))
    End Function


    Private Sub ButtonUpDown_Click(sender As Object, e As EventArgs) Handles ButtonUp.Click, ButtonDown.Click
        With SelectedNewValue()
            ' Index 6 is the character after "Button", so "ButtonUp" adds 1 and "ButtonDown"
            ' subtracts 1.
            If sender.name(6) = "U" Then
                .Value += 1
            Else
                .Value -= 1

            End If
            LimitNewValue(.Value)
        End With

        UpDownUsed = True
        None.Select()
    End Sub


    Private Sub LimitNewValue(ByRef Value)

        Value = Limit(ParentObj.MinValue, Value, ParentObj.MaxValue)
    End Sub

    Private Sub Nr_Button_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button0.Click
        With SelectedNewValue()
            ' The digit is the last character of the button name, e.g. "Button7" gives 7.
            Dim Get_Nr As Integer = Val(sender.name(sender.name.Length - 1))
            AddDigit(.Value, Get_Nr)

        End With
        None.Select()
    End Sub

    ''' <summary>
    ''' Appends Nr as a decimal digit: 12 with Nr 3 becomes 123, then is clamped; right after
    ''' up/down, typing 5 gives 5.
    ''' </summary>
    Private Sub AddDigit(ByRef Value, Nr)
        If UpDownUsed Then
            UpDownUsed = False
            Value = 0
        End If

        ' Values above Integer.MaxValue / 10 ignore the digit, so multiplying by 10 cannot
        ' overflow.
        If Value > Integer.MaxValue / 10 Then Exit Sub

        Value *= 10
        Value += Nr
        Value = Limit(ParentObj.MinValue, Value, ParentObj.MaxValue)


    End Sub

    Private Sub SettingsForm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        With SelectedNewValue()
            If e.KeyChar >= "0"c And e.KeyChar <= "9"c Then
                AddDigit(.Value, Val(e.KeyChar))
            ElseIf e.KeyChar = ChrW(Keys.Back) Then
                ' Backspace drops the last character of the decimal text, e.g. 123 becomes 12,
                ' then clamps.
                .Value = Val(Strings.Left(.value.ToString, .value.ToString.Length - 1))
                LimitNewValue(.Value)
                UpDownUsed = False
            End If
        End With
        None.Select()

    End Sub

    ''' <summary>
    ''' Enter accepts and closes, Up/Down repeat the buttons, Left/Right are swallowed and Tab
    ''' cycles Selected; returning True marks the key handled.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean

        Select Case msg.WParam.ToInt32

            Case Keys.Enter
                DialogResult = DialogResult.OK
                Close()
            Case Keys.Up
                ButtonUpDown_Click(ButtonUp, Nothing)
            Case Keys.Down
                ButtonUpDown_Click(ButtonDown, Nothing)

            Case Keys.Tab

                ' The upper bound is 1 to 4 depending on which previews exist; 3 is skipped when
                ' BtnCasing is shown but unchecked, so with all four present Tab goes 1, 2, 4,
                ' then back to 1.
                Selected += 1
                If Selected = 3 And BtnCasing.Visible And Not BtnCasing.Checked Then
                    Selected += 1
                End If
                If Selected > IIf(ShowValue2 Is Nothing, 1, IIf(ShowValue3 Is Nothing, 2, IIf(ShowValue4 Is Nothing, 3, 4))) Then Selected = 1

                SelectValue()
            Case Keys.Left, Keys.Right
                Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select

        Return True
    End Function
    ''' <summary>
    ''' No DialogResult is set here, so FormClosing stores nothing; the caller reads ResetResponse.
    ''' </summary>
    Private Sub ButtonReset_Click(sender As Object, e As EventArgs) Handles ButtonReset.Click
        ResetResponse = True
        None.Select()
        Me.Close()

    End Sub
    ''' <summary>
    ''' Casing swaps NewValue4 and NewValue5: unchecking moves selection 3 or 4 to 5, checking moves
    ''' 5 to 4.
    ''' </summary>
    Private Sub BtnCasing_CheckedChanged(sender As Object, e As EventArgs) Handles BtnCasing.CheckedChanged
        Dim Checked As Boolean = BtnCasing.Checked
        NewValue3.Enabled = Checked
        ShowValue3.Enabled = Checked

        ShowValue4.CasingSelected = Checked

        NewValue4.Visible = Checked
        NewValue5.Visible = Not Checked
        If (Selected = 3 Or Selected = 4) And Not Checked Then Selected = 5
        If Selected = 5 And Checked Then Selected = 4
        SelectValue()
        None.Select()
    End Sub
End Class
