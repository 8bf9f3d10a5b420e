''' <summary>
''' Shows a battery percentage colored by level, then closes itself about two seconds after loading;
''' LoadDataFromOwner shows the form, which raises Load and starts the stopwatch and polling timer.
''' </summary>
Public Class BatteryPopUp
    Private WithEvents AliveTimer As New Timer() With {.Interval = 150}
    Private AliveStopwatch As New Stopwatch()

    Private Sub BatterPopUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AliveStopwatch.Start()
        AliveTimer.Start()
    End Sub

    Friend Sub LoadDataFromOwner(ByVal BatteryPercentage As Integer)
        Me.Show()

        LabelBatPercentage.Text = BatteryPercentage.ToString() + "%"

        ' Above 40 is green, 26 to 40 yellow, and 25 or less red; for example, 30 shows yellow.
        If BatteryPercentage > 40 Then
            LabelBatPercentage.ForeColor = Color.Green
        ElseIf BatteryPercentage > 25 Then
            LabelBatPercentage.ForeColor = Color.Yellow
        Else
            LabelBatPercentage.ForeColor = Color.Red
        End If
    End Sub

    Private Sub AliveTimer_Handler(sender As Object, e As EventArgs) Handles AliveTimer.Tick
        ' Checked only on each 150 ms tick, so closing can come a tick after 2000 ms.
        If AliveStopwatch.ElapsedMilliseconds >= 2000 Then
            AliveTimer.Stop()
            AliveTimer.Dispose()
            Me.Close()
        End If
    End Sub
End Class
