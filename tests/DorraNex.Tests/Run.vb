' Test helpers: start the gateway stand-in and the program once for the whole run, pump the
' program's message loop, and answer its message boxes as a user would.
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32
Imports NUnit.Framework.Interfaces

<Assembly: ForgetAnswers>

<SetUpFixture>
Public Class Run
    Public Shared Gateway As GatewayServer
    ''' <summary>The loopback address the stand-in listens on; GATEWAY_IP lets runs share a machine.</summary>
    Public Shared ReadOnly Ip As String = If(Environment.GetEnvironmentVariable("GATEWAY_IP"), "127.0.0.1")
    ''' <summary>The checkout's top folder.</summary>
    Public Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", ".."))
    Public Shared ReadOnly Desktop As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "BRIRIRO-700")

    Private Shared watched As Mainform
    Private Shared ReadOnly watch As New LogWatch()

    ''' <summary>Every line the main window's status log gets, from the first window on (the box keeps only its last 100);
    ''' a window opened again is watched from here on.</summary>
    Friend Shared ReadOnly Property Log As LogWatch
        Get
            Return If(Main Is Nothing, Nothing, watch)
        End Get
    End Property

    ''' <summary>The program's main window: the default instance that My.Application starts (a new one after a close).</summary>
    Friend Shared ReadOnly Property Main As Mainform
        Get
            Dim m = Global.DorraNex.My.MyProject.Forms.Mainform
            If m IsNot watched Then
                watched = m
                watch.Watch(m.TxtBoxStatusLog)
            End If
            Return m
        End Get
    End Property

    <OneTimeSetUp>
    Public Sub StartProgram()
        Registry.CurrentUser.CreateSubKey(Mainform.RegSubKey).SetValue("GMEIP", Ip)
        Gateway = New GatewayServer(Path.Combine(Root, "stubs", "Gateway", "devices.txt")) With {.Address = Ip}
        Gateway.Start()
        ' The subnet check asks whether the gateway's power light is green.
        Ui.Answer("Cancel")
        Main.Show()
        Ui.WaitFor(Function() Main.Visible, 10)
    End Sub

    <OneTimeTearDown>
    Public Sub StopProgram()
        ' Closed as a user closes it, so that its receive thread ends before the gateway goes away.
        Dim m = Main
        Ui.Answer("Yes")
        m.Close()
        Ui.WaitFor(Function() m.IsDisposed, 10)
        Gateway.Stop()
        ' The fonts of the device table are finalised now: left to the runtime's exit, libgdiplus may crash freeing them.
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub
End Class

''' <summary>Drops the answers a test queued and no box took, so that they cannot press the next test's buttons.</summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class ForgetAnswersAttribute
    Inherits Attribute
    Implements ITestAction

    Public ReadOnly Property Targets As ActionTargets Implements ITestAction.Targets
        Get
            Return ActionTargets.Test
        End Get
    End Property

    Public Sub BeforeTest(test As ITest) Implements ITestAction.BeforeTest
    End Sub

    Public Sub AfterTest(test As ITest) Implements ITestAction.AfterTest
        Ui.Forget()
    End Sub
End Class

Public Module Ui
    Private ReadOnly answers As New Queue(Of String)
    ''' <summary>Text of every message box shown, in order, with the button pressed after "|".</summary>
    Public ReadOnly Shown As New List(Of String)
    Private WithEvents Clicker As New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    ''' <summary>Queues the buttons to press on the next message boxes.</summary>
    Public Sub Answer(ParamArray buttons() As String)
        For Each b In buttons
            answers.Enqueue(b)
        Next
    End Sub

    Public Sub Forget()
        answers.Clear()
    End Sub

    ''' <summary>Pumps the message loop until the condition holds or the time is up.</summary>
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until condition()
            If sw.Elapsed.TotalSeconds > seconds Then Return False
            Application.DoEvents()
            ' No real pause: the program's receive thread hands each byte over by Invoke, and pausing here would slow
            ' that below the gateway's data rate (devices then seem lost).
            Thread.Sleep(0)
        Loop
        Return True
    End Function

    ''' <summary>Presses Scan as a user does and waits until the program reports the scan's end.</summary>
    Public Function Scan(Optional until As String = "Ready for CPTest", Optional seconds As Double = 60) As Boolean
        Run.Main.TabControl1.SelectedIndex = 0
        Dim before = Run.Log.Lines.Count
        Run.Main.BtnScan.PerformClick()
        Return Run.Log.WaitFor(until, seconds, before)
    End Function

    ''' <summary>Presses the queued button on an open message box; an unexpected one gets its last button.</summary>
    Private Sub Clicker_Tick(sender As Object, e As EventArgs) Handles Clicker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name <> "MessageBoxForm" Then Continue For
            Dim text = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
            Dim buttons = f.Controls.OfType(Of Button).ToList
            ' A queued button this box lacks waits for the next box (an unexpected box gets its last button).
            Dim queued = answers.Count > 0 AndAlso buttons.Any(Function(b) b.Text.Replace("&", "") = answers.Peek)
            Dim wanted = If(queued, answers.Dequeue, buttons.Last.Text.Replace("&", ""))
            Shown.Add(text & "|" & wanted)
            buttons.First(Function(b) b.Text.Replace("&", "") = wanted).PerformClick()
        Next
    End Sub
End Module
