' Closing the window asks first, then saves the sheave factors, stops the devices and closes the ports.
Imports System.IO
Imports Microsoft.Win32

<TestFixture>
Public Class CloseTests
    ''' <summary>Opens the program's window again, as a user starts the program after closing it, on the bus as it was
    ''' at the run's start (closing switched the battery's load off).</summary>
    Friend Shared Sub StartAgain()
        Run.Gateway.Find("A1B60501").LoadOn = True
        Ui.Answer("Cancel")
        Run.Main.Show()
        Assert.IsTrue(Ui.WaitFor(Function() Run.Main.Visible, 10))
    End Sub

    ''' <summary>Closes the window with "Yes" to the question and waits until it is gone.</summary>
    Friend Shared Sub CloseWindow()
        Dim main = Run.Main
        Ui.Answer("Yes")
        main.Close()
        Assert.IsTrue(Ui.WaitFor(Function() main.IsDisposed, 10))
    End Sub

    ''' <summary>Runs the action and returns what the gateway stand-in printed meanwhile (each command as "&lt;- command").</summary>
    Friend Shared Function GatewayLog(action As Action) As String
        Dim before = Console.Out
        Dim log As New StringWriter
        Console.SetOut(TextWriter.Synchronized(log))
        Try
            action()
        Finally
            Console.SetOut(before)
        End Try
        Return log.ToString
    End Function

    <OneTimeSetUp>
    Public Sub ScanTheBus()
        Assert.IsTrue(Ui.Scan())
    End Sub

    <Test, Order(1)>
    Public Sub NoOrCancelKeepsTheProgramRunning()
        Dim main = Run.Main
        Dim battery = Run.Gateway.Find("A1B60501")
        Dim loadOn = battery.LoadOn
        Dim said = GatewayLog(Sub()
                                  Ui.Answer("No", "Cancel")
                                  main.Close()
                                  main.Close()
                              End Sub)
        CollectionAssert.IsSubsetOf({"Close BRIRIRO-Connect?|No", "Close BRIRIRO-Connect?|Cancel"}, Ui.Shown)
        Assert.IsTrue(main.Visible)
        Assert.IsTrue(main.sck_bririro.Connected)
        Assert.AreEqual(loadOn, battery.LoadOn)
        StringAssert.DoesNotContain("normal_stop", said)
    End Sub

    <Test, Order(2)>
    Public Sub YesSavesTheSheaveFactorsStopsTheDevicesAndClosesTheSocket()
        Dim main = Run.Main
        Dim socket = main.sck_bririro
        main.SheaveConversionFactorDistance = 0.0125D
        main.SheaveLoadConversionFactor = 1.5D
        Dim said = GatewayLog(AddressOf CloseWindow)
        Assert.AreEqual("Close BRIRIRO-Connect?|Yes", Ui.Shown.Last)
        Dim key = Registry.CurrentUser.OpenSubKey(Mainform.RegSubKey)
        Assert.AreEqual(0.0125D, CDec(key.GetValue("SheaveConversionFactorDistance")))
        Assert.AreEqual(1.5D, CDec(key.GetValue("SheaveLoadConversionFactor")))
        ' The battery (the fourth device on the bus) switches its load off; sampling ends; the socket goes.
        StringAssert.Contains("<- disabled_load|A1B60501", said)
        StringAssert.Contains("<- normal_stop", said)
        Assert.IsFalse(Run.Gateway.Find("A1B60501").LoadOn)
        Assert.IsFalse(socket.Connected)
    End Sub

    <OneTimeTearDown>
    Public Sub StartTheProgramAgain()
        If Not Run.Main.Visible Then StartAgain()
    End Sub
End Class
