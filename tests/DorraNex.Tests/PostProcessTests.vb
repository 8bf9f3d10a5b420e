' Job 11: "Process" turns a validation log into &lt;name&gt;_calc.xlsx through Post_cal and the Excel stand-in; "Kill excel"
' ends the Excel processes.
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection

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

    ''' <summary>Every XML part of an .xlsx as one text.</summary>
    Private Shared Function WorkbookText(file As String) As String
        Using zip = ZipFile.OpenRead(file)
            Return String.Concat(zip.Entries.Select(Function(e) New StreamReader(e.Open()).ReadToEnd()))
        End Using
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
        Dim text = WorkbookText(book)
        StringAssert.Contains("name=""Raw""", text)
        StringAssert.Contains("name=""Chart""", text)
        ' Calibrated columns are formulas down to the last row (30); the chart sheet repeats the cone id.
        StringAssert.Contains("(A30-$B$8)*$B$9", text)
        StringAssert.Contains("SQRT(E30^2+F30^2)", text)
        StringAssert.Contains("DS15 cone", text)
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
