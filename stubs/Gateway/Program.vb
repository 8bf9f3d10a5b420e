' Stands in for the BRIRIRO-700 gateway: console entry that serves the devices file given as argument until "quit".
Imports System.Threading

Module Program
    ''' <summary>
    ''' Gateway.exe [devices-file]. Console commands: "silent &lt;id|all&gt;", "answer &lt;id|all&gt;", "list", "quit".
    ''' </summary>
    Sub Main(args As String())
        Dim server As New GatewayServer(If(args.Length > 0, args(0), "devices.txt"))
        server.Start()
        Console.WriteLine("BRIRIRO-700 stand-in on 127.0.0.1:" & server.Port & " (watchdog " & server.WatchdogPort & "), " & server.Devices.Count & " devices")
        Do
            Dim line = Console.ReadLine()
            ' Without a console (input closed) it serves until the process is ended.
            If line Is Nothing Then Thread.Sleep(Timeout.Infinite)
            Dim w = line.Trim.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If w.Length = 0 Then Continue Do
            Select Case w(0).ToLower
                Case "silent", "answer"
                    server.SetSilent(If(w.Length > 1, w(1), "all"), w(0).ToLower = "silent")
                Case "list"
                    For Each d In server.Devices
                        Console.WriteLine(d.Type & " " & d.Id & If(d.Silent, " silent", "") & " records " & d.Records.Count)
                    Next
                Case "quit", "exit"
                    server.Stop()
                    Exit Do
            End Select
        Loop
    End Sub
End Module
