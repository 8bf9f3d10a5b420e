' Memo devices on the Memo data tab: data size, get data with the record range dialog, erase flash, a
' test's download, .MemoData files, and the test addresses the CPTest markers ask for, kept in MemoDataFile.dat.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports GeomilMemo

<TestFixture>
Public Class MemoTests
    Private Const Cone = "A1B60101", Box = "A1B60201", Sheave = "A1B60301"
    ' The program keeps MemoDataFile.dat in its working folder, here one beside its data folders; the save dialogs
    ' get paths in it too.
    Private ReadOnly Folder As String = Path.Combine(Run.Desktop, "Memo data")
    Private workingFolder As String
    Private sheaveAt As Integer
    ' The test the CPTest markers recorded: the start and stop labels of its row on the Memo data tab.
    Private recorded As String
    ' How the dialogs are answered: the range dialog gets the shown lower and upper record and gives the record to
    ' download from (Nothing presses Exit); the save dialog gets saveAs.
    Private rangeAnswer As Func(Of String, String, String)
    Private saveAs As String
    Private WithEvents Dialogs As New Timer With {.Interval = 100, .Enabled = True}

    <OneTimeSetUp>
    Public Sub MemoSupportOn()
        workingFolder = Environment.CurrentDirectory
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        ' Memo support is set in the registry (its box on the Settings tab is hidden); the program, started again,
        ' shows the Memo data tab.
        Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey).SetValue("MemoMode", "True")
        StartAgain()
        Assert.IsTrue(Run.Main.TabControl1.TabPages.Contains(Run.Main.TabMemoData))
        ' The sheave first on the bus: the memo devices are not its first devices.
        Dim s = Run.Gateway.Find(Sheave)
        sheaveAt = Run.Gateway.Devices.IndexOf(s)
        Run.Gateway.Devices.Remove(s)
        Run.Gateway.Devices.Insert(0, s)
        Assert.IsTrue(Ui.Scan())
    End Sub

    <OneTimeTearDown>
    Public Sub MemoSupportOff()
        Halt()
        ' Memo support off again, for the fixtures after this one: the box's handler stores MemoMode.
        Run.Main.ChcBoxMemo.Checked = False
        Dim s = Run.Gateway.Find(Sheave)
        Run.Gateway.Devices.Remove(s)
        Run.Gateway.Devices.Insert(sheaveAt, s)
        Environment.CurrentDirectory = workingFolder
    End Sub

    ''' <summary>Closes the window (Yes to the question) and starts the program again.</summary>
    Private Shared Sub StartAgain()
        CloseTests.CloseWindow()
        CloseTests.StartAgain()
    End Sub

    ''' <summary>Stops measuring (the memo buttons work only then) and shows the Memo data tab.</summary>
    Private Shared Sub Halt()
        Run.Main.TabControl1.SelectedIndex = 0
        If Run.Main.BtnStop.Enabled Then Run.Main.BtnStop.PerformClick()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabMemoData
    End Sub

    ''' <summary>A device's button in the memo device table: tempBtnGetDataSize, tempBtnGetData or tempBtnEraseFlash.</summary>
    Private Shared Function MemoButton(name As String, id As String) As Button
        Return Run.Main.MemoDataTable.Controls.OfType(Of Button).Single(Function(b) b.Name = name AndAlso CStr(b.Tag) = id)
    End Function

    ''' <summary>The rows Load MemoData lists: start and stop labels joined by " - ", and the download button.</summary>
    Private Shared Function ListedTests() As Dictionary(Of String, Button)
        Dim t = Run.Main.MemoTestDataTable
        Dim rows As New Dictionary(Of String, Button)
        For Each b In t.Controls.OfType(Of Button)
            Dim row = t.GetRow(b)
            rows(t.GetControlFromPosition(0, row).Text & " - " & t.GetControlFromPosition(1, row).Text) = b
        Next
        Return rows
    End Function

    ''' <summary>Sends text over the CPTest link as the serial port's receive handler does: byte by byte, each line ended by "Q".</summary>
    Private Shared Sub FromCPTest(ParamArray lines() As String)
        For Each c In String.Concat(lines.Select(Function(l) l & "Q"))
            Run.Main.Bririro500_receive_command({CByte(AscW(c))})
        Next
    End Sub

    Private Shared Function Records(id As String) As List(Of String)
        Dim d = Run.Gateway.Find(id)
        SyncLock d.Records
            Return d.Records.ToList
        End SyncLock
    End Function

    Private Shared Function Saved(file As String) As MemoRecordStorageStruct
        Using s = IO.File.OpenRead(file)
            Return CType(New BinaryFormatter().Deserialize(s), MemoRecordStorageStruct)
        End Using
    End Function

    Private Sub Dialogs_Tick(sender As Object, e As EventArgs) Handles Dialogs.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf f Is MemoDeviceRecordSelection Then
                Dim r = DirectCast(f, MemoDeviceRecordSelection)
                Dim from = rangeAnswer(r.TxtBxLowerAddress.Text, r.TxtBxUpperAddress.Text)
                If from Is Nothing Then
                    ' The user empties the first box and leaves.
                    r.TxtBxLowerAddress.Text = ""
                    r.BtnExit.PerformClick()
                Else
                    r.TxtBxLowerAddress.Text = from
                    r.BtnDownload.PerformClick()
                End If
            ElseIf f.Text = "Save memo data" AndAlso f.Visible Then
                ' Mono's save dialog: its file name box, then Save.
                Dim owner = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = saveAs
                f.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
            End If
        Next
    End Sub

    <Test, Order(0)>
    Public Sub EachMemoDeviceRowCarriesItsOwnButtons()
        Dim t = Run.Main.MemoDataTable
        For Each name In {"tempBtnGetDataSize", "tempBtnGetData", "tempBtnEraseFlash"}
            Assert.AreEqual("DS15 cone", t.GetControlFromPosition(0, t.GetRow(MemoButton(name, Cone)))?.Text)
            Assert.AreEqual("Junction box GSN", t.GetControlFromPosition(0, t.GetRow(MemoButton(name, Box)))?.Text)
        Next
    End Sub

    <Test, Order(1)>
    Public Sub DataSizeThenGetDataWithTheRecordRangeSavesThoseRecords()
        Halt()
        Dim size = MemoButton("tempBtnGetDataSize", Cone)
        Ui.WaitFor(Function() Records(Cone).Count >= 10, 10)
        Dim count = Records(Cone).Count
        size.PerformClick()
        Assert.IsFalse(size.Enabled)
        Assert.IsTrue(Ui.WaitFor(Function() size.Enabled, 30), "the data size reply re-enables the button")
        ' The dialog shows the device's range in records; the user downloads its last four.
        Ui.Answer("No")
        Dim shown = "", upper As Integer
        rangeAnswer = Function(lower, up)
                          shown = lower & "-" & up
                          upper = CInt(up)
                          Return (upper - 4).ToString
                      End Function
        saveAs = Path.Combine(Folder, "last four.MemoData")
        Dim getData = MemoButton("tempBtnGetData", Cone)
        getData.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() File.Exists(saveAs), 30), "the download ends in the save dialog")
        CollectionAssert.Contains(Ui.Shown, "Do you want to download all stored data?|No")
        StringAssert.StartsWith("0-", shown)
        Assert.That(upper, [Is].InRange(count, Records(Cone).Count))
        Dim stored = Saved(saveAs)
        Dim flash = Records(Cone)
        Assert.AreEqual(4, stored.RawData.Count)
        For n = 0 To 3
            Assert.AreEqual("34", stored.RawData(n).FrameType)
            Assert.AreEqual(Cone, stored.RawData(n).HardwareID)
            Assert.AreEqual(Convert.ToInt32(flash(upper - 4 + n).Substring(16, 8), 16), stored.RawData(n).Values(0), "qc of record " & (upper - 3 + n))
        Next
        Assert.IsTrue(getData.Enabled)
    End Sub

    <Test, Order(2)>
    Public Sub ExitInTheRecordRangeDialogDownloadsNothing()
        Halt()
        Dim getData = MemoButton("tempBtnGetData", Cone), size = MemoButton("tempBtnGetDataSize", Cone)
        rangeAnswer = Function(lower, upper) Nothing
        Dim said = CloseTests.GatewayLog(Sub()
                                  Ui.Answer("No")
                                  getData.PerformClick()
                                  size.PerformClick()
                                  Ui.WaitFor(Function() size.Enabled, 30)
                              End Sub)
        Assert.AreEqual("Get memo data", getData.Text)
        Assert.IsTrue(getData.Enabled)
        StringAssert.Contains("get_memo_address|" & Cone, said)
        StringAssert.DoesNotContain("DownloadMemoData", said)
    End Sub

    <Test, Order(3)>
    Public Sub CPTestMarkersKeepEachDevicesTestAddressesAndTheTestDownloads()
        ' Measuring, as during a CPTest.
        Run.Main.TabControl1.SelectedIndex = 0
        If Run.Main.BtnStart.Enabled Then Run.Main.BtnStart.PerformClick()
        Dim at = Run.Log.Lines.Count
        Dim boxBefore = Records(Box).Count, coneBefore = Records(Cone).Count
        FromCPTest("X1C", "X0C", "T010G")
        Assert.IsTrue(Run.Log.WaitFor("Resuming GSN", 30, at), "both start addresses read")
        StringAssert.Contains("CPTest started", String.Join(vbLf, Run.Log.Lines.Skip(at)))
        Dim boxStart = Records(Box).Count, coneStart = Records(Cone).Count
        Ui.WaitFor(Function() Records(Cone).Count > coneStart + 3, 5)
        Dim boxStopBefore = Records(Box).Count, coneStopBefore = Records(Cone).Count
        at = Run.Log.Lines.Count
        FromCPTest("X1C")
        Assert.IsTrue(Run.Log.WaitFor("Resuming GSN", 30, at), "both stop addresses read")
        StringAssert.Contains("CPTest stopped", String.Join(vbLf, Run.Log.Lines.Skip(at)))
        Assert.IsTrue(File.Exists(Path.Combine(Folder, "MemoDataFile.dat")))
        ' Load MemoData lists the test; its download saves the junction box's and the cone's records of the test.
        Halt()
        Run.Main.BtnLoadMemoData.PerformClick()
        Dim listed = ListedTests()
        Assert.AreEqual(1, listed.Count)
        Dim test = CType(listed.Values(0).Tag, TestStruct)
        Assert.That(test.JunctionboxLatestTestStart, [Is].InRange(boxBefore, boxStart))
        Assert.That(test.ConeLatestTestStart, [Is].InRange(coneBefore, coneStart))
        Assert.That(test.JunctionboxLatestTestStop, [Is].InRange(boxStopBefore, Records(Box).Count))
        Assert.That(test.ConeLatestTestStop, [Is].InRange(coneStopBefore, Records(Cone).Count))
        saveAs = Path.Combine(Folder, "test.MemoData")
        listed.Values(0).PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() File.Exists(saveAs), 30), "the download ends in the save dialog")
        Assert.AreEqual("100 %", listed.Values(0).Text)
        Dim stored = Saved(saveAs)
        Assert.AreEqual(test.StartDateTime, stored.StartDateTime)
        Dim depths = stored.RawData.Where(Function(r) r.FrameType = "33").Select(Function(r) r.Values(0)).ToList
        Dim qcs = stored.RawData.Where(Function(r) r.FrameType = "34").Select(Function(r) r.Values(0)).ToList
        CollectionAssert.AreEqual(Records(Box).Skip(CInt(test.JunctionboxLatestTestStart)).Take(CInt(test.JunctionboxLatestTestStop - test.JunctionboxLatestTestStart)).Select(Function(r) CLng(Convert.ToInt32(r.Substring(2, 8), 16))), depths)
        CollectionAssert.AreEqual(Records(Cone).Skip(CInt(test.ConeLatestTestStart)).Take(CInt(test.ConeLatestTestStop - test.ConeLatestTestStart)).Select(Function(r) CLng(Convert.ToInt32(r.Substring(16, 8), 16))), qcs)
        Assert.AreEqual(stored.RawData.Count, depths.Count + qcs.Count)
        recorded = listed.Keys(0)
    End Sub

    <Test, Order(4)>
    Public Sub TheMemoDeviceListIsReadBackAtTheNextStart()
        Assert.IsNotNull(recorded, "a CPTest was recorded")
        StartAgain()
        Assert.IsTrue(Ui.Scan())
        Halt()
        Run.Main.BtnLoadMemoData.PerformClick()
        CollectionAssert.AreEqual({recorded}, ListedTests().Keys)
    End Sub

    <Test, Order(5)>
    Public Sub EraseFlashEmptiesTheConeAndDropsItsTests()
        Halt()
        Dim eraser = MemoButton("tempBtnEraseFlash", Cone)
        Dim coneCount = Records(Cone).Count, boxCount = Records(Box).Count
        eraser.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() eraser.Text = "Erased", 30))
        Assert.IsTrue(eraser.Enabled)
        Assert.Less(Records(Cone).Count, coneCount)
        Assert.GreaterOrEqual(Records(Box).Count, boxCount)
        Run.Main.BtnLoadMemoData.PerformClick()
        CollectionAssert.IsEmpty(ListedTests())
    End Sub
End Class
