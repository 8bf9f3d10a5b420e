''' <summary>
''' Connects this form's buttons to routines on Mainform and re-enables and relabels the three data
''' buttons around offline recording start and stop. The handlers are attached only when the form
''' loads.
''' </summary>
Class Wireline
    Private Sub Wireline_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler BtnDownloadRecordedData.Click, AddressOf Mainform.Get_flash_data
        AddHandler BtnProcessWirelineData.Click, AddressOf Mainform.Dump_data
        AddHandler BtnSendWirelineDataToCPTest.Click, AddressOf Mainform.Send_flash_data
        ' The handler clicks Mainform's stop button, so whatever that button does also runs from
        ' here.
        AddHandler BtnStopFromWireline.Click, AddressOf Mainform.BtnStop.PerformClick
    End Sub
    Private Sub BtnStartWirelineRecording_Click(sender As Object, e As EventArgs) Handles BtnStartWirelineRecording.Click
        ResetButtons()
        Mainform.Start_offline(sender, e)
    End Sub

    Private Sub BtnStopWirelineRecording_Click(sender As Object, e As EventArgs) Handles BtnStopWirelineRecording.Click
        ResetButtons()
        Mainform.Stop_offline(sender, e)
        ' Calling this again after Stop_offline puts back the enabled states and labels, whatever
        ' Stop_offline changed.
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
