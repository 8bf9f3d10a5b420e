''' <summary>
''' This dialog takes two hex address strings from its owner and shows them as decimal in two text
''' boxes that accept only digits and control keys. On close, it parses the boxes back into
''' LowerAddress and UpperAddress. Download sets DialogResult to OK and Exit sets it to Abort, so
''' the owner can tell which was pressed. The owner calls LoadDataFromOwner before showing the
''' dialog and reads the properties after it closes.
''' </summary>
Public Class MemoDeviceRecordSelection

    Private _LowerAddress As UInt32
    Private _UpperAddress As UInt32

    Private Sub MemoDeviceRecordSelection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Friend Sub LoadDataFromOwner(ByVal LowerAddressInput As String, ByVal UpperAddressInput As String)
        'Load data from Mainform
        TxtBxLowerAddress.Text = Convert.ToUInt32(LowerAddressInput, 16)
        TxtBxUpperAddress.Text = Convert.ToUInt32(UpperAddressInput, 16)
    End Sub


    Private Sub MemoDeviceRecordSelection_FormClosing(sender As Object, e As EventArgs) Handles Me.Closing

        ' This runs on every close, after Download or Exit alike. The box text is read as decimal,
        ' and an empty box gives 0.
        UInt32.TryParse(TxtBxLowerAddress.Text, LowerAddress)
        UInt32.TryParse(TxtBxUpperAddress.Text, UpperAddress)

    End Sub

    Public Property LowerAddress() As UInt32
        Get
            Return _LowerAddress
        End Get
        Set(ByVal value As UInt32)
            _LowerAddress = value
        End Set
    End Property

    Public Property UpperAddress() As UInt32
        Get
            Return _UpperAddress
        End Get
        Set(ByVal value As UInt32)
            _UpperAddress = value
        End Set
    End Property

    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles BtnDownload.Click
        ' On a modal dialog, setting DialogResult closes the form, which runs the Closing handler
        ' that stores the addresses.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    Private Sub TxtBxLowerAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtBxLowerAddress.KeyPress

        'allow only numerical values
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If

    End Sub

    Private Sub TxtBxUpperAddress_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtBxUpperAddress.KeyPress
        'allow only numerical values
        If Not Char.IsNumber(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

End Class
