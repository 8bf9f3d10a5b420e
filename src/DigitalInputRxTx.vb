' Sets a flag whenever characters arrive on a serial port. One thread writes a text line about
' every 10 ms, and another checks about every 250 ms whether anything has come in. A change in
' that state raises Activated or DeActivated on the read thread. Setting PortName closes the port
' and joins both threads, then reopens the port and starts new threads; an empty name leaves the
' port closed. KillMe is the shared stop flag, set by Dispose and by the setter.
Imports System.IO.Ports
Imports System.Threading

Friend Class DigitalInputRxTx
    Implements IDisposable
    Private disposed As Boolean
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                Try
                    'dispose managed state (managed objects).
                    KillMe = True
                    ComPort.Close()
                Catch
                End Try
            End If
            disposed = True
        End If
    End Sub
    Friend Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Dim ComPort As SerialPort = New SerialPort()
    Friend Event Activated As EventHandler
    Friend Event DeActivated As EventHandler

    ''' <summary>
    ''' Both threads are created unstarted and are replaced by the PortName setter, since a Thread
    ''' cannot be restarted.
    ''' </summary>
    Dim WriteThread As New Thread(AddressOf Write)
    Dim ReadThread As New Thread(AddressOf Read)
    Dim IsActive As Boolean = False
    Dim KillMe As Boolean = False

    Friend ReadOnly Property Active As Boolean
        Get
            Return IsActive
        End Get

    End Property
    Friend ReadOnly Property Present As Boolean
        Get
            Try
                Return ComPort.IsOpen
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Friend Property PortName As String
        Get
            Try
                Return ComPort.PortName
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(value As String)
            Try
                If WriteThread.IsAlive OrElse ReadThread.IsAlive Then
                    KillMe = True
                    ' The port is closed before the joins, so a pending write fails and goes to
                    ' Reconnect, which returns at once while KillMe is True, and both loops can
                    ' end.
                    If ComPort.IsOpen Then ComPort.Close()
                    WriteThread.Join()
                    ReadThread.Join()
                    ' After disposal the flag stays True, so any new threads exit at once;
                    ' otherwise it is cleared so they can run.
                    KillMe = disposed
                End If
                If ComPort.IsOpen Then ComPort.Close()
                ComPort.PortName = value
                If value = "" Then Exit Property
                ComPort.Open()
                ComPort.DiscardInBuffer()
                WriteThread = New Thread(AddressOf Write)
                ReadThread = New Thread(AddressOf Read)
                WriteThread.Start()
                ReadThread.Start()
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' On Error Resume Next lets every step run even when an earlier one fails, and the early exit
    ''' keeps this from reopening a port that is being shut down.
    ''' </summary>
    Private Sub Reconnect()
        On Error Resume Next
        If KillMe Then Exit Sub
        ComPort.DiscardOutBuffer()
        ComPort.DiscardInBuffer()
        ComPort.Close()
        ComPort.Open()
    End Sub
    Private Sub Write()
        While Not KillMe
            Try
                ' On any write error, Reconnect flushes and reopens the port and the loop tries
                ' again.
                ComPort.WriteLine("Hello World!")
                Thread.Sleep(10)
            Catch ex As Exception
                Reconnect()
            End Try
        End While
        If ComPort.IsOpen Then ComPort.Close()
    End Sub
    Private Sub Read()
        Dim args As New System.EventArgs
        Dim WasActive As Boolean
        While Not KillMe
            Dim data As String = ""
            Try
                ' ReadExisting returns only what is already buffered; an error leaves data empty,
                ' which counts as inactive.
                data = ComPort.ReadExisting
            Catch ex As Exception

            End Try

            ' Active means at least one character arrived since the last check, so "Hello" gives
            ' True and "" gives False; since WasActive starts False, the first data raises
            ' Activated.
            IsActive = data <> ""

            If WasActive And Not IsActive Then RaiseEvent DeActivated(Me, args)
            If Not WasActive And IsActive Then RaiseEvent Activated(Me, args)

            WasActive = IsActive

            Thread.Sleep(250)
        End While

    End Sub
End Class
