''' <summary>
''' Shows a warning dialog that reads shared status flags on Mainform and turns them into one
''' message line per lost sensor plus one for a lost connection. Load fills the labels once, and
''' Mainform can call Update_from later to refresh them; Update_from also closes the dialog once
''' every line is empty. The reconnect button hands recovery back to Mainform. The close button
''' records which messages were showing in Mainform's no_show flags, then clears the error LED and
''' closes.
''' </summary>
Public Class Error_form
    ''' <summary>
    ''' Set True on Load so other code can tell the dialog has been opened; nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Public error_form_active As Boolean = False
    Private Sub Error_form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        error_form_active = True
        ' Starts hidden, and only a True lost_connection shows it; quick_detect alone shows the
        ' message but not the button.
        BtnReconnect.Visible = False
        PictureBox1.Image = SystemIcons.Warning.ToBitmap()
        ' Each of the six blocks maps one lost flag to one label and sets error_led; Label2 pairs
        ' the ec flag with active_JB_type.
        If Mainform.error_code_lost_cone = True Then
            Label1.Text = "Active GSN sensor with ID " & Mainform.active_cone_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label1.Text = ""
        End If
        If Mainform.error_code_lost_ec = True Then
            Label2.Text = "Active GSN sensor with ID " & Mainform.active_JB_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label2.Text = ""
        End If
        If Mainform.error_code_lost_sheave = True Then
            Label3.Text = "Active GSN sensor with ID " & Mainform.active_sheave_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label3.Text = ""
        End If
        If Mainform.error_code_lost_latch = True Then
            Label4.Text = "Active GSN sensor with ID " & Mainform.active_latch_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label4.Text = ""
        End If
        If Mainform.error_code_lost_bms = True Then
            Label5.Text = "Active GSN sensor with ID " & Mainform.active_bms_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label5.Text = ""
        End If
        If Mainform.error_code_lost_bms2 = True Then
            Label6.Text = "Active GSN sensor with ID " & Mainform.active_bms2_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label6.Text = ""
        End If

        ' Example: quick_detect True and lost_connection False gives Label7 text and a status
        ' update but no button, and this branch never sets error_led.
        If Mainform.lost_connection = True Or Mainform.quick_detect = True Then
            Mainform.Update_reconnect_status("BRIRIRO700 connection lost")
            Label7.Text = "BRIRIRO700 connection lost"
            If Mainform.lost_connection = True Then
                BtnReconnect.Visible = True
                ' After a click the text stays "Reconnecting", so later refreshes leave the button
                ' disabled.
                If Not BtnReconnect.Text = "Reconnecting" Then
                    BtnReconnect.Enabled = True
                End If
            End If
        Else
            Label7.Text = ""
        End If

        Me.MaximizeBox = False
        Me.MinimizeBox = False
    End Sub
    ''' <summary>
    ''' Repeats the label logic from Load without hiding the button again, then checks whether
    ''' anything is left to show.
    ''' </summary>
    Friend Sub Update_from()
        If Mainform.error_code_lost_cone = True Then
            Label1.Text = "Active GSN sensor with ID " & Mainform.active_cone_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label1.Text = ""
        End If
        If Mainform.error_code_lost_ec = True Then
            Label2.Text = "Active GSN sensor with ID " & Mainform.active_JB_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label2.Text = ""
        End If
        If Mainform.error_code_lost_sheave = True Then
            Label3.Text = "Active GSN sensor with ID " & Mainform.active_sheave_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label3.Text = ""
        End If
        If Mainform.error_code_lost_latch = True Then
            Label4.Text = "Active GSN sensor with ID " & Mainform.active_latch_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label4.Text = ""
        End If
        If Mainform.error_code_lost_bms = True Then
            Label5.Text = "Active GSN sensor with ID " & Mainform.active_bms_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label5.Text = ""
        End If
        If Mainform.error_code_lost_bms2 = True Then
            Label6.Text = "Active GSN sensor with ID " & Mainform.active_bms2_type & " is lost!!"
            Mainform.error_led = True
        Else
            Label6.Text = ""
        End If


        If Mainform.lost_connection = True Or Mainform.quick_detect = True Then
            Mainform.Update_reconnect_status("BRIRIRO700 connection lost")
            Label7.Text = "BRIRIRO700 connection lost"
            If Mainform.lost_connection = True Then
                BtnReconnect.Visible = True
                If Not BtnReconnect.Text = "Reconnecting" Then
                    BtnReconnect.Enabled = True
                End If
            End If
        Else
            Label7.Text = ""
        End If

        ' All seven labels must be empty before the LED clears and the dialog closes; while any
        ' sensor or connection message remains, error_led keeps its value.
        If Label1.Text = "" And Label2.Text = "" And Label3.Text = "" And Label4.Text = "" And Label5.Text = "" And Label6.Text = "" And Label7.Text = "" Then
            Mainform.error_led = False
            Me.Close()
        End If
    End Sub
    Private Sub BtnReconnect_Click(sender As Object, e As EventArgs) Handles BtnReconnect.Click
        ' Disabling before the handler call means a second click cannot start another reconnect.
        BtnReconnect.Text = "Reconnecting"
        BtnReconnect.Enabled = False

        Mainform.Lost_connection_handler()
        ' quick_detect is cleared only after Lost_connection_handler returns.
        Mainform.quick_detect = False
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Only the non-empty labels set their no_show flags, so a sensor that was not shown stays
        ' unsuppressed.
        If Not Label1.Text = "" Then
            Mainform.active_cone_no_show = True
        End If
        If Not Label2.Text = "" Then
            Mainform.active_jb_no_show = True
        End If
        If Not Label3.Text = "" Then
            Mainform.active_sheave_no_show = True
        End If
        If Not Label4.Text = "" Then
            Mainform.active_latch_no_show = True
        End If
        If Not Label5.Text = "" Then
            Mainform.active_bms_no_show = True
        End If
        If Not Label6.Text = "" Then
            Mainform.active_bms2_no_show = True
        End If

        ' Clears the LED whatever is still showing, unlike Update_from, which waits for all labels
        ' to be empty.
        Mainform.error_led = False
        Me.Close()
    End Sub

End Class
