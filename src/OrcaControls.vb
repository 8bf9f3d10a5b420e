' Gives the main window's operator controls a second window that polls the main window and mirrors
' its state. A 100 ms timer repeatedly copies the status log, detects which devices are connected
' from the main window's device list, updates the gauges and the latch display, then turns gauge
' alarm and warning flags into rows of the alarm list. Button clicks go back to the main window,
' either through its handlers wired in the constructor or through PerformClick on its own buttons.
' ParentObj must be set before the handlers are wired, and the timer only runs until the form is
' disposed.
Option Explicit On
Imports System.ComponentModel
Imports System.Windows.Forms

Class OrcaControls
    Friend ParentObj As Mainform

    Friend Sub New(Parent As Mainform)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateRefresh.Start()
        ' ResetAlarms only touches the alarm list, so it can run before ParentObj is assigned.
        ResetAlarms()
        'wireline button
        ParentObj = Parent
        ' AddressOf ParentObj binds to the instance held at this moment, so ParentObj has to be
        ' assigned first; these buttons then call the main window directly without local handlers.
        AddHandler BtnRetrieve.Click, AddressOf ParentObj.Get_flash_data
        AddHandler BtnStartRecording.Click, AddressOf ParentObj.Start_offline
        AddHandler BtnStopRecording.Click, AddressOf ParentObj.Stop_offline
        AddHandler BtnProcess.Click, AddressOf ParentObj.Dump_data
        AddHandler BtnStop.Click, AddressOf ParentObj.Stopbutton
        'set display as disabled
        Disp_Orca_Distance.AlarmDisabled = True
    End Sub

    'click on setting of sheave
    Private Sub AnalogDisplay_With_Reset_Clicked(sender As Object, e As EventArgs) Handles Disp_Sheave_LinePull.Clicked, Disp_Sheave_Distance.Clicked, Disp_Orca_Distance.Clicked
        Using f As New SettingsForm
            f.ButtonReset.Visible = True
            f.ShowDialog(sender)
            ' Name is late-bound on the clicked display, and only the three displays wired to this
            ' handler can match; for each one the reset only happens if the dialog reported a
            ' reset.
            Select Case sender.name
                Case "Disp_Sheave_LinePull"
                    If f.ResetResponse Then
                        ParentObj.ZeroSheaveLoad()
                        f.ResetResponse = False
                    End If
                Case "Disp_Sheave_Distance"
                    If f.ResetResponse Then
                        ParentObj.ZeroSheaveDistance()
                        f.ResetResponse = False
                    End If
                Case "Disp_Orca_Distance"
                    If f.ResetResponse Then
                        ParentObj.bt_reset.PerformClick()
                        f.ResetResponse = False
                    End If
            End Select
            ' Writes the clicked control's ToString text to the console.
            Console.WriteLine(sender)
        End Using
    End Sub
    'click on settings
    Private Sub AnalogDisplay_Without_Reset_Clicked(sender As Object, e As EventArgs) Handles Disp_Orca_Pressure.Clicked, Disp_Orca_Signal.Clicked, Disp_Orca_Battery.Clicked, Disp_Sheave_Speed.Clicked, Disp_PP_Orca.Clicked, Disp_PP_System.Clicked, Disp_PP_Packer.Clicked
        Using f As New SettingsForm
            f.ButtonReset.Visible = False
            f.ShowDialog(sender)
        End Using
    End Sub

    ''' <summary>
    ''' The field initializer runs before the constructor body, so the timer already exists when the
    ''' constructor starts it.
    ''' </summary>
    Private WithEvents UpdateRefresh As New Timer With {.Interval = 100}
    'used to set the information in the window
    Private Sub UpdateRefresh_Tick(sender As Object, e As EventArgs) Handles UpdateRefresh.Tick
        ' Stopping during the work means the next tick comes 100 ms after this update ends, so a
        ' slow update never has ticks piling up behind it.
        UpdateRefresh.Stop()
        ShowAlarms()
        'update the statusbox
        TxtBoxStatusLog.Rtf = Mainform.TxtBoxStatusLog.Rtf.Clone
        'now update the rest of the form
        UpdateForm()
        UpdateRefresh.Start()
    End Sub

    'stop the refresh when the form goes away
    Private Sub OrcaControls_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Without stopping, the timer could tick again and update controls of a form that is
        ' already gone.
        UpdateRefresh.Stop()
        UpdateRefresh.Dispose()
    End Sub

    'always show latest text
    Private Sub TxtBoxStatusLog_TextChanged(sender As Object, e As EventArgs) Handles TxtBoxStatusLog.TextChanged
        ' The log RTF is replaced on every tick, so moving the caret to the end and scrolling
        ' keeps the newest lines in view each time.
        TxtBoxStatusLog.SelectionStart = TxtBoxStatusLog.Text.Length
        TxtBoxStatusLog.ScrollToCaret()
    End Sub

    'sets object availability
    Private SheavePresent As Boolean
    ''' <summary>
    ''' Each flag is recomputed from scratch on every UpdateForm call; nothing else in this class
    ''' sets PowerpackPresent or NoConnection.
    ''' </summary>
    Private OrcaPresent As Boolean
    Private Latch1Present As Boolean
    Private Latch2Present As Boolean
    Private BatteryPresent As Boolean
    Private PowerpackPresent As Boolean
    Private NoConnection As Boolean

    'update all values shown
    Private Sub UpdateForm()
        'set start button
        BtnScan.Enabled = ParentObj.BtnScan.Enabled
        ' The local Scan, Start and Stop buttons copy the main window's Enabled state, so
        ' forwarded clicks only happen when the main window would allow them.
        BtnStart.Enabled = ParentObj.BtnStart.Enabled
        'set stop button
        BtnStop.Enabled = ParentObj.BtnStop.Enabled

        'set items not possible
        OrcaPresent = False
        SheavePresent = False
        Latch1Present = False
        Latch2Present = False
        BatteryPresent = False
        PowerpackPresent = False
        ' Each entry's lowercased Name is checked for a substring and the result is ORed into the
        ' flag, so one match anywhere in the list sets it and an empty list leaves all flags
        ' False. For example, "Latch2_Unit" becomes "latch2_unit", which contains both "latch" and
        ' "latch2" and so sets both latch flags.
        For listcount As Integer = 0 To ParentObj.cb_all_new.Count - 1
            OrcaPresent = ParentObj.cb_all_new(listcount).Name.ToLower.Contains("orcatool") Or OrcaPresent
            SheavePresent = ParentObj.cb_all_new(listcount).Name.ToLower.Contains("sheave") Or SheavePresent
            Latch1Present = ParentObj.cb_all_new(listcount).Name.ToLower.Contains("latch") Or Latch1Present
            Latch2Present = ParentObj.cb_all_new(listcount).Name.ToLower.Contains("latch2") Or Latch2Present
            BatteryPresent = ParentObj.cb_all_new(listcount).Name.ToLower.Contains("bms2") Or BatteryPresent
        Next listcount

        ' Battery detection comes from a "bms2" entry rather than from the Orca tool entry.
        Disp_Orca_Battery.Enabled = BatteryPresent
        
        'color the groupboxes when required
        If OrcaPresent Then
            GroupBox_Orca.ForeColor = Color.Black
        Else
            GroupBox_Orca.ForeColor = Color.Red
        End If
        'making the orca wireline controls enabled/disabled
        BtnProcess.Enabled = OrcaPresent
        BtnRetrieve.Enabled = OrcaPresent
        BtnStartRecording.Enabled = OrcaPresent
        BtnStopRecording.Enabled = OrcaPresent
        Disp_Orca_Distance.Enabled = OrcaPresent
        Disp_Orca_Speed.Enabled = OrcaPresent
        'color the groupboxes when required
        If SheavePresent Then
            GroupBox_Sheave.ForeColor = Color.Black
        Else
            GroupBox_Sheave.ForeColor = Color.Red
        End If
        Disp_Sheave_Distance.Enabled = SheavePresent
        Disp_Sheave_LinePull.Enabled = SheavePresent
        Disp_Sheave_Speed.Enabled = SheavePresent
        'remove NoAlarmChecks when not connected
        Disp_Sheave_Distance.NoAlarmCheck = Not SheavePresent
        Disp_Sheave_LinePull.NoAlarmCheck = Not SheavePresent

        'color the groupboxes when required
        If Latch1Present Then
            GroupBox_Latch.ForeColor = Color.Black
        Else
            GroupBox_Latch.ForeColor = Color.Red
        End If
        CheckedListBox_Latch.Enabled = Latch1Present
        ' The pressure gauge follows Latch2Present, not OrcaPresent, while its alarm check below
        ' follows OrcaPresent.
        Disp_Orca_Pressure.Enabled = Latch2Present

        'color the groupboxes when required
        If PowerpackPresent Then
            GroupBox_Powerpack.ForeColor = Color.Black
        Else
            GroupBox_Powerpack.ForeColor = Color.Red
        End If
        Disp_PP_System.Enabled = PowerpackPresent
        Disp_PP_Packer.Enabled = PowerpackPresent
        Disp_PP_Orca.Enabled = PowerpackPresent
        'remove NoAlarmChecks when not connected
        Disp_PP_Orca.NoAlarmCheck = Not PowerpackPresent
        Disp_PP_System.NoAlarmCheck = Not PowerpackPresent

        'update the signal strength
        Disp_Orca_Battery.CurrentValue = ParentObj.BMS2BatteryPercentage
        ' The signal gauge shows the link quality (percentage of replies received) that the main window shows.
        Disp_Orca_Signal.CurrentValue = ParentObj.ApprovedSignalQualityIndicator
        'update stroke distance and speed
        Disp_Orca_Distance.CurrentValue = ParentObj.OrcaStrokeDistance
        Disp_Orca_Speed.CurrentValue = ParentObj.OrcaStrokeSpeed
        ' Turning off the alarm check for a disconnected Orca keeps its stale values from raising
        ' alarm bits in ShowAlarms.
        Disp_Orca_Battery.NoAlarmCheck = Not OrcaPresent
        Disp_Orca_Pressure.NoAlarmCheck = Not OrcaPresent
        Disp_Orca_Signal.NoAlarmCheck = Not OrcaPresent

        'update the sheave measurements
        Disp_Sheave_Distance.CurrentValue = ParentObj.SheaveDistance
        ' The stored load is scaled down by 1000 before display, so a SheaveLoad of 12500 shows as
        ' 12.5.
        Disp_Sheave_LinePull.CurrentValue = ParentObj.SheaveLoad * 0.001
        Disp_Sheave_Speed.CurrentValue = ParentObj.SheaveSpeed

        'update the latch control (all boolean)
        If ParentObj.latch_1 Then
            'Latch 1A activated: Latched state only
            CheckedListBox_Latch.SetItemChecked(0, True)
            ' latch_1 is tested first, so if both latch flags are true the latched state wins.
            ' Each branch checks exactly one list item and shows one highlighted indicator while
            ' hiding its black counterpart.
            CheckedListBox_Latch.SetItemChecked(1, False)
            CheckedListBox_Latch.SetItemChecked(2, False)
            LatchedGreen.Visible = True
            LatchedBlack.Visible = False
            LandedGreen.Visible = False
            LandedBlack.Visible = True
            UnknownRed.Visible = False
            UnknownBlack.Visible = True
        ElseIf ParentObj.latch_2 Then
            'Latch 1B activated: landed state only
            CheckedListBox_Latch.SetItemChecked(0, False)
            CheckedListBox_Latch.SetItemChecked(1, True)
            CheckedListBox_Latch.SetItemChecked(2, False)
            LatchedGreen.Visible = False
            LatchedBlack.Visible = True
            LandedGreen.Visible = True
            LandedBlack.Visible = False
            UnknownRed.Visible = False
            UnknownBlack.Visible = True
        Else
            'no latch activated: unknown but neither in moving state
            CheckedListBox_Latch.SetItemChecked(0, False)
            CheckedListBox_Latch.SetItemChecked(1, False)
            CheckedListBox_Latch.SetItemChecked(2, True)
            LatchedGreen.Visible = False
            LatchedBlack.Visible = True
            LandedGreen.Visible = False
            LandedBlack.Visible = True
            UnknownRed.Visible = True
            UnknownBlack.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' AlarmBitsM is the bit set last drawn in the alarm list. Bits 0–6 are alarms and bits 20–26
    ''' are warnings, in the same gauge order, and bit 63 is the no-connection alarm. Other code can
    ''' feed in extra bits through AlarmBitsExt.
    ''' </summary>
    Private AlarmBitsM As ULong
    Friend AlarmBitsExt As ULong
    'shows alarms on screen (ext=measured, M=mirrored)
    Private Sub ShowAlarms()
        'update alarms, using mirrored variable so we can see start/stop immediately
        Dim AlarmBits As ULong = AlarmBitsExt
        If NoConnection Then
            ' With no connection the gauge bits are ignored and only bit 63 is raised, replacing
            ' anything that came from AlarmBitsExt.
            AlarmBits = 2 ^ 63
        Else
            ' Each active flag adds its power of two. Battery alarm plus line-pull warning gives 1
            ' + 2^26 = 67108865.
            AlarmBits += IIf(Disp_Orca_Battery.AlarmActive, CULng(2 ^ 0), 0)
            AlarmBits += IIf(Disp_Orca_Pressure.AlarmActive, CULng(2 ^ 1), 0)
            AlarmBits += IIf(Disp_Orca_Signal.AlarmActive, CULng(2 ^ 2), 0)
            AlarmBits += IIf(Disp_PP_Orca.AlarmActive, CULng(2 ^ 3), 0)
            AlarmBits += IIf(Disp_PP_System.AlarmActive, CULng(2 ^ 4), 0)
            AlarmBits += IIf(Disp_Sheave_Distance.AlarmActive, CULng(2 ^ 5), 0)
            AlarmBits += IIf(Disp_Sheave_LinePull.AlarmActive, CULng(2 ^ 6), 0)

            'update warnings
            AlarmBits += IIf(Disp_Orca_Battery.WarningActive, CULng(2 ^ 20), 0)
            AlarmBits += IIf(Disp_Orca_Pressure.WarningActive, CULng(2 ^ 21), 0)
            AlarmBits += IIf(Disp_Orca_Signal.WarningActive, CULng(2 ^ 22), 0)
            AlarmBits += IIf(Disp_PP_Orca.WarningActive, CULng(2 ^ 23), 0)
            AlarmBits += IIf(Disp_PP_System.WarningActive, CULng(2 ^ 24), 0)
            AlarmBits += IIf(Disp_Sheave_Distance.WarningActive, CULng(2 ^ 25), 0)
            AlarmBits += IIf(Disp_Sheave_LinePull.WarningActive, CULng(2 ^ 26), 0)
        End If

        'update alarmList
        Dim AlarmBitsChanged As ULong = AlarmBitsM Xor AlarmBits
        AlarmBitsM = AlarmBits  'set mirror variable to changed variable
        ' When nothing changed the list is left alone, so a steady alarm is listed once and not on
        ' every tick.
        If AlarmBitsChanged > 0 Then
            'show changed alarms
            For ipos% = 0 To 63
                ' The shift is done on a ULong so bit 63 can be tested without overflow.
                Dim mask As ULong = 1UL << ipos
                If (AlarmBitsChanged And mask) > 0 Then
                    If (AlarmBits And mask) > 0 Then
                        'alarm is set
                        Dim iAlarm As Integer = ipos
                        Dim sAlarmMsg$

                        Select Case iAlarm
                            Case 0 : sAlarmMsg = "Orca battery charge too low"
                            Case 1 : sAlarmMsg = "Orca pressure too high"
                            Case 2 : sAlarmMsg = "Orca signal too low"
                            Case 3 : sAlarmMsg = "Powerpack Orca pressure too high"
                            Case 4 : sAlarmMsg = "Powerpack system pressure too high"
                            Case 5 : sAlarmMsg = "Sheave distance too high"
                            Case 6 : sAlarmMsg = "Sheave line pull too high"
                            Case 20 : sAlarmMsg = "Orca battery charge low"
                            Case 21 : sAlarmMsg = "Orca pressure high"
                            Case 22 : sAlarmMsg = "Orca signal low"
                            Case 23 : sAlarmMsg = "Powerpack Orca pressure high"
                            Case 24 : sAlarmMsg = "Powerpack system pressure high"
                            Case 25 : sAlarmMsg = "Sheave distance high"
                            Case 26 : sAlarmMsg = "Sheave line pull high"
                            ' Bits without a message here, including 63, are listed by number.
                            Case Else : sAlarmMsg = "Undocumented error " & iAlarm
                        End Select

                        If sAlarmMsg = "" Then
                            'ignore these
                        Else
                            'add alarm
                            If iAlarm <= 19 Or iAlarm = 63 Then
                                'show as alarm
                                Dim newAlarm As New ListViewItem({"Active alarm", Date.Now.ToString("HH:mm"), iAlarm.ToString, sAlarmMsg}) With {.BackColor = Color.Red, .ForeColor = Color.White}
                                AlarmList.Items.Add(newAlarm)
                            Else
                                'show as warning
                                Dim newWarning As New ListViewItem({"Active warning", Date.Now.ToString("HH:mm"), iAlarm.ToString, sAlarmMsg}) With {.BackColor = Color.DarkOrange, .ForeColor = Color.White}
                                AlarmList.Items.Add(newWarning)
                            End If
                        End If
                    Else
                        'current alarm went inactive
                        Dim iAlarm As Integer = ipos
                        ' The first row whose code column matches the bit is changed. "Active
                        ' alarm" becomes "In" plus "active alarm", giving "Inactive alarm", while
                        ' a warning row is simply deleted. Exit For stops right away, so the loop
                        ' never goes on over the changed collection.
                        For Each li As ListViewItem In AlarmList.Items
                            If li.SubItems(2).Text = iAlarm.ToString Then
                                If li.SubItems(0).Text.Contains("alarm") Then
                                    'change alarm to inactive alarm
                                    li.SubItems(0).Text = "In" & LCase(li.SubItems(0).Text)
                                    ' Once it is no longer red, ResetAlarms treats this row as
                                    ' cleared and removes it.
                                    li.BackColor = Me.BackColor
                                    li.ForeColor = Color.Black
                                    Exit For
                                ElseIf li.SubItems(0).Text.Contains("warning") Then
                                    'remove inactive warning
                                    li.Remove()
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                End If
            Next
            ' The order comes from the list's own Sorting setting.
            AlarmList.Sort()
            'loose extra items
            Try
                ' Removing at index 100 over and over drops everything past the first hundred
                ' rows, leaving exactly 100.
                While AlarmList.Items.Count > 100
                    AlarmList.Items.RemoveAt(100)
                End While
            Catch ex As Exception
            End Try
        End If

    End Sub

    'reset all alarms
    Private Sub ResetAlarms()
        ' Only red rows survive, so active alarms stay, while inactive alarms and all warnings,
        ' active ones included, are removed. An active warning removed here stays in AlarmBitsM,
        ' so it only reappears after its bit clears and sets again.
        For Each li As ListViewItem In AlarmList.Items
            'ignore red alarms which did not reset yet
            If Not li.BackColor = Color.Red Then li.Remove()
        Next
    End Sub
    'reset alarm clicked
    Private Sub BtnResetAlarms_Click(sender As Object, e As EventArgs) Handles BtnResetAlarms.Click
        ResetAlarms()
    End Sub
    'forward scan command
    Private Sub BtnScan_Click(sender As Object, e As EventArgs) Handles BtnScan.Click
        ' PerformClick runs the main window's own handler, so scanning behaves the same from
        ' either window.
        ParentObj.BtnScan.PerformClick()
    End Sub
    'forward initiate command
    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click
        ParentObj.BtnStart.PerformClick()
    End Sub
    'forward exit command
    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        ' This closes the main window itself, not just this control window.
        ParentObj.Close()
    End Sub
End Class
