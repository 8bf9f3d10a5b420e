''' <summary>
''' Once loaded, the form shows Mainform.P_sensor_bar in Label2. A 100 ms timer refreshes that
''' value, and it runs from the form's Load until its FormClosing.
''' </summary>
Friend Class CalP
    Sub New()
        InitializeComponent()
    End Sub
    Private Sub Calibration_of_pore_pressure_ressure_sensor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.myTimer.Start()
    End Sub
    Private WithEvents myTimer As New System.Windows.Forms.Timer With {
        .Interval = 100
    }
    Private Sub RefreshTimer_Tick7(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myTimer.Tick
        Label2.Text = Mainform.P_sensor_bar.ToString
    End Sub
    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping here keeps Tick from writing to Label2 once the form is closing.
        myTimer.Stop()
    End Sub

End Class
