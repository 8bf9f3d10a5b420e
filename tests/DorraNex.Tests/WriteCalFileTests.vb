' In write cal-file mode a device row's "Get file" writes a calibration file into the device.
Imports System.IO

''' <summary>
''' Puts the program into write cal-file mode once for the whole fixture and leaves that mode at the
''' end, so every test works against the same simulated load cell and its stored calibration text.
''' The tests are ordered because each one writes to that device, and a later test sees what an
''' earlier one left behind. GetFile drives one write through its dialogs and reports success only
''' from log lines that appear after its click.
''' </summary>
<TestFixture>
Public Class WriteCalFileTests
    Private Const LoadCell = "A1B60B01"
    Private ReadOnly folder As String = Path.Combine(Run.Desktop, "Calibration files")

    <OneTimeSetUp>
    Public Sub EnableWriteCalMode()
        Advanced.Open()
        Assert.IsTrue(Advanced.ScanBus("Ready for", Advanced.Device("loadcell", LoadCell, "load_cell.cal")), "scan")
        ' The mode switch happens with communication stopped, and a fresh scan in the new mode
        ' follows it.
        Advanced.StopCommunication()
        Advanced.Password = AdvancedModeTests.RightPassword
        Assert.IsTrue(Advanced.Press(Run.Main.BtnEnableEEPROM, "Write cal-file mode is enabled"))
        Assert.IsTrue(Ui.Scan("Only Loadcell is detected"), "scan in write cal-file mode")
    End Sub

    <OneTimeTearDown>
    Public Sub DisableWriteCalMode()
        Advanced.Press(Run.Main.BtnDisableEEPROM)
        Advanced.Close()
    End Sub

    ''' <summary>A calibration file as the calibration files folder holds them: from "[Device]" on, without "endcal".</summary>
    Private Function CalFile(name As String, lines As IEnumerable(Of String)) As String
        Dim file = Path.Combine(folder, name)
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>Presses the row's "Get file", picks the file, confirms, answers the serial number dialog.</summary>
    Private Function GetFile(file As String, serialNumber As String) As Boolean
        Run.Main.TabControl1.SelectedIndex = 0
        ' Counting the log lines first lets the wait below match only messages from this click,
        ' not an earlier test's success.
        Dim before = Run.Log.Lines.Count
        ' The file, the serial number and the "Yes" answer are all set before the click, because
        ' the click opens the dialogs they answer.
        Advanced.FileName = file
        Advanced.SerialNumber = serialNumber
        Ui.Answer("Yes")
        CType(Advanced.Cell("LC.", 3), Button).PerformClick()
        ' Returns False if the success message has not appeared within the limit of 10.
        Return Ui.WaitFor(Function() Run.Log.Lines.Skip(before).Any(Function(l) l.Contains("Cal file update successful!!!")), 10)
    End Function

    Private Function LoadCellFile() As String()
        ' Skip(1) drops the stub's first line and the Where drops "endcal", giving the form
        ' CalFile expects.
        Return File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", "load_cell.cal")).Skip(1).Where(Function(l) l <> "endcal").ToArray
    End Function

    <Test, Order(1)>
    Public Sub GetFileWritesTheFileWithANewSerialNumber()
        Assert.AreEqual("Get file", Advanced.Cell("LC.5001", 3).Text)
        Assert.IsTrue(GetFile(CalFile("LC.5001.cal", LoadCellFile()), "LC.5002"), "the device's answer")
        Assert.IsTrue(Run.Log.Lines.Any(Function(l) l.Contains("New serial number is: LC.5002")))
        StringAssert.Contains("Are you sure to write cal file with type of sv-loadcell to print " & LoadCell, Ui.Shown.Last)
        ' Stopping and scanning again makes the row show the serial number read back from the
        ' device.
        Advanced.StopCommunication()
        Assert.IsTrue(Ui.Scan("Only Loadcell is detected"), "next scan")
        Assert.AreEqual("LC.5002 v1.10", Advanced.Cell("LC.", 1).Text)
    End Sub

    <Test, Order(2)>
    Public Sub ACancelledSerialNumberChangeKeepsTheFilesSerialNumber()
        Assert.IsTrue(GetFile(CalFile("LC.5001.cal", LoadCellFile()), "LC.5009"))
        ' An empty serial number keeps LC.5001 from the file, overwriting the LC.5009 written just
        ' before.
        Assert.IsTrue(GetFile(CalFile("LC.5001.cal", LoadCellFile()), ""))
        StringAssert.Contains("_SerialNumber=LC.5001_", Run.Gateway.Find(LoadCell).CalText)
    End Sub

    <Test, Order(3)>
    Public Sub ALongFileGoesInThreeBlocksThatTheDeviceJoins()
        ' Over 157 lines: lines 1-60, 61-155 and 156 on go in write_1e_ee, write_2e_ee and write_3e_ee.
        Dim lines = {"[Device]"}.Concat(Enumerable.Range(1, 169).Select(Function(n) "p" & n & "x=" & n)).ToArray
        Assert.IsTrue(GetFile(CalFile("long.cal", lines), Nothing))
        Assert.AreEqual("0|n/a|n/a_" & String.Join("_", lines) & "_endcal_", Run.Gateway.Find(LoadCell).CalText)
    End Sub
End Class
