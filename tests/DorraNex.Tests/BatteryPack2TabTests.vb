' The Battery Pack 2 tab (get/set cell resistance and design capacity, get all data, charging current,
' battery and Geobus supply, standby, clear eFuse).

<TestFixture>
Public Class BatteryPack2TabTests
    ''' <summary>
    ''' The BMS2 device added to the gateway in setup; the tests read its properties to see that set
    ''' commands reached it, and teardown hands it back to Rows.Restore.
    ''' </summary>
    Private pack As BusDevice
    ''' <summary>
    ''' Taken before any scan, so teardown can put back the tab pages as they were.
    ''' </summary>
    Private tabs As List(Of TabPage)
    Private shownWithout, shownWith As Boolean

    <OneTimeSetUp>
    Public Sub ScanWithoutAndWithABatteryPack2()
        ' Captured first, because each later scan can add or remove tab pages.
        tabs = Run.Main.TabControl1.TabPages.Cast(Of TabPage).ToList
        Rows.StopCommunication()
        Assert.IsTrue(Ui.Scan(), "scan of the devices file's bus (with a BMS)")
        shownWithout = Run.Main.TabControl1.TabPages.Contains(Run.Main.TabBMS2)
        ' Its calibration is stubs/Gateway/cal/bms2.cal, with the file's lines joined by "_".
        pack = Advanced.Device("bms2", Bms2Id, "bms2.cal")
        Run.Gateway.Devices.Add(pack)
        Rows.StopCommunication()
        Assert.IsTrue(Ui.Scan(), "scan with a BMS2")
        ' The tab must sit second to last. With 6 tabs, for example, that is index 4; IndexOf
        ' gives -1 when the tab is absent.
        shownWith = Run.Main.TabControl1.TabPages.IndexOf(Run.Main.TabBMS2) = Run.Main.TabControl1.TabCount - 2
        Run.Main.TabControl1.SelectedTab = Run.Main.TabBMS2
    End Sub

    <OneTimeTearDown>
    Public Sub PutTheBusBack()
        Rows.Restore(tabs, pack)
    End Sub

    ''' <summary>Stops communication with the tab's own button, as Get all data asks first.</summary>
    Private Sub StopFromTheTab()
        ' Selects the tab first so that its own Stop button is clicked with the tab shown.
        Run.Main.TabControl1.SelectedTab = Run.Main.TabBMS2
        Run.Main.BtnStopComFromBMS2.PerformClick()
        Rows.StopCommunication()
        ' Selected again so that the tests' next button clicks act on this tab.
        Run.Main.TabControl1.SelectedTab = Run.Main.TabBMS2
    End Sub

    <Test, Order(1)>
    Public Sub TabAppearsBeforeHelpOnlyWhenABatteryPack2IsFound()
        Assert.IsFalse(shownWithout, "a BMS alone")
        Assert.IsTrue(shownWith)
    End Sub

    <Test, Order(2)>
    Public Sub GetAllDataFillsTheTabOnceCommunicationIsStopped()
        Rows.Measure()
        Assert.IsTrue(Ui.WaitFor(Function() Rows.Value("BP2.8101", 3) <> "-", 10), "measuring")
        Run.Main.TabControl1.SelectedTab = Run.Main.TabBMS2
        Dim before = Run.Gateway.Commands.Count
        ' Queued before the click: while measuring, Get all data shows "Stop communication first",
        ' and Ui.Shown records each box as "message|button".
        Ui.Answer("OK")
        Run.Main.BtnGetAllBMSData.PerformClick()
        Assert.AreEqual("Stop communication first|OK", Ui.Shown.Last)
        StopFromTheTab()
        Run.Main.BtnGetAllBMSData.PerformClick()
        With Run.Main
            ' And evaluates both sides; the hardware ID and the Geobus supply tick are taken as
            ' the last replies to arrive.
            Assert.IsTrue(Ui.WaitFor(Function() .TxtHardwareID.Text <> "" And .ChckBxGeobusSupply.Checked, 10), "the last replies")
            ' Only commands sent after the count taken above are checked, so exactly one get_rc
            ' means the first click, made while measuring, asked nothing.
            Assert.AreEqual(1, Rows.Sent(before).Where(Function(c) c = "get_rc|" & Bms2Id).Count, "asked once, after stopping")
            Dim charge = CInt(Val(.TxtGetAbsoluteSOC.Text))
            Assert.AreEqual(charge & "%", .TxtGetAbsoluteSOC.Text)
            ' Val reads "62%" as 62, so the remaining capacity must be 4000 * 62 \ 100 = 2480,
            ' give or take 40.
            Assert.AreEqual(4000 * charge \ 100, CInt(.TxtRamainingCapacity.Text), 40)
            ' Accepts 390 to 459 mA.
            StringAssert.IsMatch("^(39|4[0-5])\dmA$", .TxtLoadCurrent.Text)
            ' The time to empty follows the charge: at 62% it reads "186 minutes".
            Assert.AreEqual({"-141mA", charge * 3 & " minutes", "Discharging", "17 cycles", "24000mV", "1793", "4000", "300"},
                            { .TxtCellCurrent.Text, .TxtTimeToEmpty.Text, .TxtChargeState.Text, .TxtCycleCount.Text, .TxtBusVoltage.Text,
                             .TxtHardwareID.Text, .TxtDesginCapacity.Text, .TxtCellResistance.Text})
            StringAssert.IsMatch("^\d+mV$", .TxtLoadVoltage.Text)
            ' Accepts 24 to 26.9 °C, with at most one decimal.
            StringAssert.IsMatch("^2[4-6](\.\d)?°C$", .TxtBMSTemperature.Text)
            Assert.IsTrue(.ChckBx1A.Checked And Not .ChckBx2A.Checked)
            Assert.IsFalse(.ChckBxBatterySupply.Checked)
        End With
    End Sub

    <Test, Order(3)>
    Public Sub CellResistanceAndDesignCapacityAreSetThenReadBack()
        StopFromTheTab()
        With Run.Main
            .TxtCellResistance.Text = "450"
            .BtnSetCellResistance.PerformClick()
            .TxtDesginCapacity.Text = "5000"
            .BtnSetDesignCapacity.PerformClick()
            ' Waits on the pack's own state, not the text boxes.
            Assert.IsTrue(Ui.WaitFor(Function() pack.CellResistance = 450 And pack.DesignCapacity = 5000, 10))
            ' Emptied so that only the Get replies can refill them.
            .TxtCellResistance.Text = ""
            .TxtDesginCapacity.Text = ""
            .BtnGetCellResistance.PerformClick()
            Assert.IsTrue(Ui.WaitFor(Function() .TxtCellResistance.Text = "450", 10))
            .BtnGetDesignCapacity.PerformClick()
            Assert.IsTrue(Ui.WaitFor(Function() .TxtDesginCapacity.Text = "5000", 10))
        End With
    End Sub

    <Test, Order(4)>
    Public Sub ChargingCurrentSuppliesEFuseAndStandbyReachThePack()
        StopFromTheTab()
        With Run.Main
            .ChckBx2A.Checked = True
            Rows.Drain()
            Assert.AreEqual(2, pack.ChargeCurrent)
            Assert.IsFalse(.ChckBx1A.Checked, "1 A and 2 A exclude each other")
            .ChckBx1A.Checked = True
            Rows.Drain()
            Assert.AreEqual(1, pack.ChargeCurrent)
            Assert.IsFalse(.ChckBx2A.Checked)
            ' Each box is set to the opposite of its current state, so each write is a real change
            ' the pack must take up.
            Dim battery = Not .ChckBxBatterySupply.Checked, geobus = Not .ChckBxGeobusSupply.Checked
            .ChckBxBatterySupply.Checked = battery
            Assert.IsTrue(Ui.WaitFor(Function() pack.BatterySupply = battery, 10), "battery supply")
            .ChckBxGeobusSupply.Checked = geobus
            Assert.IsTrue(Ui.WaitFor(Function() pack.GeobusSupply = geobus, 10), "Geobus supply")
            ' Counting first limits the check to commands sent by this click.
            Dim before = Run.Gateway.Commands.Count
            .BtnClearEFuse.PerformClick()
            Assert.IsTrue(Ui.WaitFor(Function() Rows.Sent(before).Contains("clear_eFuse|" & Bms2Id), 10))
            .BtnEnterStandby.PerformClick()
            Assert.IsTrue(Ui.WaitFor(Function() .BtnEnterStandby.Text = "Standby activated", 10))
        End With
    End Sub
End Class
