''' <summary>
''' Dialog handlers: OK copies PasswordTextBox text into Mainform.overwritten_sn and disposes the
''' dialog; Cancel sets DialogResult.Cancel first, then disposes.
''' </summary>
Class Cal_number

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Mainform.overwritten_sn = PasswordTextBox.Text
        Me.Dispose()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

End Class
