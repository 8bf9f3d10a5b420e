' A device whose calibration lacks its end marker brings the Abort/Retry/Ignore question during the scan: Abort loads
' a calibration file the user picks (when the pick is cancelled, the question comes again), Retry scans again, Ignore
' keeps the device with the calibration it has.
Imports System.IO

<TestFixture, Order(6)>
Public Class BadCalibrationTests
    Private Const Question As String = "Calibration file error, press abort to select a digit cal-file, retry to scan again or ignore to keep using the calibration file."
    Private bad As BusDevice
    Private picked As String

    <OneTimeSetUp>
    Public Sub AddConeWithoutEndMarker()
        Dim lines = File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", "digital_cone_no_endcal.cal"))
        bad = New BusDevice With {.Type = "dcone", .Id = "A1B60199", .CalText = String.Join("_", lines)}
        Run.Gateway.Devices.Add(bad)
        ' The digit file the user keeps for this cone: its calibration lines after the "0|n/a|n/a" marker.
        picked = Path.Combine(Run.Desktop, "Calibration files", "Picked", ScanTests.Serial(bad) & "_digit.csv")
        Directory.CreateDirectory(Path.GetDirectoryName(picked))
        File.WriteAllLines(picked, lines.Skip(1))
    End Sub

    <Test, Order(1)>
    Public Sub AbortLoadsTheCalibrationFileTheUserPicks()
        Dim shown = Ui.Shown.Count
        Ui.Answer("Abort")
        Steps.AnswerFileDialog(picked)
        Steps.ScanAgain()
        CollectionAssert.AreEqual({Question & "|Abort"}, Questions(shown))
        Steps.LiveValuesOf(bad)
        Dim cal = Path.Combine(Run.Desktop, "Calibration files", ScanTests.Serial(bad) & ".cal")
        StringAssert.Contains("SerialNumber=" & ScanTests.Serial(bad), File.ReadAllText(cal))
    End Sub

    <Test, Order(2)>
    Public Sub AbortThenCancelInTheFileDialogLoadsNothingAndAsksAgain()
        Dim shown = Ui.Shown.Count
        Ui.Answer("Abort", "Abort", "Ignore")
        Steps.AnswerFileDialog(Nothing)
        Steps.AnswerFileDialog(Nothing)
        Steps.StopMeasuring()
        Dim said = CloseTests.GatewayLog(Sub()
                                             Run.Main.BtnScan.PerformClick()
                                             Assert.IsTrue(Ui.WaitFor(Function() Questions(shown).Count >= 3, 60), "the question is not asked again")
                                             Ui.WaitFor(Function() False, 3)
                                         End Sub)
        StringAssert.DoesNotContain("NullReferenceException", said)
        CollectionAssert.AreEqual({Question & "|Abort", Question & "|Abort", Question & "|Ignore"}, Questions(shown))
        Assert.IsFalse(Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "DialogForm" AndAlso f.Visible), "the file dialog is open")
        Assert.IsFalse(Run.Main.IsDisposed)
    End Sub

    <Test, Order(3)>
    Public Sub RetryScansAgainAndIgnoreKeepsTheDevice()
        Dim shown = Ui.Shown.Count
        Dim mark = Run.Log.Lines.Count
        Ui.Answer("Retry", "Ignore")
        Steps.ScanAgain()
        CollectionAssert.AreEqual({Question & "|Retry", Question & "|Ignore"}, Questions(shown), String.Join(vbLf, Run.Log.Lines.Skip(mark)))
        Assert.That(Run.Log.Lines.Skip(mark).Count(Function(l) l.Contains("Scanning GeoBUS")), [Is].AtLeast(2))
        Steps.LiveValuesOf(bad)
    End Sub

    ''' <summary>The calibration questions shown after the first count boxes, with the button pressed.</summary>
    Private Shared Function Questions(count As Integer) As IEnumerable(Of String)
        Return Ui.Shown.Skip(count).Where(Function(x) x.StartsWith(Question))
    End Function

    <OneTimeTearDown>
    Public Sub RemoveCone()
        Steps.StopMeasuring()
        Run.Gateway.Devices.Remove(bad)
    End Sub
End Class
