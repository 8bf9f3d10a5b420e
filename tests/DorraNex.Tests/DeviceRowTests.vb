' The controls in the device table's rows (BMS load and cells, BMS2 UPS mode and standby, junction box
' output, buzzer mute, Orca stroke reset, sheave zeroing and settings window, wireless gateway and battery popup).
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>Builds a bus, finds a device's row in the table by the ID the user sees and presses its controls.</summary>
Friend Module Rows
    Friend Const BmsId = "A1B60501", Bms2Id = "A1B60701", LatchId = "A1B60401", OrcaId = "A1B60601", WirelessId = "A1B60A01"

    ''' <summary>The table of the row whose ID label contains id.</summary>
    Function Row(id As String) As TableLayoutPanel
        Return CType(Run.Main.ld_list.Last(Function(l) l.Text.Contains(id)).Parent, TableLayoutPanel)
    End Function

    ''' <summary>The control of a row that shows the given text (a button or check box).</summary>
    Function Find(id As String, text As String) As ButtonBase
        Return Row(id).Controls.OfType(Of ButtonBase).First(Function(c) c.Text = text)
    End Function

    ''' <summary>The text in a row's second line, in the given column (the cell Populate_table put it in).</summary>
    Function Value(id As String, column As Integer) As String
        Dim table = Row(id)
        Return table.Controls.Cast(Of Control).First(Function(c) table.GetCellPosition(c).Equals(New TableLayoutPanelCellPosition(column, 1))).Text
    End Function

    ''' <summary>
    ''' Clicks a control as a user would, answering the message boxes it shows (the click returns when they are
    ''' answered), waits until the status log shows expect (if given) and returns what the log gained.
    ''' </summary>
    Function Press(c As Control, expect As String, ParamArray answers() As String) As String
        Ui.Answer(answers)
        Dim before = Run.Log.Lines.Count
        If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked Else CType(c, Button).PerformClick()
        If expect IsNot Nothing Then Run.Log.WaitFor(expect, 10, before)
        Return String.Join(vbLf, Run.Log.Lines.Skip(before))
    End Function

    ''' <summary>Presses Start on the first tab unless measuring runs.</summary>
    Sub Measure()
        Run.Main.TabControl1.SelectedIndex = 0
        If Run.Main.BtnStart.Enabled Then StringAssert.Contains("Ready for CPTest", Press(Run.Main.BtnStart, "Ready for CPTest"))
    End Sub

    ''' <summary>Presses Stop on the first tab when measuring runs, and lets the replies still on their way arrive.</summary>
    Sub StopCommunication()
        Run.Main.TabControl1.SelectedIndex = 0
        ' A wireless node's details, still on their way, press Start again (Bririro_receive_update, code 2003).
        For i = 1 To 3
            If Run.Main.BtnStop.Enabled Then Run.Main.BtnStop.PerformClick()
            Drain()
            If Not Run.Main.BtnStop.Enabled Then Exit For
        Next
    End Sub

    ''' <summary>Pumps until the program has taken in nothing for 300 ms (Stopbutton holds replies back while it sleeps).</summary>
    Sub Drain()
        Dim quiet = CType(GetType(Mainform).GetField("nomessage_connection", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Run.Main), Stopwatch)
        Dim pumped = Stopwatch.StartNew()
        Ui.WaitFor(Function() quiet.ElapsedMilliseconds > 300 And pumped.ElapsedMilliseconds > 300, 10)
    End Sub

    ''' <summary>The commands the gateway received after its first since ones.</summary>
    Function Sent(since As Integer) As List(Of String)
        SyncLock Run.Gateway.Commands
            Return Run.Gateway.Commands.Skip(since).ToList
        End SyncLock
    End Function

    ''' <summary>Stops measuring, takes the added devices off the bus and the tabs a scan added away, as at the start.</summary>
    Sub Restore(tabs As List(Of TabPage), ParamArray added() As BusDevice)
        StopCommunication()
        Run.Gateway.Devices.RemoveAll(Function(d) added.Contains(d))
        For Each t In Run.Main.TabControl1.TabPages.Cast(Of TabPage).Except(tabs).ToList
            Run.Main.TabControl1.TabPages.Remove(t)
        Next
        ' A pack in standby leaves the BMS2 rows' shared buttons disabled until the program starts again.
        Run.Main.BMS2UPSModeBtn.Enabled = True
        Run.Main.BMS2StandbyBtn.Enabled = True
        Run.Main.BMS2StandbyBtn.Text = "Enter standby"
    End Sub
