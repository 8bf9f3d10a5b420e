' "Process" turns a validation log into <name>_calc.xlsx through Post_cal and the Excel stand-in; "Kill excel"
' ends the Excel processes.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

<TestFixture>
Public Class PostProcessTests
    Private Shared ReadOnly Folder As String = Path.Combine(Run.Desktop, "Raw data", "Validation")

    ''' <summary>Writes a validation log as Validate_form_show and the dump thread write it: nine "E|name|value" header
    ''' lines, the column line, then "E|time|load cell|qc|fs|u2|ix|iy" rows.</summary>
    Private Shared Function ValidationLog(name As String) As String
        Dim file = Path.Combine(Folder, name & ".csv")
        Dim lines As New List(Of String) From {"E|Calibrated cone id|DS15 cone", "E|Calibrated cone ch1 zero value|8388608",
            "E|Calibrated cone ch1 gain raw2kn|0.00012", "E|Calibrated cone ch2 zero value|8388608", "E|Calibrated cone ch2 gain raw2kn|0.00003",
            "E|Calibrated cone ch3 zero value|8388608", "E|Calibrated cone ch3 gain raw2kn|0.00001", "E|Loadcell zero|1200",
            "E|Loadcell raw2kn gain|0.05", "E|LC raw|qc_raw|fs_raw|u2_raw|ix_deg|iy_deg"}
        For i = 0 To 19
            lines.Add(String.Format("E|10:00:{0:00}|{1}|{2}|{3}|{4}|0.{5}|0.2", i, 1200 + 100 * i, 8388608 + 5000 * i, 8388608 + 900 * i, 8388608 + 50 * i, i Mod 10))
        Next
        IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    ''' <summary>The cells of one sheet of a saved .xlsx by reference: numbers and texts as they stand, formulas as "=…".</summary>
    Friend Shared Function Sheet(book As String, name As String) As Dictionary(Of String, String)
        Dim main As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Using zip = ZipFile.OpenRead(book)
            Dim load = Function(part As String) XDocument.Load(zip.GetEntry(part).Open())
            Dim id = load("xl/workbook.xml").Descendants(main + "sheet").First(Function(s) s.@name = name).Attributes.First(Function(a) a.Name.LocalName = "id").Value
            Dim target = load("xl/_rels/workbook.xml.rels").Root.Elements.First(Function(r) r.@Id = id).@Target.TrimStart("/"c)
            Return load(If(target.StartsWith("xl/"), target, "xl/" & target)).Descendants(main + "c").ToDictionary(
                Function(c) c.@r, Function(c) If(c.Element(main + "f") Is Nothing, c.Value, "=" & c.Element(main + "f").Value))
        End Using
    End Function

    ''' <summary>What a cell comes to: a formula is worked out from the cells it reads, as Excel does on opening the file.</summary>
    Friend Shared Function Calculated(cells As Dictionary(Of String, String), ref As String) As Double
        Dim f = cells(ref.ToUpper)
        If Not f.StartsWith("=") Then Return Double.Parse(f, CultureInfo.InvariantCulture)
        Dim expr = Regex.Replace(f.Substring(1), "\$?([A-Z]+)\$?(\d+)", Function(m) "(" & Calculated(cells, m.Groups(1).Value & m.Groups(2).Value).ToString("0.0###################", CultureInfo.InvariantCulture) & ")", RegexOptions.IgnoreCase)
        expr = Regex.Replace(expr, "(\([^()]*\))\^2", "($1*$1)")
        Dim root = expr.StartsWith("SQRT(")
        Dim v = Convert.ToDouble(New DataTable().Compute(If(root, expr.Substring(4), expr), ""))
        Return If(root, Math.Sqrt(v), v)
    End Function

    <OneTimeSetUp>
    Public Sub ShowTheValidationKitButtons()
        ' Both buttons sit hidden and disabled in the Settings tab's advanced group; the cone validation kit uses them.
        Run.Main.TabControl1.SelectedTab = Run.Main.TabPage3
        For Each b In {Run.Main.BtnProcess, Run.Main.BtnKillExcel}
            b.Visible = True
            b.Enabled = True
        Next
    End Sub

    <Test>
    Public Sub ProcessTurnsTheChosenLogIntoAWorkbook()
        Dim log = ValidationLog("BRIRIRO-700_log process")
        ' The open-file dialog is answered in its own window: the file name typed, then "Open".
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    If Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType.Name = "DialogForm" AndAlso f.Visible) Then Return
                                    answer.Stop()
                                    Dim field = Function(n As String) GetType(FileDialog).GetField(n, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Run.Main.OpenFileDialog1)
                                    CType(field("fileNameComboBox"), ComboBox).Text = log
                                    Ui.Answer("No")
                                    CType(field("openSaveButton"), Button).PerformClick()
                                End Sub
        answer.Start()
        Run.Main.BtnProcess.PerformClick()
        answer.Dispose()
        Assert.AreEqual("Data is ready, do you want to open it?|No", Ui.Shown.Last)
        Dim book = Path.Combine(Folder, "BRIRIRO-700_log process_calc.xlsx")
        ' The calibrated columns come from the log's values with the header's zeros and gains. Row 14 holds its fourth
        ' sample: load cell 1500, qc, fs and u2 15000, 2700 and 150 over their zeros, ix 0.3 and iy 0.2.
        Dim raw = Sheet(book, "Raw")
        Assert.AreEqual(15, Calculated(raw, "H14"), 0.000001, "load cell (1500 - 1200) x 0.05 kN")
        Assert.AreEqual(1.8, Calculated(raw, "I14"), 0.000001, "qc")
        Assert.AreEqual(0.081, Calculated(raw, "J14"), 0.000001, "fs")
        Assert.AreEqual(0.0015, Calculated(raw, "K14"), 0.000001, "u2")
        Assert.AreEqual(Math.Sqrt(0.13), Calculated(raw, "G14"), 0.000001, "combined inclination")
        Assert.AreEqual(95, Calculated(raw, "H30"), 0.000001, "the last sample")
        ' The chart sheet names the cone.
        Assert.AreEqual("DS15 cone", Sheet(book, "Chart")("N40"))
        FileAssert.Exists(Path.ChangeExtension(log, ".txt"))
    End Sub

    <Test>
    Public Sub ValidateWindowsLogNameWithoutExtensionGetsItsCsv()
        ' The Validate window's "Process" passes log_link, the log's name without ".csv".
        Dim log = ValidationLog("BRIRIRO-700_log validate")
        Ui.Answer("No")
        Mainform.Post_cal(log.Substring(0, log.Length - 4))
        FileAssert.Exists(Path.Combine(Folder, "BRIRIRO-700_log validate_calc.xlsx"))
    End Sub

    <Test>
    Public Sub LogWithUpperCaseExtensionGetsItsWorkbook()
        Dim log = ValidationLog("BRIRIRO-700_log upper")
        Dim upper = Path.ChangeExtension(log, ".CSV")
        File.Move(log, upper)
        Ui.Answer("No")
        Mainform.Post_cal(upper)
        FileAssert.Exists(Path.Combine(Folder, "BRIRIRO-700_log upper_calc.xlsx"))
        FileAssert.Exists(upper)
    End Sub

    <Test>
    Public Sub KillExcelEndsTheExcelProcesses()
        ' An "EXCEL" process of our own: a copy of sleep under that name.
        Dim dir = Path.Combine(Path.GetTempPath(), "excel-" & Process.GetCurrentProcess.Id)
        Directory.CreateDirectory(dir)
        Dim exe = Path.Combine(dir, "EXCEL")
        File.Copy("/bin/sleep", exe, True)
        Process.Start("chmod", "+x """ & exe & """").WaitForExit()
        Dim excel = Process.Start(New ProcessStartInfo(exe, "60") With {.UseShellExecute = False})
        Try
            Assume.That(Process.GetProcessesByName("EXCEL").Select(Function(p) p.Id), [Is].EqualTo({excel.Id}), "another EXCEL runs on this machine")
            Run.Main.BtnKillExcel.PerformClick()
            Assert.IsTrue(excel.WaitForExit(5000))
        Finally
            If Not excel.HasExited Then excel.Kill()
            Directory.Delete(dir, True)
        End Try
    End Sub

    <OneTimeTearDown>
    Public Sub HideTheButtons()
        For Each b In {Run.Main.BtnProcess, Run.Main.BtnKillExcel}
            b.Visible = False
            b.Enabled = False
        Next
        Run.Main.TabControl1.SelectedIndex = 0
    End Sub
End Class
