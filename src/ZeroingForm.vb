''' <summary>
''' Runs a timed zeroing of the unloaded cone. The start button stamps StartZeroDate on the newest
''' dbo.Wireline row and starts a background worker that turns the stopwatch's elapsed time into bar
''' progress. When the bar reaches 100, or the worker is cancelled, ZeroingFormClose stamps
''' StopZeroDate, restores the cursor, shows Wireline and closes this form. Worker-thread calls
''' reach the controls through the Invoke wrappers.
''' </summary>
Public Class ZeroingForm

    Private Sub ZeroingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Watch starts running when the field is initialised, so it is halted here, keeping its
        ' elapsed time, until the start button restarts it.
        Watch.Stop()
        CenterToParent()
        ChangeCursor(0)
    End Sub
    Private Watch As Stopwatch = Stopwatch.StartNew()
    ''' <summary>
    ''' Milliseconds per percent of progress: 200 ms × 100 = 20000 ms, so zeroing lasts 20 s, and
    ''' 5000 ms elapsed shows 25.
    ''' </summary>
    Private ZeroTime As Integer = 200

    Friend Delegate Sub UpdateProgressBarDelegate(ByVal input As Integer)
    Private Sub UpdateProgressBar(ByVal Input As Integer)
        If Me.InvokeRequired = True Then
            'adds itself to the message loop with input as parameter
            Me.Invoke(New UpdateProgressBarDelegate(AddressOf UpdateProgressBar), New Object() {Input})
            Exit Sub
        End If
        ' Setting Value above the bar's Maximum, 100 by default, would throw.
        If Input > 100 Then
            Input = 100
        End If
        PrgrssBrZeroing.Value = Input
    End Sub


    Friend Delegate Sub ZeroingFormCloseDelegate()
    Private Sub ZeroingFormClose()
        If Me.InvokeRequired = True Then
            'adds itself to the message loop
            Me.Invoke(New ZeroingFormCloseDelegate(AddressOf ZeroingFormClose))
            Exit Sub
        End If
        Try
            BckgrndWrkrUpdateProgress.CancelAsync()
            Mainform.ChangeTxtBoxStatusLog("Stopped wireline pre-test zeroing" + vbNewLine)
            Using SQLdbConnection As New SqlClient.SqlConnection(Mainform.SQLFileConnectionString)
            SQLdbConnection.Open()
            ' Targets the row with the highest ID, and on an empty table it updates nothing
            ' without error. The date is stored via ToString, so its text follows the current
            ' culture.
            Dim SQLCommand As String = "UPDATE dbo.Wireline SET StopZeroDate = @StopZeroDate WHERE ID= (SELECT MAX(ID) FROM dbo.Wireline)"
            Dim UpdateDB As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLCommand, SQLdbConnection)
            UpdateDB.Parameters.AddWithValue("@StopZeroDate", DateTime.Now.ToString)
            Dim SQLrd As Integer = UpdateDB.ExecuteNonQuery()
            SQLdbConnection.Close()
            End Using
            ChangeCursor(0)
            Wireline.Show()
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ZeroingFormClose", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BckgrndWrkrUpdateProgress_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BckgrndWrkrUpdateProgress.DoWork
        Try
            Dim CurrentProgress As Integer

            Do
                ' CInt rounds half to even, so 10100 ms / 200 = 50.5 becomes 50.
                CurrentProgress = CInt(Watch.Elapsed.TotalMilliseconds / ZeroTime)
                If CurrentProgress > 100 Then CurrentProgress = 100
                Call UpdateProgressBar(CurrentProgress)
                ' Polls with no wait, marshalling one bar update per pass, and checks for
                ' cancellation only while below 100.
                If CurrentProgress < 100 Then
                    If BckgrndWrkrUpdateProgress.CancellationPending Then
                        e.Cancel = True
                        Exit Do
                    End If
                    Continue Do
                End If
                Exit Do
            Loop
            ' Reached on completion and on cancellation alike, so the stop date is always written
            ' once the loop ends.
            ZeroingFormClose()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "BckgrndWrkrUpdateProgress_DoWork", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Friend Delegate Sub ChangeCursorDelegate(ByVal State As Integer)
    Friend Sub ChangeCursor(ByVal state As Integer)
        If Me.InvokeRequired = True Then
            'adds itself to the message loop
            Me.Invoke(New ChangeCursorDelegate(AddressOf ChangeCursor), New Object() {state})
            Exit Sub
        End If
        Select Case state
            Case 0
                Me.Cursor = Cursors.Default
            Case 1
                Me.Cursor = Cursors.WaitCursor
        End Select

    End Sub

    Private Sub BtnStartZero_Click(sender As Object, e As EventArgs) Handles BtnStartZero.Click
        Try
            Mainform.ChangeTxtBoxStatusLog("Staring wireline pre-test zeroing" + vbNewLine)
            ChangeCursor(1)
            ' The worker starts before Restart, which clears the elapsed time kept since Load. The
            ' later Start call has no effect because the watch is already running.
            Call BckgrndWrkrUpdateProgress.RunWorkerAsync()
            Watch.Restart()
            Using SQLdbConnection As New SqlClient.SqlConnection(Mainform.SQLFileConnectionString)
            SQLdbConnection.Open()
            Dim SQLCommand As String = "UPDATE dbo.Wireline SET StartZeroDate = @StartZeroDate WHERE ID= (SELECT MAX(ID) FROM dbo.Wireline)"
            Dim UpdateDB As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLCommand, SQLdbConnection)
            UpdateDB.Parameters.AddWithValue("@StartZeroDate", DateTime.Now.ToString)
            Dim SQLrd As Integer = UpdateDB.ExecuteNonQuery()
            SQLdbConnection.Close()
            End Using
            Watch.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "BtnStartZero_Click", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
