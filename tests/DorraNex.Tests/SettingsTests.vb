' The Settings tab stores what the user changes (registry, My.Settings) and a restart shows it again.
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32

<TestFixture, Order(2)>
Public Class SettingsTests
    Private ReadOnly rawFolder As String = Path.Combine(Run.Desktop, "Raw data", "Settings")
    Private ReadOnly calFolder As String = Path.Combine(Run.Desktop, "Calibration files", "Settings")

    <Test>
    Public Sub SettingsAreStoredAndShownAfterRestart()
        Dim m = Run.Main
        Dim saved = Steps.SaveRegistry()
        Dim restarted As Mainform = Nothing
        ' (The memo-support box is hidden and disabled in the window: only a stored MemoMode turns memo mode on.)
        Dim boxes = {m.auto_check, m.cb_inv, m.ChcKBxWarningStatus, m.ChckBxCommunicationQuality, m.ChcBoxOrca, m.ChcBoxCPTestAlarm}
        Dim rawBefore = m.TxtBxRawDataLocation.Text, calBefore = m.TxtBxRawCalibrationLocation.Text
        Directory.CreateDirectory(rawFolder)
        Directory.CreateDirectory(calFolder)
        Steps.StopMeasuring()
        m.TabControl1.SelectedTab = m.TabPage3
        Try
            m.TxtBxBRIRIRO700IP.Text = "127.0.0.250"
            m.BtnChangeIP.PerformClick()
            ' The first serial port of this platform when the machine lists it, else the first listed.
            Dim port = New SerialPort().PortName
            If Not m.COMPortSelect.Items.Contains(port) Then port = m.COMPortSelect.Items.Cast(Of String).FirstOrDefault
            If port IsNot Nothing Then m.COMPortSelect.SelectedItem = port
            m.COMPortBaudrate.SelectedItem = "38400"
            m.FreqOutSelect.SelectedItem = "5 Hz"
            ChooseFolder(m.BtnChangeRawDataFileStorage, rawFolder)
            ChooseFolder(m.BtnChangeCalibrationFileStorage, calFolder)
            m.MskTxtBxTimeout.Text = "2500"
            m.BtnChangeTimeout.PerformClick()
            For Each b In boxes
                b.Checked = True
            Next

            Dim expected As New Dictionary(Of String, String) From {{"GMEIP", "127.0.0.250"}, {"default_com", port},
                {"default_com_baudrate", "38400"}, {"refreshrate", "5"}, {"default_raw", rawFolder}, {"default_cal", calFolder},
                {"GSNTimeout", "2500"}, {"autoscan", "True"}, {"invertion", "True"}, {"orcagui", "True"}, {"CPTestAlarm", "True"}}
            Using key = Registry.CurrentUser.OpenSubKey(Mainform.RegSubKey)
                For Each v In expected.Where(Function(x) x.Value IsNot Nothing)
                    Assert.AreEqual(v.Value, key.GetValue(v.Key)?.ToString, v.Key)
                Next
            End Using
            ' My.Settings.Save writes the user's settings file, which the next start of the program reads.
            Dim userConfig = File.ReadAllText(New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)).
                GetFiles("user.config", SearchOption.AllDirectories).OrderBy(Function(f) f.LastWriteTime).Last.FullName)
            StringAssert.IsMatch("WarningAsStaus[^/]*<value>True", userConfig)
            StringAssert.IsMatch("QualityAsStaus[^/]*<value>True", userConfig)

            Dim log As LogWatch = Nothing
            ' The sheave factors are stored when a sheave is scanned; one is stored here as that does.
            restarted = Steps.Restart(log, {"SheaveConversionFactorDistance", "3"})
            Assert.AreEqual("127.0.0.250", restarted.TxtBxBRIRIRO700IP.Text)
            Assert.AreEqual(rawFolder, restarted.TxtBxRawDataLocation.Text)
            Assert.AreEqual(calFolder, restarted.TxtBxRawCalibrationLocation.Text)
            Assert.AreEqual("38400", restarted.COMPortBaudrate.Text)
            Assert.IsTrue(restarted.ChcKBxWarningStatus.Checked AndAlso restarted.ChckBxCommunicationQuality.Checked)
            ' Read after boxes whose change handlers open and close the same registry key.
            Assert.AreEqual("5 Hz", restarted.FreqOutSelect.Text)
            Assert.IsTrue(restarted.auto_check.Checked AndAlso restarted.cb_inv.Checked AndAlso restarted.ChcBoxCPTestAlarm.Checked AndAlso restarted.ChcBoxOrca.Checked)
            CollectionAssert.IsSubsetOf({"GEF", "Orca"}, StartTests.Tabs(restarted))
            Assert.AreEqual(3D, restarted.SheaveConversionFactorDistance)
            ' Autoscan ran the start-up at Load: nothing answers on 127.0.0.250.
            StringAssert.Contains("BRIRIRO-700 is offline", restarted.TxtBoxStatusLog.Text)
        Finally
            If restarted IsNot Nothing Then Steps.CloseRestarted(restarted)
            For Each b In boxes
                b.Checked = False
            Next
            m.TxtBxBRIRIRO700IP.Text = Run.Ip
            m.BtnChangeIP.PerformClick()
            m.COMPortBaudrate.SelectedItem = "9600"
            m.FreqOutSelect.SelectedItem = "10 Hz"
            ChooseFolder(m.BtnChangeRawDataFileStorage, rawBefore.Replace("\", "/"))
            ChooseFolder(m.BtnChangeCalibrationFileStorage, calBefore.Replace("\", "/"))
            m.MskTxtBxTimeout.Text = "2000"
            m.BtnChangeTimeout.PerformClick()
            Steps.RestoreRegistry(saved)
            m.TabControl1.SelectedIndex = 0
        End Try
    End Sub

    Private Sub ChooseFolder(button As Button, folder As String)
        Run.Main.FolderBrowserDialog1.SelectedPath = folder
        Steps.AnswerFileDialog()
        button.PerformClick()
    End Sub
End Class
