' Watches two modem-status input lines of a serial port, CTS and DSR, by polling them on a
' background thread about every 10 ms. Each line becomes a Boolean state, and an event is raised
' whenever that state rises or falls. Setting PortName stops any running poll thread, reopens the
' port under the new name and starts a new thread. Polling restarts only if the name is among the
' system's serial ports. KillMe is the shared stop flag read by the loop and set by Dispose and
' the setter, and every event is raised on the poll thread.
Imports System.IO.Ports
Imports System.Threading

Friend Class DigitalInput
    Implements IDisposable
    ''' <summary>
    ''' Makes repeated Dispose calls do nothing after the first one.
    ''' </summary>
    Private disposed As Boolean
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                ' The stop flag is set before the port is closed so the poll loop exits on its
                ' next check, and any error from closing is ignored.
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
    Friend Event Activated2nd As EventHandler
    Friend Event DeActivated2nd As EventHandler

    ''' <summary>
    ''' This thread exists from construction but is only started by the PortName setter, which makes
    ''' a new Thread each time because a finished thread cannot be restarted.
    ''' </summary>
    Dim ReadThread As New Thread(AddressOf Read)
    Dim IsActive As Boolean = False
    Dim IsActive2nd As Boolean = False
    Dim KillMe As Boolean = False

    Friend ReadOnly Property Active As Boolean
        Get
            Return IsActive
        End Get

    End Property
    Friend ReadOnly Property Active2nd As Boolean
        Get
            Return IsActive2nd
        End Get

    End Property
    ''' <summary>
    ''' Returns False instead of throwing when the port cannot be queried.
    ''' </summary>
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
                ' The loop checks KillMe between 10 ms sleeps, so this waits until the old thread
                ' has exited before the port is touched; the Do always sleeps once, even when no
                ' thread was ever started.
                KillMe = True
                Do
                    Thread.Sleep(10)
                Loop While ReadThread.IsAlive
                If ComPort.IsOpen Then ComPort.Close()
                ComPort.PortName = value
                ' An unknown name leaves the port closed and KillMe True, so nothing polls until a
                ' valid name is set; errors from opening are swallowed in the same way.
                If Not My.Computer.Ports.SerialPortNames.Contains(value) Then Exit Property
                ComPort.Open()
                ComPort.DiscardInBuffer()
                KillMe = False
                ReadThread = New Thread(AddressOf Read)
                ReadThread.Start()
            Catch ex As Exception

            End Try
        End Set
    End Property
    Private Sub Reconnect()
        On Error Resume Next
        If KillMe Then Exit Sub
        ComPort.DiscardOutBuffer()
        ComPort.DiscardInBuffer()
        ComPort.Close()
    End Sub
    Private Sub Read()
        Dim args As New System.EventArgs
        Dim WasActive, WasActive2nd As Boolean
        WasActive = False
        WasActive2nd = False
        While Not KillMe


            Try
                ' RTS is asserted again on every pass; if reading the lines throws, IsActive and
                ' IsActive2nd keep their last values and no edge is reported.
                ComPort.RtsEnable = True
                IsActive = ComPort.CtsHolding
                IsActive2nd = ComPort.DsrHolding
            Catch ex As Exception

            End Try


            ' Edges are found against the previous pass: WasActive False with CTS now True raises
            ' Activated once, and staying True raises nothing. Because WasActive starts False, a
            ' line that is already high gives one Activated at start.
            If WasActive And Not IsActive Then RaiseEvent DeActivated(Me, args)
            If Not WasActive And IsActive Then RaiseEvent Activated(Me, args)

            WasActive = IsActive

            If WasActive2nd And Not IsActive2nd Then RaiseEvent DeActivated2nd(Me, args)
            If Not WasActive2nd And IsActive2nd Then RaiseEvent Activated2nd(Me, args)

            WasActive2nd = IsActive2nd

            Thread.Sleep(10)

        End While

    End Sub
End Class
