' A device row's "Validate" and "Calibrate" start the validation or calibration log and open the Validate
' window; "Calibrate" on a pressure sensor also opens CalP with the live pressure.
Imports System.IO

''' <summary>
''' Tests run in the order set on each one, all behind the advanced-mode key check that the fixture
''' opens once and closes at the end. Each test scans a bus of chosen devices with Advanced.ScanBus,
''' presses a button in a device row's cells (column 4 for Validate, column 5 for Calibrate), then
''' checks the Validate or CalP window and the CSV logs in the Validation folder. The order matters:
''' the second test turns calibration mode on and off again, and the last test rescans without the
''' load cell the third test used.
''' </summary>
<TestFixture>
Public Class ValidationTests
    ''' <summary>
    ''' Bus id of the pressure sensor; packets carrying it in the calibration log end with "|" and
    ''' this id.
    ''' </summary>
    Private Const Pressure = "A1B60C01"
    Private ReadOnly folder As String = Path.Combine(Run.Desktop, "Raw data", "Validation")

    <OneTimeSetUp>
    Public Sub BeginBehindTheKeyCheck()
        Advanced.Open()
    End Sub

    <OneTimeTearDown>
    Public Sub CloseWindows()
        ' The windows are copied to a list first, because closing a form removes it from OpenForms
        ' while it is being enumerated.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is Validate OrElse TypeOf x Is CalP).ToList
            f.Close()
        Next
        ' Disable_Cal is pressed only when Enable_cal is disabled, so a calibration mode left on
        ' by an interrupted second test is turned off for later fixtures.
        If Not Run.Main.Enable_cal.Enabled Then Advanced.Press(Run.Main.Disable_Cal)
        Advanced.Close()
    End Sub

    ''' <summary>
    ''' Waits up to 3 s for a Validate window and takes the last one opened; if none appears, Last
    ''' throws and the test fails here.
    ''' </summary>
    Private Function Window() As Validate
        Ui.WaitFor(Function() Application.OpenForms.OfType(Of Validate).Any(), 3)
        Return Application.OpenForms.OfType(Of Validate).Last
    End Function

    ''' <summary>The newest log of the Validation folder whose name starts so, once it holds the text.</summary>
    Private Function Log(prefix As String, text As String) As String
        Dim content = ""
        Ui.WaitFor(Function()
                       ' The log whose name sorts last is taken as the newest; Nothing before any
                       ' log exists reads as empty text.
                       Dim f = Directory.GetFiles(folder, prefix & "*.csv").OrderBy(Function(n) n).LastOrDefault
                       ' ReadShared lets the program keep appending while the test reads.
                       content = If(f Is Nothing, "", Steps.ReadShared(f))
                       Return content.Contains(text)
                   End Function, 15)
        ' After 15 s without the text, the last content read is still returned, and the caller's
        ' Contains checks then fail with it.
        Return content
    End Function

    Private Shared Function Between(text As String, low As Double, high As Double) As Boolean
        Dim v As Double
        ' Text that does not parse as a number, such as the "-" shown before a first value, counts
        ' as out of range.
        Return Double.TryParse(text, v) AndAlso v >= low AndAlso v <= high
    End Function

    <Test, Order(1)>
    Public Sub ValidateWithoutAConeSaysConeInfoMissing()
        ' Only the pressure sensor is on the bus, so there is no cone for Validate to report.
        Assert.IsTrue(Advanced.ScanBus("Ready for cone validation", Advanced.Device("psensor", Pressure, "pressure_sensor.cal")))
        Assert.IsFalse(Advanced.Cell("PS.5101", 5).Enabled, "Calibrate waits for the 200 bar/kN mode")
        ' The OK answer is queued before the click because the message box is modal and blocks
        ' PerformClick.
        Ui.Answer("OK")
        CType(Advanced.Cell("PS.5101", 4), Button).PerformClick()
        Assert.AreEqual("Error! - cone info missing|OK", Ui.Shown.Last)
        Assert.IsFalse(Application.OpenForms.OfType(Of Validate).Any())
    End Sub

    <Test, Order(2)>
    Public Sub CalibrateOnAPressureSensorLogsAndShowsTheLivePressure()
        Advanced.StopCommunication()
        Advanced.Password = AdvancedModeTests.RightPassword
        Assert.IsTrue(Advanced.Press(Run.Main.Enable_cal, "Calibration for 200 bar/kN pressure sensor is enabled"))
        Assert.IsTrue(Advanced.ScanBus("Ready for cone validation", Advanced.Device("psensor", Pressure, "pressure_sensor.cal")))
        Assert.IsTrue(Ui.WaitFor(Function() Advanced.Cell("PS.5101", 2).Text <> "-", 5), "live pressure")
        Dim calibrate = CType(Advanced.Cell("PS.5101", 5), Button)
        Assert.IsTrue(calibrate.Enabled)
        calibrate.PerformClick()
        Dim w = Window()
        Assert.AreEqual("Pressure [bar]", w.LblUnit.Text)
        StringAssert.StartsWith("PS.5101", w.LblLoadcell.Text)
        ' (raw - ZeroValue) x 200 bar / 2000000: the stand-in's sensor swings between 10 and 30 bar.
        Assert.IsTrue(Ui.WaitFor(Function() Between(w.LblValue.Text, 10, 30), 3), "Validate shows " & w.LblValue.Text)
        Dim p = Application.OpenForms.OfType(Of CalP).Single
        Assert.IsTrue(Ui.WaitFor(Function() Between(p.Label2.Text, 10, 30), 3), "CalP shows " & p.Label2.Text)
        Dim text = Log("BRIRIRO-700_cal", "|" & Pressure)
        StringAssert.Contains("E|P loadcell geobus id\" & Pressure, text)
        StringAssert.Contains("E|Loadcell zero\8388608", text)
        StringAssert.Contains("|" & Pressure, text, "the sensor's packets")
        Assert.IsTrue(Advanced.Press(Run.Main.Disable_Cal, "Calibration for 200 bar/kN pressure sensor is disabled"))
    End Sub

    <Test, Order(3)>
    Public Sub ValidateOnALoadCellLogsConeAndLoadAndZeroes()
        Assert.IsTrue(Advanced.ScanBus("Ready for cone validation", Advanced.Device("dcone", "A1B60101", "digital_cone.cal"), Advanced.Device("loadcell", "A1B60B01", "load_cell.cal")))
        ' A cell shows "-" until the row receives its first live value.
        Assert.IsTrue(Ui.WaitFor(Function() Advanced.Cell("LC.5001", 2).Text <> "-", 5), "live load")
        CType(Advanced.Cell("LC.5001", 4), Button).PerformClick()
        Dim w = Window()
        StringAssert.StartsWith("DS15P.2041", w.LblCone.Text)
        StringAssert.StartsWith("LC.5001", w.LblLoadcell.Text)
        Assert.AreEqual("Load [kN]", w.LblUnit.Text)
        ' (raw - ZeroValue) x 100 kN / 1000000: 10 .. 30 kN; after Zero about 0.
        Assert.IsTrue(Ui.WaitFor(Function() Between(w.LblValue.Text, 10, 30), 3), "Validate shows " & w.LblValue.Text)
        ' Zero takes the present raw reading as the new zero, so the shown load drops to about 0.
        w.BtnZero.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() Between(w.LblValue.Text, -2, 2), 3), "zeroed: " & w.LblValue.Text)
        ' Waits until the column header line is followed by at least one further "E|" line.
        Dim text = Log("BRIRIRO-700_log", "E|LC raw|qc_raw|fs_raw|u2_raw|ix_deg|iy_deg" & vbNewLine & "E|")
        StringAssert.Contains("E|Calibrated cone id|DS15P.2041", text)
        StringAssert.Contains("E|Loadcell raw2kn gain|0.0001", text)
        Dim logFile = Directory.GetFiles(folder, "BRIRIRO-700_log*.csv").OrderBy(Function(n) n).Last
        StringAssert.EndsWith(Path.GetFileName(logFile), w.LblLog.Text)
        ' "No" is queued for the question that processing asks once the workbook is written.
        Ui.Answer("No")
        w.BtnProcess.PerformClick()
        Assert.AreEqual("Data is ready, do you want to open it?|No", Ui.Shown.Last)
        ' The workbook's load column starts with the log's first sample: (raw - zero) x gain of the log's header.
        Dim lines = text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList
        ' Reads the value field of an "E|label|value" header line.
        Dim header = Function(label As String) CDbl(lines.First(Function(l) l.StartsWith("E|" & label & "|")).Split("|"c)(2))
        Dim first = CDbl(lines(lines.IndexOf("E|LC raw|qc_raw|fs_raw|u2_raw|ix_deg|iy_deg") + 1).Split("|"c)(2))
        Dim raw = PostProcessTests.Sheet(logFile.Replace(".csv", "_calc.xlsx"), "Raw")
        ' For example, a first raw sample of 1200000 with a zero of 1000000 and the gain of 0.0001
        ' gives (1200000 - 1000000) x 0.0001 = 20 kN in cell H11.
        Assert.AreEqual((first - header("Loadcell zero")) * header("Loadcell raw2kn gain"), PostProcessTests.Calculated(raw, "H11"), 0.000001)
    End Sub

    <Test, Order(4)>
    Public Sub ARescanWithoutTheLoadCellRecordsTheRawLogAgain()
        Dim before = Run.Log.Lines.Count
        ' The prefix "Ready for" matches both ready messages, so the scan ends either way and the
        ' next check tells which one came.
        Assert.IsTrue(Advanced.ScanBus("Ready for", Advanced.Device("junctionbox", "A1B60201", "junction_box.cal")))
        Dim added = Run.Log.Lines.Skip(before).ToList
        Assert.IsTrue(added.Any(Function(l) l.Contains("Raw data is stored in")), "a raw log")
        Assert.IsTrue(added.Any(Function(l) l.Contains("Ready for CPTest")) And Not added.Any(Function(l) l.Contains("Ready for cone validation")), String.Join(" / ", added))
    End Sub
End Class
