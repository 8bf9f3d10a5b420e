' The program starts as it does for a user: main window, data folders, tabs and registry values as stored, autoscan.
Imports System.IO
Imports Microsoft.Win32

<TestFixture, Order(1)>
Public Class StartTests
    Private saved As Dictionary(Of String, Object)
    Private restarted As Mainform

    <Test, Order(1)>
    Public Sub MainWindowOpensWithItsFirstTab()
        StringAssert.StartsWith("BRIRIRO-Connect v", Run.Main.Text)
        Assert.AreEqual("CPT operations", Run.Main.TabControl1.SelectedTab.Text.Trim)
        Assert.AreEqual(Run.Ip, Run.Main.TxtBxBRIRIRO700IP.Text)
        ' Without the USB key and with nothing stored, the optional tabs stay hidden and nothing scans by itself.
        CollectionAssert.AreEqual({"CPT operations", "Settings", "Help"}, Tabs(Run.Main))
        StringAssert.Contains("Press scan button To start the system", Run.Main.TxtBoxStatusLog.Text)
        Assert.AreEqual(Path.Combine(Run.Desktop, "Raw data"), Run.Main.TxtBxRawDataLocation.Text.Replace("\", "/"))
        For Each folder In {"Raw data/Validation", "Raw data/WireLine", "Raw data/UXO", "Calibration files/PLTest", "Processed data/WireLine"}
            Assert.IsTrue(Directory.Exists(Path.Combine(Run.Desktop, folder)), folder)
        Next
        ' The baud-rate box, set at start, stores its rate also when no COM port is stored yet (it used to stop there, and
        ' the start read none of the values after it).
        Using key = Registry.CurrentUser.OpenSubKey(Mainform.RegSubKey)
            Assert.AreEqual("9600", key.GetValue("default_com_baudrate"))
        End Using
    End Sub

    ''' <summary>Stored folders and autoscan: the restarted program shows them and scans by itself, into the stored folders.</summary>
    <Test, Order(2)>
    Public Sub StoredAutoscanScansAtStart()
        Dim rawFolder = Path.Combine(Run.Desktop, "Raw data", "Restart")
        Dim calFolder = Path.Combine(Run.Desktop, "Calibration files", "Restart")
        Directory.CreateDirectory(rawFolder)
        Directory.CreateDirectory(calFolder)
        Dim log As LogWatch = Nothing
        restarted = Stored(log, "default_raw", rawFolder, "default_cal", calFolder, "autoscan", "True")

        Assert.AreEqual(Run.Ip, restarted.TxtBxBRIRIRO700IP.Text)
        Assert.AreEqual(rawFolder, restarted.TxtBxRawDataLocation.Text)
        Assert.AreEqual(calFolder, restarted.TxtBxRawCalibrationLocation.Text)
        Assert.IsTrue(restarted.auto_check.Checked)
        log.Expect("Ready for CPTest", 60)
        Assert.IsNotEmpty(Directory.GetFiles(rawFolder, "BRIRIRO-700_log*.csv"))
        Assert.IsTrue(File.Exists(Path.Combine(calFolder, "DS15P.2041.cal")))
    End Sub

    ''' <summary>The stored device-lost timeout is the one the restarted program waits for, and a stored Orca GUI adds its tabs.</summary>
    <Test, Order(3)>
    Public Sub StoredTimeoutAndOrcaGuiAreUsedAtStart()
        Dim log As LogWatch = Nothing
        restarted = Stored(log, "GSNTimeout", "3500", "orcagui", "True")
        Assert.AreEqual("3500", restarted.MskTxtBxTimeout.Text)
        CollectionAssert.IsSubsetOf({"GEF", "Orca"}, Tabs(restarted))

        restarted.TabControl1.SelectedIndex = 0
        restarted.BtnScan.PerformClick()
        log.Expect("Ready for CPTest", 60)
        Dim cone = Run.Gateway.Devices.First(Function(d) d.Type.EndsWith("cone"))
        Dim mark = log.Lines.Count
        Dim sw = Stopwatch.StartNew()
        Run.Gateway.SetSilent(cone.Id, True)
        Try
            log.Expect(" is lost", 10, mark)
            Assert.That(sw.Elapsed.TotalSeconds, [Is].GreaterThan(2.8), "lost after the built-in 2 s, not the stored 3.5 s")
        Finally
            Run.Gateway.SetSilent(cone.Id, False)
        End Try
        log.Expect("is re-discovered", 10, mark)
        log.Expect("Ready for CPTest", 30, mark)
    End Sub

    <SetUp>
    Public Sub SaveRegistry()
        saved = Steps.SaveRegistry()
    End Sub

    <TearDown>
    Public Sub CloseRestarted()
        If restarted IsNot Nothing Then Steps.CloseRestarted(restarted)
        restarted = Nothing
        Steps.RestoreRegistry(saved)
    End Sub

    ''' <summary>Restarts with these values stored besides the gateway's address.</summary>
    Private Function Stored(ByRef log As LogWatch, ParamArray values As String()) As Mainform
        Return Steps.Restart(log, {"GMEIP", Run.Ip}.Concat(values).ToArray)
    End Function

    Friend Shared Function Tabs(f As Mainform) As String()
        Return f.TabControl1.TabPages.Cast(Of TabPage).Select(Function(t) t.Text.Trim).ToArray
    End Function
End Class

''' <summary>Steps the tests take as a user: watch the status log, restart, scan from any state, read the device
''' table, answer file and folder dialogs.</summary>
Friend Module Steps
    ''' <summary>Registry values the start and settings tests change; saved before and put back after.</summary>
    Private ReadOnly Names As String() = {"GMEIP", "default_raw", "default_cal", "default_com", "default_com_baudrate", "refreshrate",
        "autoscan", "invertion", "GSNTimeout", "orcagui", "MemoMode", "CPTestAlarm", "SheaveConversionFactorDistance"}
    Private ReadOnly picks As New Queue(Of String)
    Private answered As Form
    Private WithEvents Picker As New Timer With {.Interval = 100}

    Friend Function SaveRegistry() As Dictionary(Of String, Object)
        Using key = Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey)
            Return Names.ToDictionary(Function(n) n, Function(n) key.GetValue(n))
        End Using
    End Function

    Friend Sub RestoreRegistry(values As Dictionary(Of String, Object))
        Using key = Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey)
            For Each v In values
                If v.Value Is Nothing Then key.DeleteValue(v.Key, False) Else key.SetValue(v.Key, v.Value)
            Next
        End Using
    End Sub

    ''' <summary>Starts the program's main window once more in this process, as a restart does: its Load reads the registry
    ''' and settings (the subnet question gets Cancel, as at the first start). The name/value pairs are stored first.</summary>
    Friend Function Restart(ByRef log As LogWatch, values As String()) As Mainform
        Using key = Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey)
            For i = 0 To values.Length - 1 Step 2
                key.SetValue(values(i), values(i + 1))
            Next
        End Using
        ' Under Mono, closing a handle of the key empties every other handle of it; a forgotten key closed by the finalizer
        ' during Load would end Load's reading.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim f As New Mainform()
        log = New LogWatch(f.TxtBoxStatusLog)
        f.Show()
        Ui.WaitFor(Function() f.Visible, 10)
        Return f
    End Function

    ''' <summary>Stops a restarted window's measuring, closes it as a user does (Yes) with the Orca dashboard it opened.</summary>
    Friend Sub CloseRestarted(f As Mainform)
        f.TabControl1.SelectedIndex = 0
        If f.BtnStop.Enabled AndAlso Not f.BtnScan.Enabled Then f.BtnStop.PerformClick()
        Ui.Answer("Yes")
        f.Close()
        Ui.WaitFor(Function() f.IsDisposed, 10)
        For Each o In Application.OpenForms.OfType(Of OrcaControls).ToList
            o.Close()
        Next
        ' Closing sends disabled_load to the battery pack; the next window finds the bus as it was.
        For Each d In Run.Gateway.Devices
            d.LoadOn = True
        Next
    End Sub

    ''' <summary>Presses Scan on the main window and waits for the text in its status log; while it measures, Scan is
    ''' disabled, so Stop is pressed first, as a user must, and Scan a moment later. (Pressed at once, replies still
    ''' underway at Stop arrive after the scan request, and a stray line end reads as an empty discovery reply: "No GSN
    ''' sensor is detected".)</summary>
    Friend Sub ScanAgain(Optional until As String = "Ready for CPTest", Optional seconds As Double = 60)
        Dim m = Run.Main
        StopMeasuring()
        Dim mark = Run.Log.Lines.Count
        m.BtnScan.PerformClick()
        Run.Log.Expect(until, seconds, mark)
    End Sub

    ''' <summary>Presses Stop on the main window when it measures, then waits the moment a user takes before the next step.</summary>
    Friend Sub StopMeasuring()
        Dim m = Run.Main
        m.TabControl1.SelectedIndex = 0
        If m.BtnScan.Enabled OrElse Not m.BtnStop.Enabled Then Return
        m.BtnStop.PerformClick()
        Ui.WaitFor(Function() False, 1)
    End Sub

    ''' <summary>The device table rows whose ID cell starts with the text.</summary>
    Friend Function Rows(f As Form, id As String) As List(Of TableLayoutPanel)
        Return All(f).OfType(Of TableLayoutPanel).Where(Function(t) t.Controls.OfType(Of Label).Any(Function(l) l.Text.StartsWith(id))).ToList
    End Function

    Friend Function Row(f As Form, id As String) As TableLayoutPanel
        Return Rows(f, id).LastOrDefault
    End Function

    ''' <summary>Asserts that the cone's row shows changing live values.</summary>
    Friend Sub LiveValuesOf(d As BusDevice)
        Dim row = Steps.Row(Run.Main, ScanTests.IdText(d))
        Assert.IsNotNull(row, "no row for " & d.Id)
        Dim qc = Cell(row, "qc [Raw]")
        Assert.IsTrue(Ui.WaitFor(Function() Cell(row, "qc [Raw]") <> qc, 5), "qc stays " & qc)
    End Sub

    ''' <summary>A log's text, read beside the program's writer: in one process Mono keeps the share modes, and a plain
    ''' read would stop the program appending meanwhile.</summary>
    Friend Function ReadShared(file As String) As String
        Using r As New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd
        End Using
    End Function

    ''' <summary>The text under a heading of a device table row.</summary>
    Friend Function Cell(row As TableLayoutPanel, heading As String) As String
        Dim h = row.Controls.OfType(Of Label).First(Function(l) l.Text = heading)
        Return row.GetControlFromPosition(row.GetColumn(h), 1).Text
    End Function

    Private Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    ''' <summary>Answers the next file or folder dialog (called again, the one after it): a file dialog gets the path typed
    ''' into its name box and Open pressed; a folder dialog (opened at the folder the caller set as its SelectedPath) gets
    ''' OK; Nothing presses Cancel.</summary>
    Friend Sub AnswerFileDialog(Optional path As String = "")
        picks.Enqueue(path)
        answered = Nothing
        Picker.Start()
    End Sub

    Private Sub Picker_Tick(sender As Object, e As EventArgs) Handles Picker.Tick
        For Each f In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "DialogForm" OrElse Not f.Visible OrElse f Is answered Then Continue For
            Dim pick = picks.Peek
            Dim name = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
            If name IsNot Nothing Then name.Text = pick
            Dim accept = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) If(pick Is Nothing, b.Text = "Cancel", b.Text = "Open" OrElse b.Text = "OK"))
            If accept Is Nothing Then Continue For
            picks.Dequeue()
            answered = f
            If picks.Count = 0 Then Picker.Stop()
            accept.PerformClick()
            Return
        Next
    End Sub
