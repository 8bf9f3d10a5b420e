''' <summary>
''' Asks for a test name and enables OK only while no CSV of that name exists in the UXO folder
''' under Mainform.TxtBxRawDataLocation. The result comes back through DialogResult: OK after the
''' typed name is stored in Mainform.overwritten_sn, Ignore from the overwrite button, or Cancel.
''' The caller must set CheckInput before the form loads, because Load alone decides whether the
''' overwrite button is shown and enabled.
''' </summary>
Friend Class Cal_number 'used to identify overwrite or extension of files

    ''' <summary>
    ''' Read only in Load, so changing it after the form is shown has no effect.
    ''' </summary>
    Friend CheckInput As Boolean = False

    Private Sub Mainform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If (CheckInput) Then
            BtnOverwrite.Visible = True
            BtnOverwrite.Enabled = True
        Else
            BtnOverwrite.Visible = False
            BtnOverwrite.Enabled = False
        End If
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Mainform.overwritten_sn = PasswordTextBox.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtnOverwrite_Click(sender As Object, e As EventArgs) Handles BtnOverwrite.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
    End Sub


    Private Sub PasswordTextBox_TextChanged(sender As Object, e As EventArgs) Handles PasswordTextBox.TextChanged

        ' With location C:\data and name T1, the check looks for C:\data\UXO\T1.csv.
        If (My.Computer.FileSystem.FileExists(Mainform.TxtBxRawDataLocation.Text + "\UXO\" + PasswordTextBox.Text + ".csv")) Then

            OK.Enabled = False
        Else
            ' Mainform's test name follows only names that have no existing file, so it keeps the
            ' last free name typed.
            Mainform.TxtBxUxoTestName.Text = PasswordTextBox.Text

            OK.Enabled = True

        End If
    End Sub

    Private Sub Form_Closing(sender As Object, e As EventArgs) Handles Me.Closing
        Console.WriteLine("closing")
    End Sub
End Class
