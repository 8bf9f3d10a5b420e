' The Orca dashboard, wireline recording and wireline data, with an Orca tool and a cone on the bus.
Imports System.Drawing
Imports System.IO
Imports Microsoft.Win32

<TestFixture, Order(14)>
Public Class WirelineTests
    Private Const Orca As String = "A1B60601"
    Private saved As List(Of BusDevice)

    Private Shared ReadOnly Property WirelineWindow As Wireline
        Get
            Return Global.DorraNex.My.MyProject.Forms.Wireline
        End Get
    End Property

    Private Shared ReadOnly Property Status As String
        Get
            Return Run.Main.TxtBoxStatusLog.Text
        End Get
    End Property

    ''' <summary>Waits until a status line after the first mark lines shows the text.</summary>
    Private Shared Function Logged(text As String, mark As Integer, Optional seconds As Double = 20) As Boolean
        Return Run.Log.WaitFor(text, seconds, mark)
    End Function

    Private Shared Function Setting(name As String, Optional subKey As String = "") As Object
        Return Registry.CurrentUser.OpenSubKey(Mainform.RegSubKey & subKey).GetValue(name)
    End Function

    ''' <summary>The newest file of a Desktop/BRIRIRO-700 folder.</summary>
    Private Shared Function Newest(folder As String, pattern As String) As String
        Return New DirectoryInfo(Path.Combine(Run.Desktop, folder)).GetFiles(pattern).OrderBy(Function(f) f.LastWriteTime).Last.FullName
    End Function

    ''' <summary>Opens the Wireline window with the "Wireline" button of the tool's row, as a user does.</summary>
    Private Shared Function OpenWirelineWindow() As Wireline
        Run.Main.TabControl1.SelectedIndex = 0
        CType(Run.Main.TabPage1.Controls.Find("StartWirelineForm", True).Last, Button).PerformClick()
        Ui.WaitFor(Function() WirelineWindow.Visible, 5)
        Return WirelineWindow
    End Function

    ''' <summary>"Initialize wireline mode" opens the pre-test information form.</summary>
    Private Shared Function OpenPreTestForm() As WirelinePreTestInfoForm
        OpenWirelineWindow().BtnStartWirelineRecording.PerformClick()
        Ui.WaitFor(Function() Application.OpenForms.OfType(Of WirelinePreTestInfoForm).Any, 5)
        Return Application.OpenForms.OfType(Of WirelinePreTestInfoForm).First
    End Function

    <OneTimeSetUp>
    Public Sub PutOrcaToolAndConeOnTheBus()
        saved = Run.Gateway.Devices.ToList
        Run.Gateway.Devices.Clear()
        For Each d In {({"orcatool", Orca, "orca_tool.cal"}), ({"cone", "A1B60102", "cone.cal"})}
            Dim cal = File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", d(2)))
            Run.Gateway.Devices.Add(New BusDevice With {.Type = d(0), .Id = d(1), .CalText = String.Join("_", cal)})
        Next
        Assert.IsTrue(Ui.Scan(), Status)
    End Sub

    <OneTimeTearDown>
    Public Sub RestoreTheBus()
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is OrcaControls OrElse TypeOf x Is ZeroingForm OrElse TypeOf x Is Wireline OrElse TypeOf x Is WirelinePreTestInfoForm).ToList
            f.Close()
        Next
        ' A dashboard left set would open again with each later start of the window.
        Run.Main.ChcBoxOrca.Checked = False
        Run.Main.Stopbutton()
        Run.Gateway.Devices.Clear()
        Run.Gateway.Devices.AddRange(saved)
    End Sub

    <Test, Order(1)>
    Public Sub OrcaTabStoresPulsesPerCmForTheToolAndTheRunningAverage()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabOrca
        Ui.WaitFor(Function() Run.Main.OrcaStrokeDistance > 1, 10)
        Run.Main.TxtBxPuls2cm.Text = "100000"
        Run.Main.BtnUpdatePulse.PerformClick()
        Assert.AreEqual("100000", Setting("pulse2cm", "\36-75-6001"))
        ' The live stroke is the tool's pulse count over the new setting.
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.OrcaStrokeDistance < 1, 5), Run.Main.OrcaStrokeDistance.ToString)
        Run.Main.TxtBxPuls2cm.Text = "23"
        Run.Main.BtnUpdatePulse.PerformClick()

        Run.Main.TxtBxRunningAvarageSize.Text = "25"
        Run.Main.BtmUpdateRunningAvarageSize.PerformClick()
        Run.Main.TxtBxRunningAvarageSize.Text = "40000"
        Run.Main.BtmUpdateRunningAvarageSize.PerformClick()
        Assert.AreEqual("25", Setting("orca_running_avarage"))
        StringAssert.StartsWith("Running avarage size is Not allowed", Ui.Shown.Last)
    End Sub

    <Test, Order(2)>
    Public Sub WirelineCommandsWaitUntilCommunicationIsStopped()
        Dim shown = Ui.Shown.Count
        OpenWirelineWindow().BtnDownloadRecordedData.PerformClick()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabOrca
        Run.Main.BtnEmptyOrcaFlash.PerformClick()
        Ui.WaitFor(Function() Ui.Shown.Count >= shown + 2, 5)
        CollectionAssert.AreEqual({"Communication must be stopped first|OK", "Stop communication first|OK"}, Ui.Shown.Skip(shown))
        Assert.AreEqual("Download recorded data from orcatool", WirelineWindow.BtnDownloadRecordedData.Text)
        WirelineWindow.Close()
    End Sub

    <Test, Order(3)>
    Public Sub OrcaGuiDashboardFollowsTheBusAndTheKeypadSetsAnAlarm()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabPage3
        Run.Main.ChcBoxOrca.Checked = True
        Assert.AreEqual("True", Setting("orcagui"))
        ' With the option set, Mainform_Load shows the dashboard it built (Controls_call); this one is built the same way.
        Dim d As New OrcaControls(Run.Main)
        d.Show()
        Assert.IsTrue(Ui.WaitFor(Function() d.GroupBox_Orca.ForeColor = Color.Black AndAlso d.GroupBox_Sheave.ForeColor = Color.Red, 5))
        Assert.AreEqual(Color.Red, d.GroupBox_Latch.ForeColor)
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.OrcaStrokeDistance > 1 AndAlso Math.Abs(d.Disp_Orca_Distance.CurrentValue - Run.Main.OrcaStrokeDistance) <= 1, 5))
        ' The Signal gauge shows the link quality (received of sent, in %) that the main window shows.
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.ApprovedSignalQualityIndicator > 50 AndAlso d.Disp_Orca_Signal.CurrentValue.ToString = Run.Main.LblSignalQuality.Text, 15),
                      d.Disp_Orca_Signal.CurrentValue & " % on the gauge, " & Run.Main.LblSignalQuality.Text & " in the main window")

        ' A click on the signal gauge opens the keypad: 1, 0, 0 and OK set its low alarm to 100 %.
        Dim title = ""
        Dim keypad As New Timer With {.Interval = 100, .Enabled = True}
        AddHandler keypad.Tick, Sub()
                                    Dim f = Application.OpenForms.OfType(Of SettingsForm).FirstOrDefault
                                    If f Is Nothing OrElse Not f.Visible Then Return
                                    keypad.Stop()
                                    title = f.Text
                                    For Each b In {"Button1", "Button0", "Button0", "OK_Button"}
                                        CType(f.Controls.Find(b, True)(0), Button).PerformClick()
                                    Next
                                End Sub
        Clicking.Click(d.Disp_Orca_Signal)
        keypad.Dispose()
        Assert.AreEqual("Settings - Signal", title)
        Assert.AreEqual(100, d.Disp_Orca_Signal.AlarmValue)
        Assert.IsTrue(Ui.WaitFor(Function() d.AlarmList.Items.Cast(Of ListViewItem).Any(Function(i) i.SubItems(3).Text.StartsWith("Orca signal")), 5))

        ' The dashboard's buttons follow the main window's at its refresh tick.
        Assert.IsTrue(Ui.WaitFor(Function() d.BtnStop.Enabled, 5), "the dashboard's Stop stays disabled")
        Dim mark = Run.Log.Lines.Count
        d.BtnStop.PerformClick()
        Assert.IsTrue(Logged("Communication stopped", mark, 5), Status)
        ' Start goes through the main window's Start button, which a user can press on its first tab.
        Run.Main.TabControl1.SelectedIndex = 0
        Ui.WaitFor(Function() d.BtnStart.Enabled, 5)
        mark = Run.Log.Lines.Count
        d.BtnStart.PerformClick()
        Assert.IsTrue(Logged("Ready for CPTest", mark, 60), Status)
        d.Close()
        Run.Main.ChcBoxOrca.Checked = False
    End Sub

    <Test, Order(4)>
    Public Sub PreTestFormKeepsItsInformationUntilTheSequenceNumberIsANumber()
        Dim form = OpenPreTestForm()
        Dim shown = Ui.Shown.Count
        form.TxtBxBoreHoleSequenceNumber.Text = ""
        form.BtnStartWirelineRecording.PerformClick()
        Ui.WaitFor(Function() False, 0.5)
        Assert.IsTrue(form.Visible)
        Assert.IsFalse(Run.Gateway.Find(Orca).Recording)
        Assert.AreEqual(shown + 1, Ui.Shown.Count)
        form.Close()
    End Sub

    <Test, Order(5)>
    Public Sub WirelineModeStartsWithTestInformationAndStops()
        Dim form = OpenPreTestForm()
        Dim mark = Run.Log.Lines.Count
        form.TxtBxVesselName.Text = "Stand-in vessel"
        form.TxtBxBoreHoleNumber.Text = "BH7"
        form.TxtBxBoreHoleSequenceNumber.Text = "3"
        form.TxtBxCPTStatyDepth.Text = "12"
        form.BtnStartWirelineRecording.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() Application.OpenForms.OfType(Of ZeroingForm).Any, 20), Status)
        Assert.IsTrue(Logged("Switching to wireline mode - - - - - completed.", mark, 0))
        StringAssert.StartsWith("Wireline tool can be disconnected", Ui.Shown.Last)
        Assert.AreEqual("Stand-in vessel", Global.DorraNex.My.Settings.OrcaVesselName)
        Assert.AreEqual(3, Global.DorraNex.My.Settings.OrcaTestSequence)
        Assert.IsTrue(Run.Gateway.Find(Orca).Recording)
        ' Record pointers: the record before wireline mode, on the Orca tab and in the registry.
        Dim before = Run.Main.TxtBxFlashRecordBefore.Text
        StringAssert.IsMatch("^[0-9A-F]{8}$", before)
        Assert.AreEqual(before, Run.Main.TxtBxManualBeginRecord.Text)
        CollectionAssert.AreEqual({before, Orca, "master"}, {Setting("lastrecord"), Setting("orca_id"), Setting("orca_status")})
        ' The zeroing window stamps its dates in the database (SQL Server LocalDB), which this machine lacks.
        Application.OpenForms.OfType(Of ZeroingForm).First.Close()

        Ui.WaitFor(Function() Run.Gateway.Find(Orca).Records.Count > Convert.ToInt32(before, 16) + 2, 5)
        OpenWirelineWindow().BtnStopWirelineRecording.PerformClick()
        Assert.IsTrue(Logged("Switching back to normal mode from wireline mode - - - completed.", mark, 10), Status)
        Assert.IsFalse(Run.Gateway.Find(Orca).Recording)
        Assert.AreEqual((Run.Gateway.Find(Orca).Records.Count + 1).ToString("X8"), Run.Main.TxtBxFlashRecordAfter.Text)
        Assert.AreEqual("disable", Setting("orca_status"))
        Assert.AreEqual("disable", Run.Main.TxtBxOrcaMode.Text)
    End Sub

    <Test, Order(6)>
    Public Sub RecordedDataIsDownloadedToADataFileAndReplayedToCPTest()
        Dim before = Run.Main.TxtBxFlashRecordBefore.Text, after = Run.Main.TxtBxFlashRecordAfter.Text
        Dim w = OpenWirelineWindow()
        Dim mark = Run.Log.Lines.Count
        w.BtnDownloadRecordedData.PerformClick()
        Assert.IsTrue(Logged("Raw wireline data saved", mark), Status)
        Dim data = File.ReadAllLines(Newest(Path.Combine("Raw data", "WireLine"), "*.data"))
        CollectionAssert.Contains(data, "Orca flash start address: " & before)
        CollectionAssert.Contains(data, "Orca flash stop address: " & after)
        Dim records = data.Where(Function(l) l.StartsWith("0200000000770")).ToList
        Assert.AreEqual(Convert.ToInt32(after, 16) - Convert.ToInt32(before, 16), records.Count)
        StringAssert.EndsWith("|" & Orca, records.Last)

        ' "Send data to CPTest" keeps the records in a raw log and writes them to the output port; CPTest is not here.
        mark = Run.Log.Lines.Count
        w.BtnSendWirelineDataToCPTest.PerformClick()
        Assert.IsTrue(Logged("All flash memory data is sent", mark), Status)
        CollectionAssert.AreEqual(records, File.ReadAllLines(Newest(Path.Combine("Raw data", "WireLine"), "Raw_*.log")))
        Assert.AreEqual("Send data to CPTest", w.BtnSendWirelineDataToCPTest.Text)
        w.Close()
    End Sub

    <Test, Order(7)>
    Public Sub ChosenRecordRangeIsDownloadedFromTheOrcaTab()
        Run.Main.TabControl1.SelectedTab = Run.Main.TabOrca
        Run.Main.TxtBxManualBeginRecord.Text = "00000003"
        Run.Main.TxtBxManualEndRecord.Text = "00000005"
        ' Without the database the session list is empty; the user types a session number.
        Run.Main.CmbBxStartAddress.Text = "1"
        Dim mark = Run.Log.Lines.Count
        Run.Main.BtnManualWirelineDownload.PerformClick()
        Assert.IsTrue(Logged("Raw wireline data saved", mark), Status)
        Dim data = File.ReadAllLines(Newest(Path.Combine("Raw data", "WireLine"), "*.data"))
        CollectionAssert.Contains(data, "Orca flash start address: 00000003")
        CollectionAssert.AreEqual(Run.Gateway.Find(Orca).Records.Skip(2).Take(2).Select(Function(r) "0200000000" & "77" & (r.Length \ 2).ToString("X4") & r & "|" & Orca),
                                  data.Where(Function(l) l.StartsWith("0200000000770")))
        Assert.AreEqual("Download", Run.Main.BtnManualWirelineDownload.Text)
    End Sub

    <Test, Order(8)>
    Public Sub EmptyOrcaFlashErasesTheToolsRecords()
        ' The tool's id comes from the registry, where wireline mode left it, when the program starts.
        Run.Main.DigiRecorderID.Text = CStr(Setting("orca_id"))
        Run.Main.TabControl1.SelectedTab = Run.Main.TabOrca
        Assert.Greater(Run.Gateway.Find(Orca).Records.Count, 0)
        Dim mark = Run.Log.Lines.Count
        Run.Main.BtnEmptyOrcaFlash.PerformClick()
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.BtnEmptyOrcaFlash.Text = "Flash erased", 10), Status)
        Assert.IsTrue(Logged("Flash of " & Orca & " has been emptied", mark, 0))
        Assert.AreEqual(0, Run.Gateway.Find(Orca).Records.Count)
    End Sub

    ''' <summary>"Process from .data file" with the downloaded records, the test information of a wireline test and the cone's
    ''' digit cal-file, whose tilt blocks read -2000 at -20°, 0 at 0° and 2000 at 20°: the engineering values' Ix is the raw
    ''' tilt x 20 / 4000.</summary>
    <Test, Order(9)>
    Public Sub DataFileIsProcessedWithTheTiltScaleOfTheDigitCalFile()
        Dim records = File.ReadAllLines(Newest(Path.Combine("Raw data", "WireLine"), "*.data")).Where(Function(l) l.StartsWith("0200000000770"))
        Dim data = Path.Combine(Run.Desktop, "Raw data", "WireLine", "Raw_Data_BH1.1.data")
        File.WriteAllLines(data, {"Bore hole ID: BH1", "Test sequence number: 1", "Test depth [m]: 0", "Pulses per centimeter setting: 10", ""}.Concat(records))
        Dim cal = File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", "cone.cal")).TakeWhile(Function(l) l <> "[Signal4]").ToList
        For Each block In {"[Signal4]", "[Signal5]"}
            cal.Add(block)
            For p = 0 To 8
                cal.Add("p" & p & "x=" & (5 * p - 20))
                cal.Add("p" & p & "y=" & (500 * p - 2000))
            Next
        Next
        Dim calFile = Path.Combine(Run.Desktop, "Calibration files", "GS15P.1001_digit.csv")
        File.WriteAllLines(calFile, cal)
        Dim started = DateTime.Now.AddSeconds(-1)
        Steps.AnswerFileDialog(data)
        Steps.AnswerFileDialog(calFile)
        Run.Main.TabControl1.SelectedTab = Run.Main.TabOrca
        Run.Main.BtnProcessWirelineFromFile.PerformClick()
        Dim values = New DirectoryInfo(Path.Combine(Run.Desktop, "Processed data", "WireLine")).GetFiles("Engineering_values_*.csv").
            Single(Function(f) f.LastWriteTime >= started)
        Dim rows = File.ReadAllLines(values.FullName).SkipWhile(Function(l) Not l.StartsWith("Cone qc")).Skip(1).ToList
        Dim cone = File.ReadAllLines(data).First(Function(l) l.Contains("34A1B60102"))
        Dim rawIx = Convert.ToInt16(cone.Substring(cone.IndexOf("34A1B60102") + 48, 4), 16)
        Assert.AreEqual(rawIx * 20 / 4000, CDbl(rows.First.Split("|"c)(3)), 0.000001, rows.First)
    End Sub

    ''' <summary>Raises a control's Click as a mouse click on it does.</summary>
    Private Class Clicking
        Inherits Control
        Public Shared Sub Click(target As Control)
            Call New Clicking().InvokeOnClick(target, EventArgs.Empty)
        End Sub
    End Class
End Class
