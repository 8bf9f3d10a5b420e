Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports GeomilMemo

Partial Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-enables the four process buttons and restores their labels. When it is called off the UI
    ''' thread, Invoke reruns it on the UI thread and waits for it to finish, and Exit Function
    ''' stops the body from also running on the caller's thread. Any exception is written to the
    ''' console and swallowed, so any buttons after the failing line keep their old state.
    ''' </summary>
    Friend Function ResetProcessButtons()
        If InvokeRequired Then Invoke(New ResetProcessButtonsDelegate(AddressOf ResetProcessButtons)) : Exit Function
        Try
            Wireline.BtnProcessWirelineData.Enabled = True
            Wireline.BtnProcessWirelineData.Text = "Process data without CPTest"
            Controls_form.BtnProcess.Enabled = True
            Controls_form.BtnProcess.Text = "Process data"
            BtnManualWirelineProcess.Enabled = True
            BtnManualWirelineProcess.Text = "Process"
            BtnProcessWirelineFromDatabase.Enabled = True
            BtnProcessWirelineFromDatabase.Text = "Process from database record"
            BtnProcessWirelineFromFile.Enabled = True
            BtnProcessWirelineFromFile.Text = "Process from .data file"
        Catch ex As Exception
            Console.WriteLine("SetProcessButtons exception: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Sets the same text on all three download buttons, for example to show progress, and leaves
    ''' their Enabled state as it is. The input is passed through Invoke so the marshalled call gets
    ''' the same text.
    ''' </summary>
    Friend Function SetDownloadButtons(input As String)
        If InvokeRequired Then Invoke(New SetDownloadButtonsDelegate(AddressOf SetDownloadButtons), input) : Exit Function
        Try
            Wireline.BtnDownloadRecordedData.Text = input
            Controls_form.BtnRetrieve.Text = input
            BtnManualWirelineDownload.Text = input
        Catch ex As Exception
            Console.WriteLine("SetProcessButtons exception: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Undoes any SetDownloadButtons text and re-enables the three download buttons. It uses the
    ''' same thread marshalling and swallow-and-log handling as ResetProcessButtons.
    ''' </summary>
    Friend Function ResetDownloadButtons()
        If InvokeRequired Then Invoke(New ResetDownloadButtonsDelegate(AddressOf ResetDownloadButtons)) : Exit Function
        Try
            Wireline.BtnDownloadRecordedData.Enabled = True
            Wireline.BtnDownloadRecordedData.Text = "Download recorded data from orcatool"
            Controls_form.BtnRetrieve.Enabled = True
            Controls_form.BtnRetrieve.Text = "Retrieve Data"
            BtnManualWirelineDownload.Enabled = True
            BtnManualWirelineDownload.Text = "Download"
        Catch ex As Exception
            Console.WriteLine("SetProcessButtons exception: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Turns one raw reading into a calibrated value. Channel 0 is qc, 1 is fs and 2 is u2; any
    ''' other channel returns the input untouched, with no zero subtracted. Each branch subtracts
    ''' the channel's zero, finds the first calibration segment whose range holds the result,
    ''' applies that segment's gain and offset, then scales the value.
    ''' </summary>
    Private Function CalculateMPa(ByVal input As Double, channel As Integer) As Double
        Select Case channel
            Case 0 'qc
                ' CInt rounds the zero text to a whole number before it is subtracted, so
                ' fractional zeros are not kept exactly.
                input -= CInt(Wireline_qc_zero)
                ' Select Case takes the first range that matches, so a value exactly on a boundary
                ' Keys(i) falls into the lower segment. If the keys are not ascending, later
                ' segments can be shadowed.
                Select Case input
                    ' The first segment scales linearly through zero with gain Values(0) and adds
                    ' no step offset.
                    Case -8388608 To WirelineQcGain.Keys(0)
                        input *= WirelineQcGain.Values(0)
                    Case WirelineQcGain.Keys(0) To WirelineQcGain.Keys(1)
                        input = (input - WirelineQcGain.Keys(0)) * WirelineQcGain.Values(0) + WirelineQcSteps(0)
                    Case WirelineQcGain.Keys(1) To WirelineQcGain.Keys(2)
                        ' Example: raw 5200 with zero 200 gives 5000. With Keys(1)=4000,
                        ' Keys(2)=8000, Values(1)=0.002 and Steps(1)=7.5, this gives
                        ' (5000-4000)*0.002+7.5 = 9.5. The area scaling below then turns this into
                        ' 9.5*10/15 ≈ 6.33 when Wireline_qc_area is 15.
                        input = (input - WirelineQcGain.Keys(1)) * WirelineQcGain.Values(1) + WirelineQcSteps(1)
                    Case WirelineQcGain.Keys(2) To WirelineQcGain.Keys(3)
                        input = (input - WirelineQcGain.Keys(2)) * WirelineQcGain.Values(2) + WirelineQcSteps(2)
                    Case WirelineQcGain.Keys(3) To WirelineQcGain.Keys(4)
                        input = (input - WirelineQcGain.Keys(3)) * WirelineQcGain.Values(3) + WirelineQcSteps(3)
                    Case WirelineQcGain.Keys(4) To WirelineQcGain.Keys(5)
                        input = (input - WirelineQcGain.Keys(4)) * WirelineQcGain.Values(4) + WirelineQcSteps(4)
                    Case WirelineQcGain.Keys(5) To WirelineQcGain.Keys(6)
                        input = (input - WirelineQcGain.Keys(5)) * WirelineQcGain.Values(5) + WirelineQcSteps(5)
                    Case WirelineQcGain.Keys(6) To WirelineQcGain.Keys(7)
                        input = (input - WirelineQcGain.Keys(6)) * WirelineQcGain.Values(6) + WirelineQcSteps(6)
                    Case WirelineQcGain.Keys(7) To WirelineQcGain.Keys(8)
                        input = (input - WirelineQcGain.Keys(7)) * WirelineQcGain.Values(7) + WirelineQcSteps(7)
                    Case WirelineQcGain.Keys(8) To WirelineQcGain.Keys(9)
                        input = (input - WirelineQcGain.Keys(8)) * WirelineQcGain.Values(8) + WirelineQcSteps(8)
                    ' Values above Keys(9) continue the last segment using gain Values(9) and
                    ' offset Steps(9).
                    Case Else
                        input = (input - WirelineQcGain.Keys(9)) * WirelineQcGain.Values(9) + WirelineQcSteps(9)
                End Select
                ' Scales by the cone area. The same reading gives a smaller result for a larger
                ' area.
                input = input * (10.0 / Wireline_qc_area)
            Case 1 'fs
                ' The fs branch follows the same segment rules as qc, but reads the fs table and
                ' the fs step list.
                input -= CInt(Wireline_fs_zero)
                Select Case input
                    Case -8388608 To WirelineFsGain.Keys(0)
                        input *= WirelineFsGain.Values(0)
                    Case WirelineFsGain.Keys(0) To WirelineFsGain.Keys(1)
                        input = (input - WirelineFsGain.Keys(0)) * WirelineFsGain.Values(0) + WirelineFsSteps(0)
                    Case WirelineFsGain.Keys(1) To WirelineFsGain.Keys(2)
                        input = (input - WirelineFsGain.Keys(1)) * WirelineFsGain.Values(1) + WirelineFsSteps(1)
                    Case WirelineFsGain.Keys(2) To WirelineFsGain.Keys(3)
                        input = (input - WirelineFsGain.Keys(2)) * WirelineFsGain.Values(2) + WirelineFsSteps(2)
                    Case WirelineFsGain.Keys(3) To WirelineFsGain.Keys(4)
                        input = (input - WirelineFsGain.Keys(3)) * WirelineFsGain.Values(3) + WirelineFsSteps(3)
                    Case WirelineFsGain.Keys(4) To WirelineFsGain.Keys(5)
                        input = (input - WirelineFsGain.Keys(4)) * WirelineFsGain.Values(4) + WirelineFsSteps(4)
                    Case WirelineFsGain.Keys(5) To WirelineFsGain.Keys(6)
                        input = (input - WirelineFsGain.Keys(5)) * WirelineFsGain.Values(5) + WirelineFsSteps(5)
                    Case WirelineFsGain.Keys(6) To WirelineFsGain.Keys(7)
                        input = (input - WirelineFsGain.Keys(6)) * WirelineFsGain.Values(6) + WirelineFsSteps(6)
                    Case WirelineFsGain.Keys(7) To WirelineFsGain.Keys(8)
                        input = (input - WirelineFsGain.Keys(7)) * WirelineFsGain.Values(7) + WirelineFsSteps(7)
                    Case WirelineFsGain.Keys(8) To WirelineFsGain.Keys(9)
                        input = (input - WirelineFsGain.Keys(8)) * WirelineFsGain.Values(8) + WirelineFsSteps(8)
                    Case Else
                        input = (input - WirelineFsGain.Keys(9)) * WirelineFsGain.Values(9) + WirelineFsSteps(9)
                End Select
                ' Sleeve results are scaled by their own area in the same way as qc.
                input = input * (10.0 / Wireline_fs_area)
            Case 2 'u2
                ' The u2 branch uses the same segment logic with its own table.
                input -= CInt(Wireline_u2_zero)
                Select Case input
                    Case -8388608 To WirelineU2Gain.Keys(0)
                        input *= WirelineU2Gain.Values(0)
                    Case WirelineU2Gain.Keys(0) To WirelineU2Gain.Keys(1)
                        input = (input - WirelineU2Gain.Keys(0)) * WirelineU2Gain.Values(0) + WirelineU2Steps(0)
                    Case WirelineU2Gain.Keys(1) To WirelineU2Gain.Keys(2)
                        input = (input - WirelineU2Gain.Keys(1)) * WirelineU2Gain.Values(1) + WirelineU2Steps(1)
                    Case WirelineU2Gain.Keys(2) To WirelineU2Gain.Keys(3)
                        input = (input - WirelineU2Gain.Keys(2)) * WirelineU2Gain.Values(2) + WirelineU2Steps(2)
                    Case WirelineU2Gain.Keys(3) To WirelineU2Gain.Keys(4)
                        input = (input - WirelineU2Gain.Keys(3)) * WirelineU2Gain.Values(3) + WirelineU2Steps(3)
                    Case WirelineU2Gain.Keys(4) To WirelineU2Gain.Keys(5)
                        input = (input - WirelineU2Gain.Keys(4)) * WirelineU2Gain.Values(4) + WirelineU2Steps(4)
                    Case WirelineU2Gain.Keys(5) To WirelineU2Gain.Keys(6)
                        input = (input - WirelineU2Gain.Keys(5)) * WirelineU2Gain.Values(5) + WirelineU2Steps(5)
                    Case WirelineU2Gain.Keys(6) To WirelineU2Gain.Keys(7)
                        input = (input - WirelineU2Gain.Keys(6)) * WirelineU2Gain.Values(6) + WirelineU2Steps(6)
                    Case WirelineU2Gain.Keys(7) To WirelineU2Gain.Keys(8)
                        input = (input - WirelineU2Gain.Keys(7)) * WirelineU2Gain.Values(7) + WirelineU2Steps(7)
                    Case WirelineU2Gain.Keys(8) To WirelineU2Gain.Keys(9)
                        input = (input - WirelineU2Gain.Keys(8)) * WirelineU2Gain.Values(8) + WirelineU2Steps(8)
                    Case Else
                        input = (input - WirelineU2Gain.Keys(9)) * WirelineU2Gain.Values(9) + WirelineU2Steps(9)
                End Select
                ' u2 gets a fixed factor of 0.1 instead of an area division. For example, a
                ' segment result of 42 returns 4.2.
                input = input * 0.1
        End Select
        Return input
    End Function

    ''' <summary>
    ''' Its signature lets it be attached as an event handler. It freezes the zero texts and the
    ''' first two ixiy zero and k values into the Wireline fields before calling
    ''' PreProcessDownloadedWirelineData. Because preprocessing runs after the copy, it sees the
    ''' values from this moment, not later edits to the boxes.
    ''' </summary>
    Friend Sub Dump_data(sender As Object, e As EventArgs)
        Wireline_qc_zero = qc_zero.Text
        Wireline_fs_zero = fs_zero.Text
        Wireline_u2_zero = u_zero.Text
        Wireline_zero_ixiy0 = zero_ixiy(0)
        Wireline_zero_ixiy1 = zero_ixiy(1)
        Wireline_k_ixiy0 = k_ixiy(0)
        Wireline_k_ixiy1 = k_ixiy(1)
        PreProcessDownloadedWirelineData()
    End Sub

End Class
