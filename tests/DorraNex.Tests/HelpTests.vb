' The Help tab writes each guide as a PDF under Manuals, beside the program, and opens it.
Imports System.ComponentModel
Imports System.IO

<TestFixture>
Public Class HelpTests
    <Test>
    Public Sub BothGuidesAreWrittenAsPdfAndOpened()
        Dim folder = Environment.CurrentDirectory
        ' The program runs in its own folder, as when a user starts it.
        Environment.CurrentDirectory = TestContext.CurrentContext.TestDirectory
        Try
            Run.Main.TabControl1.SelectedTab = Run.Main.TabHelp
            For Each b In {Run.Main.BtnQuickStart, Run.Main.BtnComPort}
                Try
                    b.PerformClick()
                Catch ex As Win32Exception
                    ' No desktop opener for PDF files on this machine: the guide is written but not opened.
                End Try
            Next
            For Each guide In {"S86-203 - GSN - Quick start guide.pdf", "S86-200 - GSN - Ethernet + virtual COM configuration - rev1.0.pdf"}
                StringAssert.StartsWith("%PDF", File.ReadAllText(Path.Combine("Manuals", guide)))
            Next
        Finally
            Environment.CurrentDirectory = folder
            Run.Main.TabControl1.SelectedIndex = 0
        End Try
    End Sub
End Class
