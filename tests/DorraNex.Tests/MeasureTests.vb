' Measuring: Start shows live values, GPS, depth pulses and link quality and writes the raw log; Stop ends it;
' records for CPTest go to the serial port chosen in the settings, and measuring goes on when it cannot be opened.
Imports System.IO
Imports System.IO.Ports

<TestFixture, Order(4)>
Public Class MeasureTests
    Private cone, jb As TableLayoutPanel
    Private coneId As String

    <OneTimeSetUp>
    Public Sub ScanThenStop()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabPage3
        Run.Main.ChckBxCommunicationQuality.Checked = True
        Steps.ScanAgain()
        Steps.StopMeasuring()
        Dim c = Run.Gateway.Devices.First(Function(d) d.Type.EndsWith("cone"))
        coneId = c.Id
        cone = Steps.Row(Run.Main, ScanTests.IdText(c))
        jb = Steps.Row(Run.Main, ScanTests.IdText(Run.Gateway.Devices.First(Function(d) d.Type = "junctionbox")))
    End Sub

    <Test, Order(1)>
    Public Sub StartShowsLiveValuesAndStopEndsThem()
        Dim m = Run.Main
        Dim mark = Run.Log.Lines.Count
        Dim startedAt = DateTime.Now.AddSeconds(-1)
        m.BtnStart.PerformClick()
        Run.Log.Expect("Ready for CPTest", 20, mark)
        Dim qc = Steps.Cell(cone, "qc [Raw]"), pulses = Steps.Cell(jb, "Pulses")
        Assert.IsTrue(Ui.WaitFor(Function() Steps.Cell(cone, "qc [Raw]") <> qc AndAlso Steps.Cell(jb, "Pulses") <> pulses, 5), "no live values")
        ' The gateway's GPS fix (52°12.35' N, 4°52.12' E) in decimal degrees, the link quality in the status bar.
        Assert.IsTrue(Ui.WaitFor(Function() m.lb_lat.Text.StartsWith("52.20"), 5), m.lb_lat.Text)
        Assert.AreEqual("4.868723", m.lb_lng.Text)
        Assert.IsTrue(Ui.WaitFor(Function() m.ToolStripStatusLabelCommunication.Visible AndAlso m.ToolStripStatusLabelCommunication.Text = "100", 5),
                      "quality " & m.ToolStripStatusLabelCommunication.Text)
        ' The raw log of this run holds the devices' packets.
        Dim log = New DirectoryInfo(m.TxtBxRawDataLocation.Text.Replace("\", "/")).GetFiles("BRIRIRO-700_log*.csv").
            Where(Function(f) f.CreationTime >= startedAt).OrderBy(Function(f) f.LastWriteTime).LastOrDefault
        Assert.IsNotNull(log, "no raw log")
        Assert.IsTrue(Ui.WaitFor(Function() Steps.ReadShared(log.FullName).Contains("|" & coneId), 5), "no cone packets in " & log.Name)

        m.BtnStop.PerformClick()
        Run.Log.Expect("Communication stopped", 5, mark)
        qc = Steps.Cell(cone, "qc [Raw]")
        Ui.WaitFor(Function() False, 1)
        Assert.AreEqual(qc, Steps.Cell(cone, "qc [Raw]"))
        Assert.IsTrue(m.BtnStart.Enabled AndAlso m.BtnScan.Enabled)
    End Sub

    ''' <summary>A port the machine listed (a USB adapter, a virtual pair: Mono cannot open a pseudo-terminal) that cannot be
    ''' opened when measuring starts: the log says so, nothing goes to CPTest and measuring goes on.</summary>
    <Test, Order(2)>
    Public Sub MeasuringGoesOnWhenTheCPTestPortCannotBeOpened()
        Dim m = Run.Main
        Dim saved = Steps.SaveRegistry()
        Dim platformPort = New SerialPort().PortName
        Steps.StopMeasuring()
        m.TabControl1.SelectedTab = m.TabPage3
        m.COMPortSelect.Items.Add("/dev/ttyGone0")
        Try
            m.COMPortSelect.SelectedItem = "/dev/ttyGone0"
            m.TabControl1.SelectedIndex = 0
            Dim mark = Run.Log.Lines.Count
            m.BtnStart.PerformClick()
            Run.Log.Expect("CPTest data is unavailable, because the selected COM-port is blocked", 10, mark)
            Run.Log.Expect("Ready for CPTest", 10, mark)
            Dim depth = m.lb_depth.Text, qc = Steps.Cell(cone, "qc [Raw]")
            Assert.IsTrue(Ui.WaitFor(Function() Steps.Cell(cone, "qc [Raw]") <> qc, 5), "no live values")
            Assert.AreEqual(depth, m.lb_depth.Text, "a record went out to CPTest")
        Finally
            Steps.StopMeasuring()
            ' Back to this platform's first port when listed (else the gone one, which opens no more than an absent port).
            If m.COMPortSelect.Items.Contains(platformPort) Then
                m.COMPortSelect.SelectedItem = platformPort
                m.COMPortSelect.Items.Remove("/dev/ttyGone0")
            End If
            Steps.RestoreRegistry(saved)
            m.TabControl1.SelectedIndex = 0
        End Try
    End Sub

    <OneTimeTearDown>
    Public Sub StopMeasuring()
        Steps.StopMeasuring()
        Run.Main.ChckBxCommunicationQuality.Checked = False
    End Sub
End Class
