Imports System.Management
Partial Friend Class LoginForm

    Public Sub New()
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Field initializers run before the constructor body, so this WMI query of Win32_USBHub
    ''' instances runs each time a LoginForm is created.
    ''' </summary>
    Dim USBClass As ManagementClass = New ManagementClass("Win32_USBHub")
    Dim USBCollection As ManagementObjectCollection = USBClass.GetInstances
    Dim USB As ManagementObject
    Dim CheckValue As String = "USB\VID_058F&PID_6387"
    Dim CheckValue2 As String = "USB\VID_0781&PID_5580"
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click


        ' DialogResult is set only when Mainform.AdvancedMode is true, and the password must match
        ' exactly, including case; otherwise it keeps its previous value.
        If Mainform.AdvancedMode Then
            DialogResult = IIf(PasswordTextBox.Text = "<advanced-mode-password>", Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Cancel)
        End If


        ' Disposing the form closes it, which ends ShowDialog for the caller.
        Me.Dispose()

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()

    End Sub

    Private Sub PasswordTextBox1_KeyDown(sender As Object, e As Windows.Forms.KeyEventArgs) Handles PasswordTextBox.KeyDown

        ' KeyCode 13 is Enter, so pressing Enter does the same check as clicking OK.
        If e.KeyCode = 13 Then
            If Mainform.AdvancedMode Then
                DialogResult = IIf(PasswordTextBox.Text = "<advanced-mode-password>", Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Cancel)
            End If

            Me.Dispose()
        End If

    End Sub


End Class
