Imports System.ComponentModel
Imports System.Globalization

Class AnalogDisplay

    Public Delegate Sub ClickedEventHandler(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised with the control as sender when the control or any of its children is clicked, so
    ''' hosts handle one event.
    ''' </summary>
    Public Event Clicked As ClickedEventHandler

    ''' <summary>
    ''' Clamps Value into Min..Max, so Limit(0, 1.3, 1) gives 1. Min is applied first, so if Min
    ''' exceeds Max the result is Max.
    ''' </summary>
    Friend Function Limit(Min, Value, Max)
        Return Math.Min(Math.Max(Min, Value), Max)
    End Function

    Private Sub AnalogDisplay_Click(sender As Object, e As EventArgs) Handles Me.Click, Arrow.Click, LblAlarmValue.Click, LblCurrentValue.Click, LblMaxValue.Click, LblMinValue.Click, LblName.Click, GaugeAlarm.Click, Alarm.Click, Gauge.Click, NoAlarm.Click
        RaiseEvent Clicked(Me, e)
    End Sub

    ''' <summary>
    ''' Runs on load and when the bar moves or resizes. The bar is centred and the min and max
    ''' labels are hung off its ends, then PlaceGauge places the alarm label against their new
    ''' positions.
    ''' </summary>
    Private Sub Gauge_Resize(sender As Object, e As EventArgs) Handles Gauge.Resize, Gauge.LocationChanged, Me.Load
        Alarm.Width = Me.Width - 7
        Alarm.Height = Me.Height - 7

        Gauge.Left = Me.Width / 2 - Gauge.Width / 2 - 2

        GaugeAlarm.Left = Gauge.Left
        GaugeWarning.Left = Gauge.Left

        LblMaxValue.Left = Gauge.Right + 2
        LblMinValue.Left = LblMaxValue.Left
        LblAlarmValue.Left = LblMaxValue.Left

        LblMaxValue.Top = Gauge.Top - LblMaxValue.Height / 2 - 3
        LblMinValue.Top = Gauge.Bottom - LblMinValue.Height / 2 + 3

        PlaceGauge()
    End Sub

    ''' <summary>
    ''' With NrDecimals 2, 3.14159 becomes "3.14". If formatting raises an error, the Return is
    ''' skipped and Nothing comes back.
    ''' </summary>
    Private Function ToText(Value As Double) As String
        On Error Resume Next
        Return Value.ToString("F" & NrDecimals)
    End Function

    ''' <summary>
    ''' Frac is the pointer's height above the bottom as a share of the bar. It is clamped to 0..1,
    ''' so out-of-range values pin the pointer to an end.
    ''' </summary>
    Private Sub PlaceArrow(Value As Double)
        If Not _UpdateEnabled Then Exit Sub
        On Error Resume Next
        Dim Frac As Single
        ' In non-linear mode the bottom NonLiniarAlarmFrac of the bar covers MinDisplayValue up to
        ' the alarm, and the rest covers the alarm up to MaxDisplayValue. With alarm 90, max 400
        ' and value 245: 155 / 310 = 0.5, then 0.5 * 0.9 + 0.1 = 0.55.
        If NonLiniar Then
            If Value > _AlarmValue Then
                Frac = Limit(0, CSng(Value - _AlarmValue) / (MaxDisplayValue - _AlarmValue), 1) * (1 - NonLiniarAlarmFrac) + NonLiniarAlarmFrac
            Else
                Frac = Limit(0, CSng(Value - MinDisplayValue) / (_AlarmValue - MinDisplayValue), 1) * NonLiniarAlarmFrac
            End If
        Else
            Frac = Limit(0, CSng(Value - MinDisplayValue) / (MaxDisplayValue - MinDisplayValue), 1)
        End If
        ' Screen y grows downward, hence 1 - Frac, and subtracting half the pointer height centres
        ' it. With bar top 75, height 141 and Frac 0.25: 105.75 + 75 - 16 + 1 = 165.75, stored as
        ' 166.
        Arrow.Top = (1 - Frac) * Gauge.Height + Gauge.Top - Arrow.Height / 2 + 1
        Arrow.Left = Gauge.Left - Arrow.Width
    End Sub

    Dim NonLiniarAlarmFrac As Single = 0.1
    ''' <summary>
    ''' In auto-scale, the full range is kept if the alarm already lies between these shares of it,
    ''' mirrored for a low alarm. Otherwise the scale is cut down around the alarm.
    ''' </summary>
    Dim AutoScaleLow As Single = 0.6
    Dim AutoScaleHigh As Single = 0.95

    ''' <summary>
    ''' Sets the display range, places the alarm label and bands, refreshes the labels and moves the
    ''' pointer. Frac is the alarm's share of the bar from the bottom.
    ''' </summary>
    Private Sub PlaceGauge()

        If _UpdateEnabled Then
            If UseAlarmRange Then

                Dim Frac As Single = Limit(0, CDbl(_AlarmValue - _MinValue) / (_MaxValue - _MinValue), 1)
                ' One twentieth of the range, used as headroom past the alarm when auto-scaling.
                Dim DeltaValue As Double = (_MaxValue - _MinValue) / 20
                If NonLiniar Then Frac = NonLiniarAlarmFrac

                If _AutoScale Then
                    If _AlarmHigh Then
                        MinDisplayValue = _MinValue
                        ' Example with min 0, max 1000 and alarm 300: Frac 0.3 lies outside
                        ' 0.6..0.95. So (300 + 50) * 1.05 = 367.5, and 367.5 / 5 = 73.5, giving
                        ' Int 73 and a top of 365. Frac is then recomputed as 300 / 365, about
                        ' 0.82.
                        MaxDisplayValue = IIf(Frac > AutoScaleLow And Frac < AutoScaleHigh, _MaxValue, Int((_AlarmValue + DeltaValue) * (2 - AutoScaleHigh) / 5) * 5)
                    Else
                        ' For a low alarm the bottom is the minimum when Frac lies between 0.05 and
                        ' 0.4. Otherwise it is max - (max - alarm + headroom) * 1.05, rounded down
                        ' to a multiple of 5, so max 1000 with alarm 800 gives 735.
                        MinDisplayValue = IIf(Frac < 1 - AutoScaleLow And Frac > 1 - AutoScaleHigh, _MinValue, Int((_MaxValue - (_MaxValue - _AlarmValue + DeltaValue) * (2 - AutoScaleHigh)) / 5) * 5)
                        MaxDisplayValue = _MaxValue
                    End If

                    Frac = Limit(0, CDbl(_AlarmValue - MinDisplayValue) / (MaxDisplayValue - MinDisplayValue), 1)
                Else
                    MaxDisplayValue = _MaxValue
                    MinDisplayValue = _MinValue
                End If

                LblAlarmValue.Text = ToText(_AlarmValue)
                ' NaN, as from 0 / 0 on a zero span, fails both tests and puts the alarm line at
                ' mid-height.
                If Not (Frac >= 0 And Frac <= 1) Then Frac = 0.5
                Dim NewTopAlarm As Integer = (1 - Frac) * Gauge.Height + Gauge.Top
                LblAlarmValue.Top = Limit(LblMaxValue.Bottom, NewTopAlarm - LblAlarmValue.Height / 2, LblMinValue.Top - LblAlarmValue.Height)

                If _AlarmHigh Then
                    ' The alarm band runs from the bar top to the alarm line, plus the corner
                    ' radius to cover the rounded end. The warning band hangs below the line for
                    ' (1 - WarningFrac) of the lower part, at least 5 pixels. With height 141 and
                    ' Frac 0.82 these are 29 and 12 pixels.
                    GaugeAlarm.Height = (1 - Frac) * Gauge.Height + GaugeAlarm.CornerRadius
                    GaugeWarning.Height = Math.Max(5, Frac * Gauge.Height * (1 - WarningFrac))
                    GaugeAlarm.Top = Gauge.Top
                    GaugeWarning.Top = NewTopAlarm
                Else
                    GaugeAlarm.Height = Frac * Gauge.Height + GaugeAlarm.CornerRadius
                    GaugeWarning.Height = Math.Max(5, (1 - Frac) * Gauge.Height * (1 - WarningFrac))
                    GaugeAlarm.Top = Gauge.Bottom - GaugeAlarm.Height
                    GaugeWarning.Top = NewTopAlarm - GaugeWarning.Height
                End If
            Else
                MaxDisplayValue = _MaxValue
                MinDisplayValue = _MinValue
            End If

            LblMaxValue.Text = ToText(MaxDisplayValue)
            LblMinValue.Text = ToText(MinDisplayValue)
            LblCurrentValue.Text = ToText(_CurrentValue) & " " & Unit
            PlaceArrow(_CurrentValue)
        End If
    End Sub

    ''' <summary>
    ''' Display range, set by PlaceGauge and read by PlaceArrow. Auto-scale can make it narrower
    ''' than MinValue..MaxValue.
    ''' </summary>
    Dim MinDisplayValue As Integer = 0
    Dim MaxDisplayValue As Integer = 32000

    ''' <summary>
    ''' A high alarm at 300 warns above 270 up to 300. A low alarm at 300 warns from 300 up to under
    ''' 330.
    ''' </summary>
    Dim WarningFrac As Single = 0.9

#Region "Public properties"

    <Category("_")>
    Public Property AllowAlarmDisable As Boolean

    <Category("_")>
    Public Property Unit As String

    <Category("_")>
    Public Property NoAlarmCheck As Boolean = False

    <Category("_")>
    Public Property NrDecimals As Integer = 0


    ''' <summary>
    ''' Gate for PlaceGauge and PlaceArrow. A_UpdateNow clears it, and Z_UpdateNow sets it and
    ''' redraws.
    ''' </summary>
    Dim _UpdateEnabled As Boolean = True

    Dim _NonLiniar As Boolean = False
    Dim _UseAlarmRange As Boolean = True
    <Category("_")>
    Public Property UseAlarmRange As Boolean
        Get
            Return Me._UseAlarmRange
        End Get
        Set(ByVal value As Boolean)
            Me._UseAlarmRange = value
            ' Turning the alarm range off also clears auto-scale and non-linear mode, which both
            ' place the scale around the alarm.
            If Not value Then
                _AutoScale = False
                _NonLiniar = False
            End If
            LblAlarmValue.Visible = value
            GaugeAlarm.Visible = value
            GaugeWarning.Visible = value
            PlaceGauge()
        End Set
    End Property

    <Category("_")>
    Public Property NonLiniar As Boolean
        Get
            Return Me._NonLiniar
        End Get
        Set(ByVal value As Boolean)
            Me._NonLiniar = value
            ' Non-linear mode and auto-scale exclude each other. The alarm range is switched on
            ' through its property, which redraws as well.
            If _NonLiniar Then
                Me._AutoScale = False
                UseAlarmRange = True
            End If
            PlaceGauge()
        End Set
    End Property


    Dim _AutoScale As Boolean = True
    <Category("_")>
    Public Property AutoScale As Boolean
        Get
            Return Me._AutoScale
        End Get
        Set(ByVal value As Boolean)
            Me._AutoScale = value
            If _AutoScale Then
                Me._NonLiniar = False
                UseAlarmRange = True
            End If
            PlaceGauge()
        End Set
    End Property

    Dim _AlarmHigh As Boolean = True
    <Category("_")>
    Public Property AlarmHigh As Boolean
        Get
            Return Me._AlarmHigh
        End Get
        Set(ByVal value As Boolean)
            Me._AlarmHigh = value
            PlaceGauge()
            AlarmActive = CheckAlarm()
        End Set
    End Property

    Dim _CurrentValue As Integer = 50
    ''' <summary>
    ''' The value is stored as Integer, so 12.5 becomes 12 and 13.5 becomes 14. The label and
    ''' pointer use the unrounded value, while CheckAlarm uses the stored one. A value outside the
    ''' Integer range throws and is swallowed, so only the label changes.
    ''' </summary>
    <Category("_")>
    Public Property CurrentValue As Double
        Get
            Return Me._CurrentValue
        End Get
        Set(ByVal value As Double)
            LblCurrentValue.Text = ToText(value) & " " & Unit
            Try
                Me._CurrentValue = value
                PlaceArrow(value)
                AlarmActive = CheckAlarm()
            Catch ex As Exception
            End Try

        End Set
    End Property

    Dim _MaxValue As Integer = Int32.MaxValue
    <Category("_")>
    Public Property MaxValue As Integer
        Get
            Return Me._MaxValue
        End Get
        Set(ByVal value As Integer)
            ' Re-applying both alarm limits clamps them into the new range and re-clamps
            ' AlarmValue. PlaceGauge is called here because AlarmValue redraws only when it
            ' changes.
            Me._MaxValue = value
            MinValueAlarm = _MinAlarmValue
            MaxValueAlarm = _MaxAlarmValue
            PlaceGauge()
        End Set
    End Property

    Dim _MinValue As Integer = 0
    <Category("_")>
    Public Property MinValue As Integer
        Get
            Return Me._MinValue
        End Get
        Set(ByVal value As Integer)
            Me._MinValue = value
            MinValueAlarm = _MinAlarmValue
            MaxValueAlarm = _MaxAlarmValue
            PlaceGauge()
        End Set
    End Property

    Dim _AlarmValue As Integer = 90

    Dim _MinAlarmValue As Integer = 0
    <Category("_")>
    Public Property MinValueAlarm As Integer
        Get
            Return Me._MinAlarmValue
        End Get
        Set(ByVal value As Integer)
            ' With range 0 to 400, setting 500 stores 400. Reassigning AlarmValue then pulls the
            ' threshold inside the new limits.
            Me._MinAlarmValue = Limit(_MinValue, value, _MaxValue)
            AlarmValue = _AlarmValue
        End Set
    End Property

    Dim _MaxAlarmValue As Integer = 32000
    <Category("_")>
    Public Property MaxValueAlarm As Integer
        Get
            Return Me._MaxAlarmValue
        End Get
        Set(ByVal value As Integer)
            Me._MaxAlarmValue = Limit(_MinValue, value, _MaxValue)
            AlarmValue = _AlarmValue
        End Set
    End Property


    <Category("_")>
    Public Property AlarmValue As Integer
        Get
            Return Me._AlarmValue
        End Get
        Set(ByVal value As Integer)
            ' With limits 100 and 300, setting 350 stores 300.
            value = Limit(_MinAlarmValue, value, _MaxAlarmValue)
            If value <> _AlarmValue Then
                _AlarmValue = value
                PlaceGauge()
                AlarmActive = CheckAlarm()
            End If
        End Set
    End Property

    <Category("_")>
    Public Property DisplayName As String
        Get
            Return LblName.Text
        End Get
        Set(value As String)
            LblName.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The alarm state is the red frame's visibility. The setter shows the frame only while the
    ''' control is enabled and the alarm is not disabled, so setting True may read back False.
    ''' </summary>
    <Category("_")>
    Public Property AlarmActive As Boolean
        Get
            Return Alarm.Visible
        End Get
        Set(value As Boolean)
            Alarm.Visible = value And Me.Enabled And Not _AlarmDisabled
        End Set
    End Property

    ''' <summary>
    ''' The comparison is strict: a value equal to the threshold raises no alarm but counts as a
    ''' warning.
    ''' </summary>
    Private Function CheckAlarm() As Boolean
        Return IIf(AlarmHigh, _CurrentValue > _AlarmValue, _CurrentValue < _AlarmValue) And Not NoAlarmCheck
    End Function


    Private Function CheckWarning() As Boolean
        Return IIf(AlarmHigh, (_CurrentValue > _AlarmValue * WarningFrac And _CurrentValue <= _AlarmValue), (_CurrentValue < _AlarmValue * (2 - WarningFrac) And _CurrentValue >= _AlarmValue)) And Not _AlarmDisabled
    End Function

    Public ReadOnly Property WarningActive As Boolean
        Get
            Return CheckWarning() And Not _AlarmDisabled
        End Get
    End Property

    Dim _AlarmDisabled As Boolean = False
    <Category("_")>
    Public Property AlarmDisabled As Boolean
        Get
            Return _AlarmDisabled
        End Get
        Set(value As Boolean)
            _AlarmDisabled = value
            ' The button is hidden whatever the value, and the alarm is re-checked so the frame
            ' follows at once.
            NoAlarm.Visible = False
            AlarmActive = CheckAlarm()
        End Set
    End Property

    ''' <summary>
    ''' Updates are suspended, then settings go straight into the backing fields, skipping clamping,
    ''' mutual exclusion and redraws. Z_UpdateNow then redraws once. Inside this method NoAlarm is
    ''' the parameter, not the button.
    ''' </summary>
    Sub CopyFrom(ByRef Obj As AnalogDisplay, Optional ByVal NoAlarm As Boolean = False)

        A_UpdateNow = False
        Me.Unit = Obj.Unit
        Me.DisplayName = Obj.DisplayName
        Me.UseAlarmRange = Obj.UseAlarmRange
        Me._NonLiniar = Obj.NonLiniar
        Me._AutoScale = Obj.AutoScale
        Me._MinAlarmValue = Obj.MinValueAlarm
        Me._MaxAlarmValue = Obj.MaxValueAlarm
        Me._MinValue = Obj.MinValue
        Me._MaxValue = Obj.MaxValue
        Me._AlarmValue = Obj.AlarmValue
        Me._AlarmHigh = Obj.AlarmHigh
        If NoAlarm Then
            ' The source's setting is ignored and the alarm is disabled here.
            Me.AlarmDisabled = True
        Else
            Me.AlarmDisabled = Obj.AlarmDisabled
        End If

        Me.Z_UpdateNow = True

    End Sub

    ''' <summary>
    ''' Both the getter and the setter switch the application culture to en-US, so values format
    ''' with a period as the decimal separator. The getter always returns False.
    ''' </summary>
    <Category("_")>
    Public Property A_UpdateNow As Boolean
        Get
            Application.CurrentCulture = New CultureInfo("EN-US")
            Return False
        End Get
        Set(value As Boolean)
            Application.CurrentCulture = New CultureInfo("EN-US")
            _UpdateEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True resumes drawing and redraws at once. The getter always returns True.
    ''' </summary>
    <Category("_")>
    Public Property Z_UpdateNow As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
            _UpdateEnabled = value
            PlaceGauge()
        End Set
    End Property

#End Region

End Class