End Module

''' <summary>The lines a window appends to its status log, kept even when the log drops its oldest lines.</summary>
Friend Class LogWatch
    Public ReadOnly Lines As New List(Of String)

    Public Sub New(Optional box As TextBoxBase = Nothing)
        If box IsNot Nothing Then Watch(box)
    End Sub

    ''' <summary>Keeps the lines of one more box (a window opened again).</summary>
    Public Sub Watch(box As TextBoxBase)
        AddHandler box.TextChanged, AddressOf Changed
    End Sub

    Private seenBox As Object, seenLast As String = "", seenLength As Integer, seenEnded As Boolean

    ''' <summary>Keeps the box's last line each time it changes (a line written in parts is kept at each part). Once the
    ''' box holds 100 lines the program drops the first (TextChanged comes again, the text shorter); under Mono the next
    ''' lines then run on at the end of the last, ended one, and only what was added to it is kept.</summary>
    Private Sub Changed(sender As Object, e As EventArgs)
        Dim box = DirectCast(sender, TextBoxBase)
        If box IsNot seenBox Then seenBox = box : seenLast = "" : seenLength = 0
        Dim last = If(box.Lines.LastOrDefault(Function(l) l.Trim <> ""), "")
        Dim grew = box.TextLength > seenLength
        seenLength = box.TextLength
        If last = "" OrElse (last = seenLast And Not grew) Then Return
        Lines.Add(If(seenEnded AndAlso seenLast <> "" AndAlso last <> seenLast AndAlso last.StartsWith(seenLast), last.Substring(seenLast.Length), last))
        seenLast = last
        seenEnded = box.Text.EndsWith(vbLf)
    End Sub

    ''' <summary>Pumps the message loop until a line after the first mark lines holds the text.</summary>
    Public Function WaitFor(text As String, Optional seconds As Double = 20, Optional mark As Integer = 0) As Boolean
        Return Ui.WaitFor(Function() Lines.Skip(mark).Any(Function(l) l.Contains(text)), seconds)
    End Function

    ''' <summary>Asserts that a line after the first mark lines comes to hold the text.</summary>
    Public Sub Expect(text As String, Optional seconds As Double = 20, Optional mark As Integer = 0)
        Assert.IsTrue(WaitFor(text, seconds, mark), "No '" & text & "' in the status log:" & vbLf & String.Join(vbLf, Lines.Skip(mark)))
    End Sub
End Class
