' Scan connects, identifies the gateway, reads each device's calibration, builds the device table, saves the cones'
' calibration files, validates and synchronises.
Imports System.IO

<TestFixture, Order(3)>
Public Class ScanTests
    ''' <summary>A stand-in device's serial number: field 6 of its calibration.</summary>
    Friend Shared Function Serial(d As BusDevice) As String
        Return d.CalText.Split("_"c)(6).Split("="c)(1)
    End Function

    ''' <summary>How the device's ID cell starts: serial and firmware, or for a battery pack "BMS-", serial and bus id.</summary>
    Friend Shared Function IdText(d As BusDevice) As String
        Return If(d.Type = "bms", "BMS-" & Serial(d) & "-" & d.Id, Serial(d) & " v")
    End Function

    <Test, Order(1)>
    Public Sub ScanListsEachDeviceAndSavesItsCalibration()
        Dim mark = Run.Log.Lines.Count
        Steps.ScanAgain()
        Dim devices = Run.Gateway.Devices.Where(Function(d) Not d.Silent).ToList
        For Each expected In {"BRIRIRO-700 connected", devices.Count & " devices found", "Start synchronization", "Sampling started OK"}
            Run.Log.Expect(expected, 1, mark)
        Next
        Assert.AreEqual("BRIRIRO-700 v1.9.2", Run.Main.TxtBxGMEID.Text)
        For Each d In devices
            Assert.IsNotNull(Steps.Row(Run.Main, IdText(d)), d.Type)
        Next
        ' Each cone's calibration is stored as <serial>.cal and, digit for digit, as <serial>_digit.csv.
        Dim folder = Path.Combine(Run.Desktop, "Calibration files")
        For Each cone In devices.Where(Function(d) d.Type.EndsWith("cone"))
            Run.Log.Expect("Cal file is automatically stored at: " & Run.Main.TxtBxRawCalibrationLocation.Text & "\" & Serial(cone) & ".cal", 1, mark)
            StringAssert.Contains("SerialNumber=" & Serial(cone), File.ReadAllText(Path.Combine(folder, Serial(cone) & ".cal")))
            Dim fields = cone.CalText.Split("_"c)
            Dim digit = File.ReadAllLines(Path.Combine(folder, Serial(cone) & "_digit.csv"))
            ' (the inclination's unit is written as the degree sign)
            CollectionAssert.AreEqual(fields.Skip(1).Take(Array.IndexOf(fields, "endcal") - 1).Where(Function(f) Not f.StartsWith("UnitStr=")),
                                      digit.Take(digit.Length - 1).Where(Function(f) Not f.StartsWith("UnitStr=")))
            StringAssert.StartsWith("Print version ", digit.Last)
        Next
    End Sub

    ''' <summary>While measuring, Scan is not offered; after Stop a second scan rebuilds the table with each device once,
    ''' and live values come in again.</summary>
    <Test, Order(2)>
    Public Sub ScanAgainAfterStopRebuildsTheTable()
        If Run.Main.BtnScan.Enabled Then Steps.ScanAgain()
        Run.Main.TabControl1.SelectedIndex = 0
        Assert.IsFalse(Run.Main.BtnScan.Enabled, "Scan offered while measuring")
        Steps.StopMeasuring()
        Assert.IsTrue(Run.Main.BtnScan.Enabled)
        Steps.ScanAgain()
        For Each d In Run.Gateway.Devices
            Assert.AreEqual(1, Steps.Rows(Run.Main, IdText(d)).Count, d.Type)
        Next
        Steps.LiveValuesOf(Run.Gateway.Devices.First(Function(d) d.Type.EndsWith("cone")))
    End Sub

    <OneTimeTearDown>
    Public Sub StopMeasuring()
        Steps.StopMeasuring()
    End Sub
End Class
