''' <summary>
''' Shows Mainform.P_sensor_bar in Label2, refreshed every 100 ms by a Windows Forms timer that
''' starts when the form loads and stops when it closes.
''' </summary>
Friend Class CalP
    Private Sub Calibration_of_pore_pressure_ressure_sensor_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        myTimer.Start()

    End Sub
    Private WithEvents myTimer As New Timer With {.Interval = 100}

    Private Sub RefreshTimer_Tick7(sender As Object, e As EventArgs) Handles myTimer.Tick
        Label2.Text = Mainform.P_sensor_bar.ToString()
    End Sub
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        myTimer.Stop()

    End Sub
End Class
