''' <summary>
''' Gives wireline recording mode its own window. On load, the download, process, send and
''' stop-communication buttons are bound to handlers on Mainform. Start opens the pre-test info form
''' and closes this window, and stop hands over to Mainform.Stop_offline.
''' </summary>
Friend Class Wireline
    Private Sub Wireline_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler BtnDownloadRecordedData.Click, AddressOf Mainform.Get_flash_data
        AddHandler BtnProcessWirelineData.Click, AddressOf Mainform.Dump_data
        AddHandler BtnSendWirelineDataToCPTest.Click, AddressOf Mainform.Send_flash_data
        ' PerformClick takes no arguments, so relaxed delegate conversion drops sender and e, and
        ' this button acts as a click on Mainform.BtnStop.
        AddHandler BtnStopFromWireline.Click, AddressOf Mainform.BtnStop.PerformClick

    End Sub
    Private Sub BtnStartWirelineRecording_Click(sender As Object, e As EventArgs) Handles BtnStartWirelineRecording.Click
        ResetButtons()
        Dim WirelinePreTest As New WirelinePreTestInfoForm(False)
        WirelinePreTest.Show()
        Me.Close()
    End Sub
    Private Sub BtnStopWirelineRecording_Click(sender As Object, e As EventArgs) Handles BtnStopWirelineRecording.Click
        ResetButtons()
        Call Mainform.Stop_offline(sender, e)
        ' Called both before and after Stop_offline so the buttons end enabled with their designer
        ' captions, whatever happened in between.
        ResetButtons()
    End Sub
    Private Sub ResetButtons()
        BtnDownloadRecordedData.Enabled = True
        BtnProcessWirelineData.Enabled = True
        BtnSendWirelineDataToCPTest.Enabled = True

        BtnDownloadRecordedData.Text = "Download recorded data from orcatool"
        BtnProcessWirelineData.Text = "Process data without CPTest"
        BtnSendWirelineDataToCPTest.Text = "Send data to CPTest"
    End Sub

End Class