End Module

<TestFixture>
Public Class DeviceRowTests
    Private added As BusDevice()
    Private tabs As List(Of TabPage)

    <OneTimeSetUp>
    Public Sub ScanABusWithEveryKindOfRow()
        tabs = Run.Main.TabControl1.TabPages.Cast(Of TabPage).ToList
        added = {Advanced.Device("latch", LatchId, "latch.cal"), Advanced.Device("orcatool", OrcaId, "orca_tool.cal"),
                 Advanced.Device("bms2", Bms2Id, "bms2.cal"), Advanced.Device("gateway", WirelessId, "wireless_gateway.cal")}
        Run.Gateway.Devices.AddRange(added)
        Rows.StopCommunication()
        Assert.IsTrue(Ui.Scan(), "scan")
    End Sub

    <OneTimeTearDown>
    Public Sub PutTheBusBack()
        Rows.Restore(tabs, added)
    End Sub

    <Test, Order(1)>
    Public Sub LiveDisplayGoesOnWithBatteriesOnTheBus()
        ' Every tick colours the battery bars through user32's SendMessage, which Mono answers with a trace.
        Rows.Measure()
        Dim battery = Rows.Row(BmsId).Controls.OfType(Of Panel).Single
        Dim bar = battery.Controls.OfType(Of ProgressBar).Single
        Assert.IsTrue(Ui.WaitFor(Function() bar.Value > 0, 10))
        Assert.AreEqual(bar.Value & "%", battery.Controls.OfType(Of Label).Single.Text)
        Assert.IsTrue(Ui.WaitFor(Function() Rows.Value("BP2.8101", 3) = "Discharge", 10))
        Dim pulses = Rows.Value("JB.3001", 3)
        Assert.IsTrue(Ui.WaitFor(Function() Rows.Value("JB.3001", 3) <> pulses, 10), "junction box pulses go on")
    End Sub

    <Test, Order(2)>
    Public Sub BmsLoadIsSwitchedOffAndOn()
        Rows.Measure()
        Dim battery = Run.Gateway.Find(BmsId)
        Dim disable = Rows.Find(BmsId, "Disable"), enable = Rows.Find(BmsId, "Enable")
        Dim before = Run.Gateway.Commands.Count
        Rows.Press(disable, Nothing, "No")
        StringAssert.Contains("BMS load is disabled", Rows.Press(disable, "BMS load is disabled", "Yes"))
        Assert.AreEqual(1, Rows.Sent(before).Where(Function(c) c.StartsWith("disabled_load")).Count, "No sends nothing")
        Assert.IsFalse(battery.LoadOn)
        Assert.IsTrue(enable.Enabled And Not disable.Enabled)
        StringAssert.Contains("Ready for CPTest", Rows.Press(enable, "Ready for CPTest"), "enabling starts measuring again")
        Assert.IsTrue(battery.LoadOn)
        Assert.IsTrue(disable.Enabled And Not enable.Enabled)
    End Sub

    <Test, Order(3)>
    Public Sub BmsCellReadoutAsksTheBatteryForEachCell()
        Rows.StopCommunication()
        Dim before = Run.Gateway.Commands.Count
        Dim log = Rows.Press(Rows.Find(BmsId, "Start"), "Ready for CPTest")
        StringAssert.Contains("cell1 current mA :-141   cell1 voltage mV :", log)
        StringAssert.Contains("cell3 current mA :-143   cell3 voltage mV :", log)
        CollectionAssert.AreEqual({"get_cvc|" & BmsId & "|01", "get_cvc|" & BmsId & "|02", "get_cvc|" & BmsId & "|03"},
                                  Rows.Sent(before).Where(Function(c) c.StartsWith("get_cvc")))
    End Sub

    <Test, Order(4)>
    Public Sub Bms2UpsModeTogglesAndStandbyDisablesTheRow()
        Dim pack = Run.Gateway.Find(Bms2Id), ups = Run.Main.BMS2UPSModeBtn, standby = Run.Main.BMS2StandbyBtn
        ' Stopped first, as for the Orca reset. Each press asks for the other mode; the button then shows what the pack
        ' reports ("On": it supplies from its battery).
        Rows.StopCommunication()
        For i = 1 To 2
            Dim was = ups.Text
            Rows.Press(ups, Nothing, "Yes")
            Assert.IsTrue(Ui.WaitFor(Function() ups.Text <> was And (ups.Text = "On" Or ups.Text = "Off"), 10), was)
            Assert.AreEqual(ups.Text = "On", pack.BatterySupply)
        Next
        Dim before = Run.Gateway.Commands.Count
        Rows.Press(standby, Nothing, "No")
        Rows.Press(standby, Nothing, "Yes")
        Assert.IsTrue(Ui.WaitFor(Function() standby.Text = "In standby", 10))
        Assert.AreEqual(1, Rows.Sent(before).Where(Function(c) c.StartsWith("enter_standby")).Count, "No sends nothing")
        Assert.IsFalse(standby.Enabled Or ups.Enabled)
    End Sub

    <Test, Order(5)>
    Public Sub SilentMutesTheUnlatchedBuzzer()
        Rows.Measure()
        Dim silent = Rows.Find("LT.5001", "Silent")
        StringAssert.Contains("Unlatched buzzer is deativated !!!", Rows.Press(silent, "deativated"))
        Assert.IsTrue(Ui.WaitFor(Function() Run.Gateway.BuzzerSilent, 10), "the polls carry the mute")
        StringAssert.Contains("Unlatched buzzer is ativated", Rows.Press(silent, "ativated"))
        Assert.IsTrue(Ui.WaitFor(Function() Not Run.Gateway.BuzzerSilent, 10))
    End Sub

    <Test, Order(6)>
    Public Sub OrcaStrokeResetStartsTheStrokeAtZero()
        Rows.Measure()
        Dim tool = Run.Gateway.Find(OrcaId)
        Assert.IsTrue(Ui.WaitFor(Function() Val(Rows.Value("36-75-6001", 2)) > 300, 10))
        Dim before = Val(Rows.Value("36-75-6001", 2))
        ' Stopped first: replies still on their way when a row's button stops measuring would run into the device's answer.
        Rows.StopCommunication()
        StringAssert.Contains("Orca stroke reset completed", Rows.Press(Run.Main.bt_reset, "Ready for CPTest", "Yes"))
        Assert.Greater(tool.DepthZero, 0)
        Assert.IsTrue(Ui.WaitFor(Function() Val(Rows.Value("36-75-6001", 2)) < before, 10), "pulses counted from the reset")
    End Sub

    <Test, Order(7)>
    Public Sub SheaveSettingsWindowKeepsItsValuesAndScalesDistanceAndLoad()
        Dim key = Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey)
        key.SetValue("SheavePPR", 4)
        key.SetValue("SheaveWidth", "500")
        key.SetValue("CableWidth", "10")
        key.SetValue("SheaveLoadCorrection", "0.25")
        Rows.Measure()
        Rows.Press(Rows.Find("SHV.4001", "Change"), Nothing)
        Dim settings = Global.DorraNex.My.MyProject.Forms.SheaveSettings
        Assert.AreEqual({"4", "500", "10", "0.25"}, {settings.SheavePPRTxtBx.Text, settings.SheaveWidthTxtBx.Text, settings.CableWidthTxtBx.Text, settings.SheaveFormulaTxtBx.Text})
        settings.SheavePPRTxtBx.Text = "8"
        settings.SaveBtn.PerformClick()
        Assert.AreEqual(8, Registry.CurrentUser.OpenSubKey(Mainform.RegSubKey).GetValue("SheavePPR"))
        Ui.Answer("No")
        settings.Close()
        ' Distance [m] = pulses × π × (sheave + cable diameter) / pulses per rotation.
        Dim metre = Math.PI * 0.51 / 8
        Assert.IsTrue(Ui.WaitFor(Function() Math.Abs(Val(Rows.Value("SHV.4001", 3)) - Val(Rows.Value("SHV.4001", 2)) * metre) <= 1, 10), "distance")
        Rows.Press(Rows.Find("SHV.4001", "Zero Distance"), Nothing, "Yes")
        Assert.IsTrue(Ui.WaitFor(Function() Val(Rows.Value("SHV.4001", 2)) < 60, 10), "pulses counted from zeroing")
        ' Zeroing makes the load read 0 N at that moment; the stand-in's load drifts by less than 500 N a second here.
        Dim asked = Ui.Shown.Count
        Rows.Press(Rows.Find("SHV.4001", "Zero load"), Nothing, "Yes")
        Assert.AreEqual(1, Ui.Shown.Skip(asked).Count(Function(m) m.StartsWith("Are you sure you want to zero the sheave pull")), "one question a click, after several scans")
        Dim pulses = Rows.Value("SHV.4001", 2)
        Assert.IsTrue(Ui.WaitFor(Function() Rows.Value("SHV.4001", 2) <> pulses, 10), "the next reading")
        Assert.Less(Math.Abs(Val(Rows.Value("SHV.4001", 5))), 500, "load")
    End Sub

    <Test, Order(8)>
    Public Sub WirelessGatewayCountsItsNodesAndShowsTheLatestBattery()
        Rows.Measure()
        Dim before = Run.Gateway.Commands.Count
        Dim log = Run.Log.Lines.Count
        Dim table = Rows.Row(WirelessId)
        Assert.AreEqual({"Tweeter", "Init. cycle", "Parrot status", "Stop cycle"}, {3, 4, 5, 6}.Select(Function(c) table.GetControlFromPosition(c, 0).Text))
        Assert.AreEqual({"Start", "Get", "Stop"}, {4, 5, 6}.Select(Function(c) table.GetControlFromPosition(c, 1).Text), "each button under its heading")
        Rows.Press(Rows.Find(WirelessId, "Start"), Nothing)
        ' The latest node's details pop its charge up (green above 40 %) for two seconds.
        Assert.IsTrue(Ui.WaitFor(Function() Application.OpenForms.OfType(Of BatteryPopUp).Any(Function(p) p.LabelBatPercentage.Text = "75%" And CObj(p.LabelBatPercentage).ForeColor.Name = "Green"), 15), "popup")
        StringAssert.Contains("Battery level= 75%", String.Join(vbLf, Run.Log.Lines.Skip(log)))
        Assert.AreEqual("2", Rows.Value(WirelessId, 2), "node count")
        CollectionAssert.IsSubsetOf({"stop_section|" & WirelessId, "start_section|" & WirelessId, "update_node|" & WirelessId, "gnd|" & WirelessId & "|01"}, Rows.Sent(before))
        Assert.IsTrue(Ui.WaitFor(Function() Not Application.OpenForms.OfType(Of BatteryPopUp).Any, 10), "the popup closes itself")
        StringAssert.Contains("Battery level= 75%", Rows.Press(Rows.Find(WirelessId, "Get"), "Battery level= 75%"), "latest device")
        Rows.StopCommunication()
        StringAssert.Contains("Wireless section is stopped", Rows.Press(Rows.Find(WirelessId, "Stop"), "Wireless section is stopped"))
    End Sub

    <Test, Order(9)>
    Public Sub JunctionBoxOutputIsSwitchedInWriteCalMode()
        Dim writeCal = GetType(Mainform).GetField("enable_write_cal", BindingFlags.NonPublic Or BindingFlags.Instance)
        Rows.StopCommunication()
        writeCal.SetValue(Run.Main, True)   ' behind the password, as LoginForm's OK leaves it
        ' A BMS would stop this scan: write-cal rows have no load buttons, yet Process_calibration_new sets bms_ctr(0).
        Dim battery = Run.Gateway.Find(BmsId)
        Run.Gateway.Devices.Remove(battery)
        Try
            Assert.IsTrue(Ui.Scan("Ready for calibraton file flashing"), "scan")
            Dim box = Run.Gateway.Find("A1B60201")
            Rows.Press(Rows.Find("JB.3001", "OFF"), Nothing)
            Assert.IsTrue(Ui.WaitFor(Function() Not box.IoOn, 10))
            Rows.Press(Rows.Find("JB.3001", "ON"), Nothing)
            Assert.IsTrue(Ui.WaitFor(Function() box.IoOn, 10))
        Finally
            writeCal.SetValue(Run.Main, False)
            Run.Gateway.Devices.Insert(3, battery)
        End Try
    End Sub
End Class
