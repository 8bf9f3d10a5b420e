' The UXO inclination test on the UXO tab, which a scan shows when it finds a UXO inclinometer.
Imports System.IO

<TestFixture>
Public Class UxoTests
    Private Shared ReadOnly Folder As String = Path.Combine(Run.Desktop, "Raw data", "UXO")
    Private uxo As BusDevice

    <OneTimeSetUp>
    Public Sub ScanWithAUxoInclinometer()
        uxo = New BusDevice With {.Type = "uxo", .Id = "A1B60B01", .CalText = String.Join("_", File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", "uxo.cal")))}
        Run.Gateway.Devices.Add(uxo)
        Assert.IsTrue(Ui.Scan())
        Assert.IsTrue(Run.Main.TabControl1.TabPages.Contains(Run.Main.TabUXO))
        Run.Main.TabControl1.SelectedTab = Run.Main.TabUXO
        Run.Main.TxtBxPuls2cmUXO.Text = "23"
        ' As a user does, the test starts once the tab shows the tool's tilt (zeroing reads its latest reply).
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.TxtBxUXOIx.Text <> "", 10), "the tool's tilt")
    End Sub

    ''' <summary>Presses "Stop test" and waits for the CSV to be written.</summary>
    Private Shared Sub StopTest()
        Run.Main.BtnStopUXOTest.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.ToolStripStatusLabel1.Text = "Output file written", 10))
    End Sub

    <Test>
    Public Sub TestRecordsInclinationAgainstDepthInItsCsv()
        Dim main = Run.Main
        main.TxtBxUxoTestName.Text = "Borehole 7"
        main.ChckBxUXODepthReset.Checked = True
        main.ChckBxUXOInclinoReset.Checked = True
        main.TxtBxUXOAngleMin.Text = "-5"
        main.BtnStartUXOTest.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() main.ToolStripStatusLabel1.Text = "Inclino zeroed", 10), main.ToolStripStatusLabel1.Text)
        ' After zeroing, the tool's present tilt reads as upright; the depth grows from zero.
        Dim ix = main.TxtBxUXOIx.Text
        Assert.IsTrue(Ui.WaitFor(Function() main.TxtBxUXOIx.Text <> ix AndAlso Val(main.TxtBxUXODepth.Text) > 0.04, 10), main.TxtBxUXODepth.Text)
        Assert.That(CDbl(main.TxtBxUXOIx.Text), [Is].InRange(-0.5, 0.5))
        Assert.That(CDbl(main.TxtBxUXOIy.Text), [Is].InRange(-0.5, 0.5))
        Assert.AreEqual(-5, main.ChrtUXO.ChartAreas("ChartArea1").AxisX.Minimum)
        StopTest()
        Dim rows = File.ReadAllLines(Path.Combine(Folder, "Borehole 7.csv"))
        Assert.AreEqual("Ix[°],Iy[°],Itot[°],Depth[m],Time[Seconds:hundredth of a second]", rows(0))
        Dim values = rows.Skip(1).Select(Function(r) r.Split(","c)).ToList
        Assert.That(values.Count, [Is].GreaterThan(10))
        ' Depth starts at the zeroed depth and grows with the junction box's pulses (2 cm/s at 23 pulses per cm).
        Assert.That(Val(values.First()(3)), [Is].LessThan(0.05))
        Assert.That(Val(values.Last()(3)), [Is].GreaterThan(Val(values.First()(3))))
        Assert.That(values.Select(Function(v) Math.Abs(Val(v(2)) - Math.Sqrt(Val(v(0)) ^ 2 + Val(v(1)) ^ 2))).Max, [Is].LessThan(0.000001))
    End Sub

    <Test>
    Public Sub ExistingTestNameAsksForANewOne()
        Dim main = Run.Main
        File.WriteAllText(Path.Combine(Folder, "Borehole 8.csv"), "")
        main.TxtBxUxoTestName.Text = "Borehole 8"
        Dim okWhileTaken As Boolean
        ' The question comes in the Cal_number window: a free name enables OK, Cancel starts nothing.
        Dim answers As New Queue(Of String)({"Borehole 9", "Cancel"})
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim ask = Application.OpenForms.OfType(Of Cal_number).FirstOrDefault(Function(f) f.Visible)
                                    If ask Is Nothing OrElse answers.Count = 0 Then Return
                                    Dim reply = answers.Dequeue()
                                    If reply = "Cancel" Then ask.Cancel.PerformClick() : Return
                                    okWhileTaken = ask.OK.Enabled
                                    ask.PasswordTextBox.Text = reply
                                    ask.OK.PerformClick()
                                End Sub
        answer.Start()
        Try
            main.BtnStartUXOTest.PerformClick()
            Assert.IsFalse(okWhileTaken)
            Assert.AreEqual("Borehole 9", main.TxtBxUxoTestName.Text)
            Assert.IsTrue(main.BtnStopUXOTest.Enabled)
            StopTest()
            FileAssert.Exists(Path.Combine(Folder, "Borehole 9.csv"))
            main.BtnStartUXOTest.PerformClick()
            Assert.IsFalse(main.BtnStopUXOTest.Enabled)
            Assert.AreEqual("Output file written", main.ToolStripStatusLabel1.Text)
        Finally
            answer.Dispose()
        End Try
    End Sub

    <OneTimeTearDown>
    Public Sub StopAndTakeTheInclinometerOff()
        ' Communication stops before the device leaves the bus, so the program misses no device.
        Run.Main.TabControl1.SelectedIndex = 0
        Run.Main.BtnStop.PerformClick()
        Run.Gateway.Devices.Remove(uxo)
    End Sub
End Class
