''' <summary>
''' Validation window opened by Validate_form_show and Calibratie_pp. Shows the cone and load cell
''' being validated and the live load cell value (validate_lc_kn in kN, or P_sensor_bar in bar for
''' a pressure sensor), refreshed every 100 ms while the dump thread writes the log to log_link.
''' "Zero" asks for a load cell zero; "Process" turns the log into a workbook through Post_cal.
''' </summary>
Friend Class Validate
    Private WithEvents myTimer As New Timer With {.Interval = 100}

    Private Sub Validate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblCone.Text = Mainform.validated_cone
        LblLoadcell.Text = Mainform.validate_lc_id
        LblUnit.Text = If(Mainform.is_force_lc, "Load [kN]", "Pressure [bar]")
        LblLog.Text = Mainform.log_link & ".csv"
        myTimer.Start()
    End Sub

    Private Sub MyTimer_Tick(sender As Object, e As EventArgs) Handles myTimer.Tick
        LblValue.Text = If(Mainform.is_force_lc, Mainform.validate_lc_kn, Mainform.P_sensor_bar.ToString())
    End Sub

    Private Sub BtnZero_Click(sender As Object, e As EventArgs) Handles BtnZero.Click
        Mainform.zero_lc = True
    End Sub

    Private Sub BtnProcess_Click(sender As Object, e As EventArgs) Handles BtnProcess.Click
        Mainform.Post_cal(Mainform.log_link)
    End Sub

    Private Sub Validate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        myTimer.Stop()
    End Sub
End Class
