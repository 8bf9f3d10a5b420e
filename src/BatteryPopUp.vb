Public Class BatteryPopUp


	''' <summary>
	''' Ticks every 150 ms, so the window closes on the first tick at or after two seconds, up to
	''' 150 ms late.
	''' </summary>
	Private WithEvents AliveTimer As Timer = New Timer With {.Interval = 150}
	Private AliveStopwatch As New Stopwatch


	Private Sub BatterPopUp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		AliveStopwatch.Start()
		AliveTimer.Start()
	End Sub


	Friend Sub LoadDataFromOwner(ByVal BatteryPercentage As Integer)
		' Show raises Load on first display, starting the countdown.
		Me.Show()
		LabelBatPercentage.Text = BatteryPercentage.ToString + "%"

		' Strict comparisons: 41 and up is green, 26 to 40 yellow, 25 or below red.
		If BatteryPercentage > 40 Then
			LabelBatPercentage.ForeColor = Color.Green
		ElseIf BatteryPercentage > 25 Then
			LabelBatPercentage.ForeColor = Color.Yellow
		Else
			LabelBatPercentage.ForeColor = Color.Red
		End If
	End Sub

	Private Sub AliveTimer_Handler(sender As Object, e As EventArgs) Handles AliveTimer.Tick
		If AliveStopwatch.ElapsedMilliseconds >= 2000 Then
			AliveTimer.Stop()
			AliveTimer.Dispose()
			Me.Close()
		End If

	End Sub
End Class
