Public Class WirelinePreTestInfoForm
    Dim FromOrcaControls As Boolean
    Public Sub New(ByVal FromOrcaControlsInput As Boolean)
        FromOrcaControls = FromOrcaControlsInput
        InitializeComponent()
    End Sub

    Private Sub Load_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Mainform.Stopbutton()


            TxtBxVesselName.Text = My.Settings.OrcaVesselName
            TxtBxBoreHoleNumber.Text = My.Settings.OrcaBoreHoleID
            ' Offers the next test number: a saved sequence of 4 appears as 5. Because the click
            ' handler saves whatever is in the box, accepting the suggestion moves the stored
            ' count up by one each run.
            TxtBxBoreHoleSequenceNumber.Text = (My.Settings.OrcaTestSequence + 1).ToString
            TxtBxCPTStatyDepth.Text = (My.Settings.OrcaCPTStartDepth).ToString
            TxtBxOperator.Text = My.Settings.OrcaOperator
            TxtBxProjectID.Text = My.Settings.OrcaProjectName
            TxtBxLocation.Text = My.Settings.Location
        Catch ex As Exception
            ' If Stopbutton or any settings read throws, the remaining boxes are left unfilled and
            ' the error only goes to the console.
            Console.WriteLine(ex.Message)
        End Try

    End Sub

    Private Sub TxtBxBoreHoleSequenceNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxBoreHoleSequenceNumber.KeyPress
        ' Backspace (8) is always let through. Any other key outside '0' to '9' (48 to 57) is
        ' swallowed, so signs and decimal separators cannot be typed.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub TxtBxCPTStatyDepth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxCPTStatyDepth.KeyPress
        ' Same digit-only filter as the sequence box, so depths are typed in whole metres.
        If Asc(e.KeyChar) <> 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub BtnStartWirelineRecording_Click(sender As Object, e As EventArgs) Handles BtnStartWirelineRecording.Click
        Try
            My.Settings.Location = TxtBxLocation.Text
            My.Settings.OrcaVesselName = TxtBxVesselName.Text
            My.Settings.OrcaBoreHoleID = TxtBxBoreHoleNumber.Text
            ' Empty or non-numeric text throws FormatException, and a value beyond Int32 throws
            ' OverflowException. The catch then shows the message and the form stays open. Lines
            ' above have already changed the in-memory settings, but Save has not run.
            My.Settings.OrcaTestSequence = Convert.ToInt32(TxtBxBoreHoleSequenceNumber.Text)
            My.Settings.OrcaCPTStartDepth = Convert.ToDouble(TxtBxCPTStatyDepth.Text)
            My.Settings.OrcaOperator = TxtBxOperator.Text
            My.Settings.OrcaProjectName = TxtBxProjectID.Text
            ' Swaps any apostrophe that got past the key filter, such as pasted text, for a double
            ' quote.
            My.Settings.OrcaRemark = (TxtBxRemark.Text).Replace("'", """")
            My.Settings.Save()
            ' Settings are saved before the main form starts offline mode. Close runs only if
            ' Start_offline returns without throwing.
            Mainform.Start_offline(sender, e)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Incorrect information entered", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TxtBxRemark_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxRemark.KeyPress
        ' InStr gives the character's position in the two-character set, so a result above zero
        ' means an apostrophe or comma, which is blocked.
        If InStr("',", e.KeyChar) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtBxLocation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxLocation.KeyPress
        If InStr("',", e.KeyChar) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtBxOperator_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxOperator.KeyPress
        If InStr("',", e.KeyChar) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtBxProjectID_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxProjectID.KeyPress
        If InStr("',", e.KeyChar) > 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtBxVesselName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtBxVesselName.KeyPress
        If InStr("',", e.KeyChar) > 0 Then
            e.Handled = True
        End If
    End Sub
End Class
