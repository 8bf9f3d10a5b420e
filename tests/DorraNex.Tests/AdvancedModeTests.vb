' The Advanced tab (behind the USB-key check) and its password dialog, write cal-file mode, 200 bar/kN
' calibration mode, engineering values, pulse simulation, "Erase Flash" and "Update Parrots".
Imports System.IO
Imports System.Reflection

''' <summary>Begins behind the USB-key check, answers the program's own dialogs as a user would, finds table cells.</summary>
Friend Module Advanced
    ''' <summary>What to type into the next LoginForm, Cal_number ("": Cancel) and file dialog (Nothing: leave it).</summary>
    Friend Password, SerialNumber, FileName As String
    Private WithEvents Typist As New Timer With {.Interval = 100, .Enabled = True}

    ''' <summary>Turns AdvancedMode on and inserts the Advanced tab, as Mainform_Load does when it finds the key.</summary>
    Sub Open()
        Mainform.AdvancedMode = True
        If Not Run.Main.TabControl1.TabPages.Contains(Run.Main.TabAdvanced) Then
            Run.Main.TabControl1.TabPages.Insert(Run.Main.TabControl1.TabCount - 1, Run.Main.TabAdvanced)
        End If
        Run.Main.TabControl1.SelectedTab = Run.Main.TabAdvanced
    End Sub

    ''' <summary>Stops, puts back the devices file's bus and leaves the program as a machine without the key has it.</summary>
    Sub Close()
        StopCommunication()
        Run.Gateway.Devices.Clear()
        Run.Gateway.Devices.AddRange(New GatewayServer(Path.Combine(Run.Root, "stubs", "Gateway", "devices.txt")).Devices)
        Mainform.AdvancedMode = False
        Run.Main.TabControl1.TabPages.Remove(Run.Main.TabAdvanced)
        Run.Main.TabControl1.SelectedIndex = 0
    End Sub

    ''' <summary>Presses a button on the Advanced tab; with expect, waits until the status log grows by that line.</summary>
    Function Press(b As Button, Optional expect As String = Nothing) As Boolean
        Run.Main.TabControl1.SelectedTab = Run.Main.TabAdvanced
        Dim before = Run.Log.Lines.Count
        b.PerformClick()
        Return expect Is Nothing OrElse Ui.WaitFor(Function() Run.Log.Lines.Skip(before).Any(Function(l) l.Contains(expect)), 5)
    End Function

    ''' <summary>Stops communication with the Stop button, as the Enable buttons ask first, and lets the program read
    ''' what the gateway sent before the stop (a scan pressed at once would take those lines for its replies).</summary>
    Sub StopCommunication()
        Run.Main.TabControl1.SelectedIndex = 0
        If Run.Main.BtnStop.Enabled Then Run.Main.BtnStop.PerformClick()
        Dim quiet = Stopwatch.StartNew()
        Ui.WaitFor(Function()
                       If Unread() > 0 Then quiet.Restart()
                       Return quiet.ElapsedMilliseconds > 300
                   End Function, 5)
    End Sub

    Private Function Unread() As Integer
        Try
            Return Run.Main.sck_bririro.Available
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>Stops, scans (a bus of only the given devices, if any) and waits for the status line.</summary>
    Function ScanBus(until As String, ParamArray devices() As BusDevice) As Boolean
        StopCommunication()
        If devices.Length > 0 Then
            Run.Gateway.Devices.Clear()
            Run.Gateway.Devices.AddRange(devices)
        End If
        Return Ui.Scan(until)
    End Function

    ''' <summary>A device with a calibration file of stubs/Gateway/cal.</summary>
    Function Device(type As String, id As String, calFile As String) As BusDevice
        Return New BusDevice With {.Type = type, .Id = id, .CalText = String.Join("_", File.ReadAllLines(Path.Combine(Run.Root, "stubs", "Gateway", "cal", calFile)))}
    End Function

    ''' <summary>The control in a cell of a device row's table; the row is found by the ID the user sees.</summary>
    Function Cell(id As String, column As Integer, Optional row As Integer = 1) As Control
        Dim label = Run.Main.ld_list.First(Function(l) l.Text.Contains(id))
        Return CType(label.Parent, TableLayoutPanel).GetControlFromPosition(column, row)
    End Function

    Private Sub Typist_Tick(sender As Object, e As EventArgs) Handles Typist.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If TypeOf f Is LoginForm AndAlso f.Visible AndAlso Password IsNot Nothing Then
                Dim l = DirectCast(f, LoginForm)
                l.PasswordTextBox.Text = Password
                Password = Nothing
                l.OK.PerformClick()
            ElseIf TypeOf f Is Cal_number AndAlso f.Visible AndAlso SerialNumber IsNot Nothing Then
                Dim c = DirectCast(f, Cal_number)
                Dim typed = SerialNumber
                SerialNumber = Nothing
                If typed = "" Then
                    c.Cancel.PerformClick()
                Else
                    c.PasswordTextBox.Text = typed
                    c.OK.PerformClick()
                End If
            End If
        Next
        ' Mono's file dialog: type the name into its file name box and press its Open button.
        Dim dialog As FileDialog = Run.Main.OpenFileDialog1
        Dim shown = TryCast(GetType(CommonDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Form)
        If shown IsNot Nothing AndAlso shown.Visible AndAlso FileName IsNot Nothing Then
            CType(Field(dialog, "fileNameComboBox"), ComboBox).Text = FileName
            FileName = Nothing
            CType(Field(dialog, "openSaveButton"), Button).PerformClick()
        End If
    End Sub

    Private Function Field(o As Object, name As String) As Object
        Return GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function
End Module

<TestFixture>
Public Class AdvancedModeTests
    Friend Const RightPassword = "<advanced-mode-password>"
    Private Const Cone = "A1B60101", ConeSerial = "DS15P.2041"
    Private hiddenAtStart As Boolean

    <OneTimeSetUp>
    Public Sub BeginBehindTheKeyCheck()
        hiddenAtStart = Not Run.Main.TabControl1.TabPages.Contains(Run.Main.TabAdvanced)
        Advanced.Open()
        Run.Main.EngineeringCheck.Checked = True
        Assert.IsTrue(Advanced.ScanBus("Ready for CPTest"), "scan")
        Assert.IsTrue(Ui.WaitFor(Function() Advanced.Cell(ConeSerial, 3).Text <> "-", 5), "measuring")
    End Sub

    <OneTimeTearDown>
    Public Sub LeaveAdvancedMode()
        Run.Main.EngineeringCheck.Checked = False
        Advanced.Close()
    End Sub

    <Test, Order(1)>
    Public Sub AdvancedTabStaysHiddenWithoutTheKey()
        Assert.IsTrue(hiddenAtStart, "this machine has no USB key and no listed host name")
    End Sub

    <Test, Order(2)>
    Public Sub EnableAsksToStopCommunicationFirst()
        Dim asked = Function() Ui.Shown.FindAll(Function(m) m.StartsWith("Stop communication first")).Count
        Dim before = asked()
        Advanced.Password = RightPassword
        Advanced.Press(Run.Main.BtnEnableEEPROM)
        Advanced.Press(Run.Main.Enable_cal)
        Assert.AreEqual(RightPassword, Advanced.Password, "no password dialog while measuring")
        Advanced.Password = Nothing
        Assert.AreEqual(before + 2, asked())
    End Sub

    <Test, Order(3)>
    Public Sub EngineeringValuesShowConvertedReadings()
        Assert.AreEqual("qc [MPa]", Advanced.Cell(ConeSerial, 3, 0).Text)
        Assert.AreEqual("ix [°]", Advanced.Cell(ConeSerial, 6, 0).Text)
        ' qc = (raw - zero) x gain x 10/area: the stand-in's cone reads 1.1 .. 12.2 kN, on 15 cm2 0.7 .. 8.2 MPa.
        Dim qc As Double
        Assert.IsTrue(Ui.WaitFor(Function() Double.TryParse(Advanced.Cell(ConeSerial, 3).Text, qc) AndAlso qc > 0.7 AndAlso qc < 8.2, 3), "qc shows " & Advanced.Cell(ConeSerial, 3).Text)
    End Sub

    <Test, Order(4)>
    Public Sub PulseSimulationCountsWhileTicked()
        ' The simulated pulse count has no display; it is read where the program keeps it.
        Dim pulses = Function() CInt(GetType(Mainform).GetField("sim_pulses", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Run.Main))
        Run.Main.TabControl1.SelectedTab = Run.Main.TabAdvanced
        Run.Main.CheckBox2.Checked = True
        Assert.IsTrue(Ui.WaitFor(Function() pulses() >= 100, 5), "counting while measuring")
        Run.Main.CheckBox2.Checked = False
        Dim stopped = pulses()
        Ui.WaitFor(Function() False, 0.5)
        Assert.AreEqual(stopped, pulses(), "unticked: no more counting")
    End Sub

    <Test, Order(5)>
    Public Sub EraseFlashEmptiesTheActiveConesFlash()
        Advanced.StopCommunication()
        Dim records = Run.Gateway.Find(Cone).Records
        Dim recorded As List(Of String)
        SyncLock records
            recorded = records.ToList
        End SyncLock
        Assert.Greater(recorded.Count, 0, "the cone recorded while sampling")
        Advanced.Press(Run.Main.BtnEraseEEPROM)
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.MemoDataTable.Controls.OfType(Of Button).Any(Function(b) CStr(b.Tag) = Cone AndAlso b.Text = "Erased"), 5), "the cone's erase button shows the device's answer")
        ' The cone goes on sampling, so a new record may follow the erase; none of the earlier ones is left.
        SyncLock records
            CollectionAssert.IsEmpty(records.Intersect(recorded))
        End SyncLock
    End Sub

    <Test, Order(6)>
    Public Sub WriteCalModeNeedsTheRightPassword()
        Advanced.StopCommunication()
        Advanced.Password = "wrong"
        Advanced.Press(Run.Main.BtnEnableEEPROM)
        Assert.IsNull(Advanced.Password, "the password dialog was shown")
        Assert.IsTrue(Run.Main.BtnEnableEEPROM.Enabled)
        Assert.IsFalse(Run.Log.Lines.Last.Contains("Write cal-file mode is enabled"))
        Advanced.Password = RightPassword
        Assert.IsTrue(Advanced.Press(Run.Main.BtnEnableEEPROM, "Write cal-file mode is enabled"))
        Assert.IsFalse(Run.Main.BtnEnableEEPROM.Enabled)
        Assert.IsTrue(Advanced.Press(Run.Main.BtnDisableEEPROM, "Write cal-file mode is disabled"))
        Assert.IsTrue(Run.Main.BtnEnableEEPROM.Enabled)
    End Sub

    <Test, Order(7)>
    Public Sub CalibrationModeNeedsTheRightPasswordAndARefusalLeavesNoTrace()
        Advanced.StopCommunication()
        Advanced.Password = "wrong"
        Advanced.Press(Run.Main.Enable_cal)
        Assert.IsTrue(Run.Main.Enable_cal.Enabled)
        ' After a refused 200 bar/kN login, the write cal-file Enable must still enable write cal-file mode.
        Advanced.Password = RightPassword
        Assert.IsTrue(Advanced.Press(Run.Main.BtnEnableEEPROM, "Write cal-file mode is enabled"))
        Assert.IsTrue(Run.Main.Enable_cal.Enabled)
        Advanced.Press(Run.Main.BtnDisableEEPROM)
        Advanced.Password = RightPassword
        Assert.IsTrue(Advanced.Press(Run.Main.Enable_cal, "Calibration for 200 bar/kN pressure sensor is enabled"))
        Assert.IsFalse(Run.Main.Enable_cal.Enabled)
        Assert.IsTrue(Advanced.Press(Run.Main.Disable_Cal, "Calibration for 200 bar/kN pressure sensor is disabled"))
        Assert.IsTrue(Run.Main.Enable_cal.Enabled)
    End Sub

    <Test, Order(8)>
    Public Sub UpdateParrotsSendsTheDockCommandToTheWirelessGateway()
        Const Wireless = "A1B60A01"
        Assert.IsTrue(Advanced.ScanBus("Ready for CPTest", Advanced.Device("gateway", Wireless, "wireless_gateway.cal")))
        Run.Gateway.Commands.Clear()
        Advanced.Press(Run.Main.BtnUpdateParrots)
        Assert.IsTrue(Ui.WaitFor(Function() Run.Gateway.Commands.Contains("write_byte|02" & Wireless & "210000"), 3))
    End Sub

    <Test, Order(9)>
    Public Sub EngineeringValuesShowForAConeScannedAfterOtherRows()
        Assert.IsTrue(Advanced.ScanBus("Ready for CPTest", Advanced.Device("junctionbox", "A1B60201", "junction_box.cal"),
                                       Advanced.Device("sheave", "A1B60301", "sheave.cal"), Advanced.Device("dcone", Cone, "digital_cone.cal")), "scan")
        Assert.AreEqual("qc [MPa]", Advanced.Cell(ConeSerial, 3, 0).Text)
        Assert.IsTrue(Ui.WaitFor(Function() Val(Advanced.Cell(ConeSerial, 3).Text) > 0, 3), "qc shows " & Advanced.Cell(ConeSerial, 3).Text)
    End Sub
End Class
