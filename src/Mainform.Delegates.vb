Partial Class Mainform
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnSave As Button
    Friend WithEvents Label82 As Label
    Friend WithEvents BtnClearOrcaDatabases As Button
    Friend WithEvents Label75 As Label
    Friend WithEvents Label83 As Label
    Friend WithEvents Label84 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents StatusStrip2 As StatusStrip
    Friend WithEvents Label85 As Label
    Friend WithEvents GrpBxDebugging As GroupBox
    Friend WithEvents Label86 As Label
    Friend WithEvents Label87 As Label
    Friend WithEvents Label88 As Label

    ''' <summary>
    ''' Holds five separate series. Nothing in this class ties their lengths together, so any code
    ''' that reads them by a shared index must append to all five for each sample.
    ''' </summary>
    Friend Class UXOClass
        Friend IxList As New List(Of Double)
        Friend IyList As New List(Of Double)
        Friend ItotList As New List(Of Double)
        Friend DepthList As New List(Of Double)
        Friend TimeList As New List(Of String)

        ''' <summary>
        ''' All five lists are cleared here, so a new instance always starts with every series
        ''' empty.
        ''' </summary>
        Public Sub New()
            IxList.Clear()
            IyList.Clear()
            ItotList.Clear()
            DepthList.Clear()
            TimeList.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Takes a single string, which is the shape a text update needs in order to be passed to
    ''' Control.Invoke and run on the form's thread.
    ''' </summary>
    Friend Delegate Sub ChangeTxtBoxStatusLogDelegate(ByVal input As String)
    Private Delegate Sub ChangeUxoSTatusLabelDelegate(ByVal input As String)

    ''' <summary>
    ''' Members start at 1, so an Integer of 0 cast to ProgressBarColor matches no named colour.
    ''' </summary>
    Public Enum ProgressBarColor As Integer
        Green = 1
        Red = 2
        Orange = 3
    End Enum

    Private Delegate Sub ResetDownloadButtonsDelegate()
    Private Delegate Sub ResetProcessButtonsDelegate()
    Private Delegate Sub SetDownloadButtonsDelegate(ByVal input As String)
    Private Delegate Sub SetProcessButtonsDelegate(ByVal input As String)
    Friend Delegate Sub StopButtonDelegate()
    ''' <summary>
    ''' Carries the Ix, Iy, Itot and depth series as four separate lists; the TimeList strings are
    ''' not part of this signature.
    ''' </summary>
    Private Delegate Sub UpdateChartDelegate(ByVal IxList As List(Of Double), ByVal IyList As List(Of Double), ByVal ItotList As List(Of Double), ByVal DepthList As List(Of Double))
    Private Delegate Sub UpdateTextBoxDelegate(ByVal text As String)
    Private Delegate Sub UpdateTxtBxUXODepthDelegate(ByVal input As String)
    Private Delegate Sub UpdateTxtBxUXOItotDelegate(ByVal input As String)
    Private Delegate Sub UpdateTxtBxUXOIxDelegate(ByVal input As String)
    Private Delegate Sub UpdateTxtBxUXOIyDelegate(ByVal input As String)
    ''' <summary>
    ''' These delegates pass raw byte arrays rather than strings, so callers hand over buffers
    ''' without any text conversion.
    ''' </summary>
    Private Delegate Sub bririro500_received(ByVal _input As Byte())
    Private Delegate Sub bririro_command(ByVal _byte As Byte())
    Private Delegate Sub bririro_receive_data(ByVal _byte As Byte())
    Private Delegate Sub bririro_write_data(ByVal _byte As Byte())
    ''' <summary>
    ''' These take no arguments, so each one can only trigger a fixed action on the form.
    ''' </summary>
    Private Delegate Sub rec_dis()
    Private Delegate Sub start_up_delegate()
    Private Delegate Sub update_comport()
    ''' <summary>
    ''' Unlike the byte-array delegates above, this passes its status as a string.
    ''' </summary>
    Private Delegate Sub update_reconnect(ByVal _input As String)
End Class
