' Job 1: the program starts as it does for a user.
Imports System.IO

<TestFixture, Order(1)>
Public Class StartTests
    <Test>
    Public Sub MainWindowOpensWithItsFirstTab()
        StringAssert.StartsWith("BRIRIRO-Connect v", Run.Main.Text)
        Assert.AreEqual("CPT operations", Run.Main.TabControl1.SelectedTab.Text.Trim)
        Assert.AreEqual(Run.Ip, Run.Main.TxtBxBRIRIRO700IP.Text)
        Assert.IsTrue(Directory.Exists(Path.Combine(Run.Desktop, "Raw data", "Validation")))
    End Sub
End Class
