''' <summary>
''' The owner fills both boxes through LoadDataFromOwner, and the user edits them as decimal record
''' numbers. Closing stores the box values in LowerAddress and UpperAddress on every close path. The
''' caller then reads DialogResult to decide: OK from Download, or Abort from Exit.
''' </summary>
Public Class MemoDeviceRecordSelection
    Public Property LowerAddress() As UInt32
    Public Property UpperAddress() As UInt32

    Private Sub MemoDeviceRecordSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Friend Sub LoadDataFromOwner(ByVal LowerAddressInput As String, ByVal UpperAddressInput As String)
        ' The text is parsed as base 16, and the UInt32 is then shown as a decimal string, so "1F"
        ' appears as 31.
        TxtBxLowerAddress.Text = Convert.ToUInt32(LowerAddressInput, 16)
        TxtBxUpperAddress.Text = Convert.ToUInt32(UpperAddressInput, 16)
    End Sub

    Private Sub MemoDeviceRecordSelection_FormClosing(sender As Object, e As EventArgs) Handles MyBase.Closing
        ' Parsed as decimal, matching how LoadDataFromOwner displays the values and what the key
        ' filter allows.
        UInt32.TryParse(TxtBxLowerAddress.Text, LowerAddress)
        UInt32.TryParse(TxtBxUpperAddress.Text, UpperAddress)
    End Sub

    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles BtnDownload.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub TxtBxLowerAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtBxLowerAddress.KeyPress
        ' Control characters pass so Backspace and other edit keys still work.
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

    Private Sub TxtBxUpperAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtBxUpperAddress.KeyPress
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub
End Class
