' The Settings tab's advanced group restarts the gateway's firmware or reboots its computer through the
' watchdog on port 6001.

<TestFixture>
Public Class WatchdogTests
    ''' <summary>
    ''' Only lines written while the click runs are returned, since the log is read as soon as
    ''' PerformClick returns.
    ''' </summary>
    Private Shared Function StatusAfter(button As Button) As String
        Dim before = Run.Log.Lines.Count
        button.PerformClick()
        Return String.Join(vbLf, Run.Log.Lines.Skip(before))
    End Function

    <SetUp>
    Public Sub ShowTheSettingsTab()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabPage3
    End Sub

    <Test>
    Public Sub RestartAndRebootReachTheWatchdog()
        ' The gateway keeps every watchdog command received, so the count taken here limits the
        ' check to this test's two commands.
        Dim sent = Run.Gateway.WatchdogCommands.Count
        StringAssert.Contains("Restarting BRIRIRO-700 frimware from BRIRIRO-Connect", StatusAfter(Run.Main.BtnRestartBRIRIROCode))
        StringAssert.Contains("Rebooting BRIRIRO-700 from BRIRIRO-Connect", StatusAfter(Run.Main.BtnRestartBRIRIRO))
        ' The commands reach the gateway after the clicks return, so the test waits up to 5 s for
        ' exactly two more.
        Assert.IsTrue(Ui.WaitFor(Function() Run.Gateway.WatchdogCommands.Count = sent + 2, 5))
        CollectionAssert.AreEqual({"restart_script", "restart_bririro"}, Run.Gateway.WatchdogCommands.Skip(sent))
    End Sub

    <Test>
    Public Sub NoWatchdogAtTheAddressIsReportedOffline()
        ' A loopback address where nothing listens: the ping answers, the connection is refused.
        Dim main = Run.Main
        Try
            main.TxtBxBRIRIRO700IP.Text = "127.0.12.12"
            Ui.Answer("Cancel")
            main.BtnChangeIP.PerformClick()
            StringAssert.Contains("BRIRIRO-700 watchdog is offline", StatusAfter(main.BtnRestartBRIRIROCode))
            StringAssert.Contains("BRIRIRO-700 watchdog is offline", StatusAfter(main.BtnRestartBRIRIRO))
        Finally
            ' The gateway's address is put back the same way, so later tests still reach the
            ' gateway.
            main.TxtBxBRIRIRO700IP.Text = Run.Ip
            Ui.Answer("Cancel")
            main.BtnChangeIP.PerformClick()
        End Try
    End Sub

    <TearDown>
    Public Sub BackToTheFirstTab()
        Run.Main.TabControl1.SelectedIndex = 0
    End Sub
End Class
