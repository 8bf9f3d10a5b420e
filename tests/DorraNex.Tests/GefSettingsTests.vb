' The GEF tab's "Save settings" keeps the file header fields, and the next start shows them again.
Imports System.Reflection

<TestFixture>
Public Class GefSettingsTests
    ''' <summary>Types one character into the box as a user does; True when the box takes it.</summary>
    Private Shared Function Takes(box As TextBox, ch As Char) As Boolean
        Dim e As New KeyPressEventArgs(ch)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {e})
        Return Not e.Handled
    End Function

    <SetUp>
    Public Sub ShowTheGefTab()
        ' The tab comes with the Orca GUI option or an Orca tool; it is shown here as Mainform_Load shows it then.
        If Not Run.Main.TabControl1.TabPages.Contains(Run.Main.TabPageGEF) Then Run.Main.TabControl1.TabPages.Add(Run.Main.TabPageGEF)
        Run.Main.TabControl1.SelectedTab = Run.Main.TabPageGEF
    End Sub

    <Test>
    Public Sub SavedHeaderIsShownAtTheNextStart()
        Dim main = Run.Main
        main.TxtBxCompanyName.Text = "Dredge & Survey BV"
        main.TxtBxTaxNumber.Text = "NL8123.45.678.B01"
        main.TxtBxCountryCode.Text = "31"
        main.TxtBxFileOwner.Text = "J. Jansen"
        main.TxtBxClient.Text = "Port of Rotterdam"
        main.BtnSave.PerformClick()
        ' The next start reads the settings from disk, not from this run's memory.
        Global.DorraNex.My.MySettings.Default.Reload()
        CloseTests.CloseWindow()
        CloseTests.StartAgain()
        Assert.AreEqual({"Dredge & Survey BV", "NL8123.45.678.B01", "31", "J. Jansen", "Port of Rotterdam"},
                        {Run.Main.TxtBxCompanyName.Text, Run.Main.TxtBxTaxNumber.Text, Run.Main.TxtBxCountryCode.Text, Run.Main.TxtBxFileOwner.Text, Run.Main.TxtBxClient.Text})
    End Sub

    <Test>
    Public Sub HeaderBoxesRefuseWhatWouldBreakTheGefFile()
        Dim main = Run.Main
        Assert.IsTrue(Takes(main.TxtBxCountryCode, "3"c))
        Assert.IsTrue(Takes(main.TxtBxCountryCode, ChrW(8)))
        Assert.IsFalse(Takes(main.TxtBxCountryCode, "N"c))
        For Each box In {main.TxtBxCompanyName, main.TxtBxTaxNumber, main.TxtBxFileOwner, main.TxtBxClient}
            Assert.IsTrue(Takes(box, "a"c), box.Name)
            Assert.IsFalse(Takes(box, ","c), box.Name)
            Assert.IsFalse(Takes(box, "'"c), box.Name)
        Next
    End Sub

    <TearDown>
    Public Sub HideTheGefTab()
        Run.Main.TabControl1.TabPages.Remove(Run.Main.TabPageGEF)
        Run.Main.TabControl1.SelectedIndex = 0
    End Sub
End Class
