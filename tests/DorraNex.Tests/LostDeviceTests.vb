' A device, or the whole gateway, stops answering while measuring: the warning window (or the status-bar warning)
' names it, and Reconnect connects again.
Imports System.IO

<TestFixture, Order(5)>
Public Class LostDeviceTests
    ''' <summary>
    ''' Both are shared by the ordered tests below: the tests silence one or the other, and the
    ''' teardown takes active off the bus again.
    ''' </summary>
    Private first, active As BusDevice

    ''' <summary>A second cone on the bus after the first: the cone validated last is the active cone, the first is not.</summary>
    <OneTimeSetUp>
    Public Sub ScanWithTwoCones()
        first = Run.Gateway.Devices.First(Function(d) d.Type.EndsWith("cone"))
        active = New BusDevice With {.Type = "cone", .Id = "A1B60102",
            .CalText = String.Join("_", File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", "cone.cal")))}
        Run.Gateway.Devices.Add(active)
        ' Scanning again makes the program validate the added cone last.
        Steps.ScanAgain()
    End Sub

    Private Shared Function Warning() As Error_form
        ' Returns Nothing while no warning window is open; the tests poll it because the window
        ' opens and closes on its own.
        Return Application.OpenForms.OfType(Of Error_form).FirstOrDefault
    End Function

    <Test, Order(1)>
    Public Sub LostDeviceIsNamedUntilItAnswersAgain()
        ' Log checks in this test look only at lines added after this count.
        Dim mark = Run.Log.Lines.Count
        Run.Gateway.SetSilent(active.Id, True)
        Try
            ' Waiting for non-empty text, not just an open window, makes sure the label has been
            ' filled before it is compared.
            Assert.IsTrue(Ui.WaitFor(Function() Warning() IsNot Nothing AndAlso Warning().Label1.Text <> "", 10), "no warning window: " & Since(mark))
            Assert.AreEqual("Active GSN sensor with ID " & ScanTests.IdText(active) & "1.10 is lost!!", Warning().Label1.Text)
            Run.Log.Expect(ScanTests.IdText(active) & "1.10 is lost", 1, mark)
        Finally
            Run.Gateway.SetSilent(active.Id, False)
        End Try
        Run.Log.Expect("is re-discovered", 10, mark)
        Assert.IsTrue(Ui.WaitFor(Function() Warning() Is Nothing, 10), "the warning window stays: " & Shown())
        ' After the device is re-discovered, measuring has to resume.
        Run.Log.Expect("Ready for CPTest", 30, mark)
    End Sub

    Private Shared Function Since(mark As Integer) As String
        Return String.Join(vbLf, Run.Log.Lines.Skip(mark))
    End Function

    Private Shared Function Shown() As String
        Dim w = Warning()
        If w Is Nothing Then Return "none"
        Return String.Join("|", {w.Label1, w.Label2, w.Label3, w.Label4, w.Label5, w.Label6, w.Label7}.Select(Function(l) l.Text)) & " visible " & w.Visible & " disposed " & w.IsDisposed
    End Function

    ''' <summary>A lost device that is the active one of no role is logged, and no warning blames another device.</summary>
    <Test, Order(2)>
    Public Sub LostInactiveDeviceIsOnlyLogged()
        Dim mark = Run.Log.Lines.Count
        Run.Gateway.SetSilent(first.Id, True)
        Try
            Run.Log.Expect(ScanTests.IdText(first) & "1.10 is lost", 10, mark)
            ' Gives a wrongly raised window one second to appear; the result is ignored and the
            ' next assertion decides.
            Ui.WaitFor(Function() Warning() IsNot Nothing, 1)
            Assert.IsNull(Warning(), "warning window: " & Warning()?.Label5.Text)
        Finally
            Run.Gateway.SetSilent(first.Id, False)
        End Try
        Run.Log.Expect("is re-discovered", 10, mark)
    End Sub

    <Test, Order(3)>
    Public Sub StatusBarWarningNamesTheLostDevice()
        Dim m = Run.Main
        Dim mark = Run.Log.Lines.Count
        ' The warning-status box on TabPage3 sends warnings to the status bar instead of the
        ' window.
        m.TabControl1.SelectedTab = m.TabPage3
        m.ChcKBxWarningStatus.Checked = True
        m.TabControl1.SelectedIndex = 0
        Try
            Run.Gateway.SetSilent(active.Id, True)
            Assert.IsTrue(Ui.WaitFor(Function() m.ToolStripStatusWarningImage.Visible, 10), "no status-bar warning: " & Since(mark))
            Assert.AreEqual(ScanTests.IdText(active) & "1.10 lost", m.ToolStripStatusWarningImage.ToolTipText)
            Assert.IsNull(Warning())
            ' Cleared here to check that the warning goes away; cleared again in Finally in case
            ' an assertion fails first.
            Run.Gateway.SetSilent(active.Id, False)
            Assert.IsTrue(Ui.WaitFor(Function() Not m.ToolStripStatusWarningImage.Visible, 10), "the status-bar warning stays")
        Finally
            Run.Gateway.SetSilent(active.Id, False)
            m.ChcKBxWarningStatus.Checked = False
        End Try
        Run.Log.Expect("Ready for CPTest", 30, mark)
    End Sub

    <Test, Order(4)>
    Public Sub LostConnectionOffersReconnectWhichConnectsAgain()
        Dim mark = Run.Log.Lines.Count
        ' Stopping the gateway cuts the program's connection to it.
        Run.Gateway.Stop()
        Try
            Assert.IsTrue(Ui.WaitFor(Function() Warning() IsNot Nothing AndAlso Warning().BtnReconnect.Visible, 10), "no Reconnect")
            Assert.AreEqual("BRIRIRO700 connection lost", Warning().Label7.Text)
        Finally
            ' Started again before Reconnect is pressed, so reconnecting has something to reach.
            Run.Gateway.Start()
        End Try
        ' Reconnection is logged within 15 seconds, but measuring may take up to 60 seconds to
        ' resume.
        Warning().BtnReconnect.PerformClick()
        Run.Log.Expect("Reconnection success!", 15, mark)
        Run.Log.Expect("Ready for CPTest", 60, mark)
        Assert.IsTrue(Ui.WaitFor(Function() Warning() Is Nothing, 5), "the warning window stays")
    End Sub

    <OneTimeTearDown>
    Public Sub RemoveSecondCone()
        ' Clears every device's silence, even after a failed test, before measuring stops and the
        ' added cone leaves.
        For Each d In Run.Gateway.Devices
            d.Silent = False
        Next
        Steps.StopMeasuring()
        Run.Gateway.Devices.Remove(active)
        ' Closes a warning window that a failed test left open.
        Warning()?.BtnClose.PerformClick()
    End Sub
End Class
