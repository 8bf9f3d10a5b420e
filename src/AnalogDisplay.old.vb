''' <summary>
''' A vertical gauge control that shows one value against a movable alarm limit, with an arrow for
''' the current value, a shaded alarm zone, a thin warning band and labels for the limits. Every
''' range or mode setter ends in PlaceGauge, which works out the displayed range
''' (MinDisplayValue..MaxDisplayValue), lays out the alarm zone and labels and then calls
''' PlaceArrow. PlaceArrow maps the current value into that range, so it must run after any change
''' to the display range. Setting CurrentValue moves the arrow and updates AlarmActive through
''' CheckAlarm. A_UpdateNow and Z_UpdateNow bracket a batch of changes so that drawing is suspended
''' and then redone once.
''' </summary>
Friend Class AnalogDisplay
#Region "Properties set at desgin time"
    <System.ComponentModel.Category("_")> Public Property AllowAlarmDisable As Boolean
    <System.ComponentModel.Category("_")> Public Property Unit As String
    ''' <summary>
    ''' Turning the alarm range off also clears AutoScale and NonLiniar, since both depend on it,
    ''' and hides the alarm label and zones.
    ''' </summary>
    <System.ComponentModel.Category("_")> Public Property UseAlarmRange As Boolean
        Set(value As Boolean)
            _UseAlarmRange = value
            If Not value Then
                _AutoScale = False
                _NonLiniar = False
            End If
            LblAlarmValue.Visible = value
            GaugeAlarm.Visible = value
            GaugeWarning.Visible = value
            PlaceGauge()
        End Set
        Get
            Return _UseAlarmRange
        End Get
    End Property
    ''' <summary>
    ''' NonLiniar and AutoScale exclude each other through these setters: enabling one clears the
    ''' other and forces UseAlarmRange on.
    ''' </summary>
    <System.ComponentModel.Category("_")> Public Property NonLiniar As Boolean
        Set(value As Boolean)
            _NonLiniar = value
            If _NonLiniar = True Then
                _AutoScale = False
                UseAlarmRange = True
            End If
            PlaceGauge()
        End Set
        Get
            Return _NonLiniar
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property AutoScale As Boolean
        Set(value As Boolean)
            _AutoScale = value
            If _AutoScale = True Then
                _NonLiniar = False
                UseAlarmRange = True
            End If
            PlaceGauge()
        End Set
        Get
            Return _AutoScale
        End Get
    End Property
    Private _NoAlarmCheck As Boolean = False
    Private _NrDecimals As Integer = 0
    Private _UpdateEnabled As Boolean = True
    Private _NonLiniar As Boolean = False
    Private _AutoScale As Boolean = True
    Private _UseAlarmRange As Boolean = True
    Private _AlarmDisabled As Boolean = False
    ''' <summary>
    ''' In non-linear mode, values below the alarm fill the bottom 10% of the gauge and values above
    ''' it fill the remaining 90%.
    ''' </summary>
    Private NonLiniarAlarmFrac As Single = 0.1 'Set warning point in nonliniar display
    ''' <summary>
    ''' Auto-scaling keeps the full range while the alarm sits between 60% and 95% of it; outside
    ''' that band the range is cut down around the alarm.
    ''' </summary>
    Private AutoScaleLow As Single = 0.6 'Set where the gauge is rescaled to fit more accuratly with limits
    Private AutoScaleHigh As Single = 0.95
#End Region
#Region "Main Properties"
    Private _AlarmHigh As Boolean = True
    Private _CurrentValue As Integer = 50
    ''' <summary>
    ''' Stored as Integer; PlaceGauge converts to Double before subtracting, so a range such as
    ''' MinValue = -1 with MaxValue = Integer.MaxValue does not overflow.
    ''' </summary>
    Private _MaxValue As Integer = Integer.MaxValue
    Private _MinValue As Integer = 0
    Private _AlarmValue As Integer = 90
    <System.ComponentModel.Category("_")> Public Property AlarmHigh As Boolean
        Set(value As Boolean)
            _AlarmHigh = value
            PlaceGauge()
        End Set
        Get
            Return _AlarmHigh
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property MaxValue As Integer
        Set(value As Integer)
            ' Re-assigning both alarm limits through their setters clamps them into the new range,
            ' and those setters then re-clamp AlarmValue in turn.
            _MaxValue = value
            MinValueAlarm = _MinAlarmValue
            MaxValueAlarm = _MaxAlarmValue
            ' AlarmValue only redraws when its clamped value changes, so the redraw is done here
            ' as well.
            PlaceGauge()
        End Set
        Get
            Return _MaxValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property MinValue As Integer
        Set(value As Integer)
            _MinValue = value
            MinValueAlarm = _MinAlarmValue
            MaxValueAlarm = _MaxAlarmValue
            PlaceGauge()
        End Set
        Get
            Return _MinValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property MaxValueAlarm As Integer
        Set(value As Integer)
            _MaxAlarmValue = Limit(_MinValue, value, _MaxValue)
            AlarmValue = _AlarmValue
        End Set
        Get
            Return _MaxAlarmValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property MinValueAlarm As Integer
        Set(value As Integer)
            _MinAlarmValue = Limit(_MinValue, value, _MaxValue)
            AlarmValue = _AlarmValue
        End Set
        Get
            Return _MinAlarmValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property AlarmValue As Integer
        Set(value As Integer)
            ' AlarmValue is always held within MinValueAlarm..MaxValueAlarm; assigning a value
            ' equal to the current one has no effect at all.
            value = Limit(_MinAlarmValue, value, _MaxAlarmValue)
            If Not value = _AlarmValue Then
                _AlarmValue = value
                PlaceGauge()
                AlarmActive = CheckAlarm()
            End If
        End Set
        Get
            Return _AlarmValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property DisplayName As String
        Set(value As String)
            LblName.Text = value
        End Set
        Get
            Return LblName.Text
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property AlarmActive As Boolean
        Set(value As Boolean) 'Alarm.Visible is allways equal to the current state, but is not valid until updated
            ' The alarm sign only shows when the control is enabled and the alarm is not disabled,
            ' so a true CheckAlarm can still read back as False here.
            Alarm.Visible = value And Me.Enabled And Not _AlarmDisabled
        End Set
        Get
            Return Alarm.Visible
        End Get
    End Property
    Public ReadOnly Property WarningActive As Boolean 'Updated when value set
        Get
            ' Unlike AlarmActive, this is computed on each read from the stored value and alarm
            ' limit.
            Return CheckWarning() And Not _AlarmDisabled
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property AlarmDisabled As Boolean
        Set(value As Boolean)
            _AlarmDisabled = value
            NoAlarm.Visible = False
            AlarmActive = CheckAlarm() 'Update alarm state
        End Set
        Get
            Return _AlarmDisabled
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property CurrentValue As Double '--- Current Value ----
        Set(value As Double)
            LblCurrentValue.Text = ToText(value) + " " + Unit
            Try
                ' The field is an Integer, so the value is rounded here and CheckAlarm compares
                ' the rounded value, while the label and arrow use the unrounded one. The label is
                ' written before the Try, so a value too large for Integer still shows in the
                ' label, while the arrow and alarm keep their previous state.
                _CurrentValue = value
                PlaceArrow(value)
                AlarmActive = CheckAlarm() 'Update warning sign
            Catch ex As Exception
            End Try
        End Set
        Get
            Return _CurrentValue
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property A_UpdateNow As Boolean  'Prioriteres før bestemmer nerops rekk
        Set(value As Boolean)
            ' Switching the culture to en-US makes ToText format numbers with a point as the
            ' decimal separator; the getter does the same.
            Application.CurrentCulture = New Globalization.CultureInfo("EN-US")
            ' Setting this to False suspends PlaceGauge and PlaceArrow until Z_UpdateNow turns
            ' updating back on.
            _UpdateEnabled = value
        End Set
        Get
            Application.CurrentCulture = New Globalization.CultureInfo("EN-US")
            Return False
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property Z_UpdateNow As Boolean 'Prioriteres sist
        Set(value As Boolean)
            _UpdateEnabled = value
            ' Redraws once with every value set while updating was off.
            PlaceGauge()
        End Set
        Get
            Return True
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property NoAlarmCheck As Boolean
        Set(value As Boolean)
            _NoAlarmCheck = value
        End Set
        Get
            Return _NoAlarmCheck
        End Get
    End Property
    <System.ComponentModel.Category("_")> Public Property NrDecimals As Integer
        Set(value As Integer)
            _NrDecimals = value
        End Set
        Get
            Return _NrDecimals
        End Get
    End Property
#End Region
    Friend Function Limit(ByVal Min As Object, ByVal Value As Object, ByVal Max As Object) As Object
        ' Clamps Value into Min..Max; if Min exceeds Max the result is Max. Example: Limit(0, 1.3,
        ' 1) gives 1.
        Return Math.Min(Max, Math.Max(Min, Value))
    End Function
#Region "Events"
    Public Event Clicked As ClickedEventHandler
    ''' <summary>
    ''' Forwards clicks on the control and on each of its child parts as one Clicked event, with the
    ''' whole control as sender.
    ''' </summary>
    Private Sub AnalogDisplay_Click(sender As Object, e As EventArgs) Handles Me.Click, Arrow.Click,
        NoAlarm.Click, Gauge.Click, GaugeAlarm.Click, Alarm.Click,
        LblName.Click, LblAlarmValue.Click, LblMaxValue.Click, LblMinValue.Click, LblCurrentValue.Click
        RaiseEvent Clicked(Me, e)
    End Sub
    Private Sub Gauge_Resize(sender As Object, e As EventArgs) Handles Me.Load, Gauge.LocationChanged, Gauge.Resize
        ' Keeps the alarm frame inside the control border, centres the gauge and puts the limit
        ' labels to its right, level with the gauge ends.
        Alarm.Width = Me.Width - 7
        Alarm.Height = Me.Height - 7
        Gauge.Left = (Me.Width / 2 - Gauge.Width / 2) - 2 'Avoid middle float
        GaugeAlarm.Left = Gauge.Left
        GaugeWarning.Left = Gauge.Left
        LblMaxValue.Left = Gauge.Right + 2
        LblMinValue.Left = LblMaxValue.Left
        LblAlarmValue.Left = LblMaxValue.Left
        LblMaxValue.Top = Gauge.Top - LblMaxValue.Height / 2 - 3
        LblMinValue.Top = Gauge.Bottom - LblMinValue.Height / 2 + 3
        PlaceGauge()
    End Sub
#End Region
    Public Delegate Sub ClickedEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Function ToText(ByVal Value As Double) As String
        On Error Resume Next
        ' With NrDecimals = 2 the format is "F2", so 3.14159 becomes "3.14".
        Return Value.ToString("F" & NrDecimals)
    End Function
#Region "Private functions"
    ''' <summary>
    ''' The range currently drawn: written by PlaceGauge and read by PlaceArrow.
    ''' </summary>
    Private MinDisplayValue As Integer = 0
    Private MaxDisplayValue As Integer = 32000
    Private _MinAlarmValue As Integer = 0
    Private _MaxAlarmValue As Integer = 32000
    Private WarningFrac As Single = 0.9
    Private Sub PlaceArrow(ByVal Value As Double)
        If Not _UpdateEnabled Then Exit Sub
        Dim Frac As Single
        On Error Resume Next
        If NonLiniar Then 'NonLiniar Gauge
            ' Example with display 0..1000 and alarm 100: value 550 gives (450 / 900) * 0.9 + 0.1
            ' = 0.55, while value 50 gives (50 / 100) * 0.1 = 0.05.
            If Value > _AlarmValue Then
                Frac = Limit(0, (Value - _AlarmValue) / (MaxDisplayValue - _AlarmValue), 1) * (1 - NonLiniarAlarmFrac) + NonLiniarAlarmFrac
            Else
                Frac = Limit(0, (Value - MinDisplayValue) / (_AlarmValue - MinDisplayValue), 1) * NonLiniarAlarmFrac
            End If
        Else
            Frac = Limit(0, (Value - MinDisplayValue) / (MaxDisplayValue - MinDisplayValue), 1)
        End If
        ' Frac 0 puts the arrow centre at the gauge bottom and Frac 1 at its top.
        Arrow.Top = ((1 - Frac) * Gauge.Height + Gauge.Top) - Arrow.Height / 2 + 1
        Arrow.Left = Gauge.Left - Arrow.Width
    End Sub
    Private Sub PlaceGauge()
        If _UpdateEnabled Then
            If UseAlarmRange Then
                ' Frac is the alarm's height as a share of the full MinValue..MaxValue range.
                Dim Frac As Single = Limit(0, (CDbl(_AlarmValue) - _MinValue) / (CDbl(_MaxValue) - _MinValue), 1)
                Dim Delta As Double = (CDbl(_MaxValue) - _MinValue) / 20 '5% Gauge that is outside the alarm limit
                If NonLiniar Then Frac = NonLiniarAlarmFrac
                If _AutoScale Then
                    If _AlarmHigh Then
                        MinDisplayValue = _MinValue
                        ' A high alarm keeps the top at MaxValue while it lies between 60% and 95%
                        ' of the range. Otherwise the top becomes (alarm + 5% of range) * 1.05,
                        ' rounded down to a multiple of 5. Example: range 0..1000 with alarm 300
                        ' gives Frac 0.3 and Delta 50, so the top is Int(350 * 1.05 / 5) * 5 =
                        ' 365.
                        MaxDisplayValue = IIf(Frac > AutoScaleLow And Frac < AutoScaleHigh, _MaxValue, Int((_AlarmValue + Delta) * (2 - AutoScaleHigh) / 5) * 5)
                    Else
                        ' A low alarm keeps the bottom at MinValue when it lies between 5% and 40% of the
                        ' range. Otherwise the bottom becomes (alarm - 5% of range) * 1.05,
                        ' rounded down to a multiple of 5.
                        MinDisplayValue = IIf(Frac < 1 - AutoScaleLow And Frac > 1 - AutoScaleHigh, _MinValue, Int((_AlarmValue - Delta) * (2 - AutoScaleHigh) / 5) * 5)
                        MaxDisplayValue = _MaxValue
                    End If
                    ' Recomputed against the reduced display range; in the example above, 300 /
                    ' 365 is about 0.82.
                    Frac = Limit(0, (_AlarmValue - MinDisplayValue) / (MaxDisplayValue - MinDisplayValue), 1)
                Else
                    MaxDisplayValue = _MaxValue
                    MinDisplayValue = _MinValue
                End If
                LblAlarmValue.Text = ToText(_AlarmValue)
                If Not (Frac >= 0 And Frac <= 1) Then Frac = 0.5 'Should never happen
                Dim AlPos As Integer = (1 - Frac) * Gauge.Height + Gauge.Top
                ' Clamped between the two limit labels so the alarm label never overlaps them.
                LblAlarmValue.Top = Limit(LblMaxValue.Bottom, AlPos - LblAlarmValue.Height / 2, LblMinValue.Top - LblAlarmValue.Height)
                If _AlarmHigh Then
                    ' The alarm zone covers the gauge from the alarm line to the top; CornerRadius
                    ' is added so the rounded end lies under the gauge edge. The warning band sits
                    ' just below the line and is 10% of the remaining height, at least 5 pixels: a
                    ' 200-pixel gauge with Frac 0.8 gives a 16-pixel band.
                    GaugeAlarm.Height = (1 - Frac) * Gauge.Height + GaugeAlarm.CornerRadius
                    GaugeWarning.Height = Math.Max(5, Frac * Gauge.Height * (1 - WarningFrac))
                    GaugeAlarm.Top = Gauge.Top
                    GaugeWarning.Top = AlPos
                Else
                    GaugeAlarm.Height = Frac * Gauge.Height + GaugeAlarm.CornerRadius
                    GaugeWarning.Height = Math.Max(5, (1 - Frac) * Gauge.Height * (1 - WarningFrac))
                    GaugeAlarm.Top = Gauge.Bottom - GaugeAlarm.Height
                    GaugeWarning.Top = AlPos - GaugeWarning.Height
                End If
            Else
                MaxDisplayValue = _MaxValue
                MinDisplayValue = _MinValue
            End If
            LblMaxValue.Text = ToText(MaxDisplayValue)
            LblMinValue.Text = ToText(MinDisplayValue)
            LblCurrentValue.Text = ToText(_CurrentValue) + " " + Unit
            PlaceArrow(_CurrentValue)
        End If
    End Sub
    Private Function CheckAlarm() As Boolean
        ' NoAlarmCheck forces False here, while AlarmDisabled is applied later in the AlarmActive
        ' setter.
        Return IIf(AlarmHigh, _CurrentValue > _AlarmValue, _CurrentValue < _AlarmValue) And Not NoAlarmCheck
    End Function
    Private Function CheckWarning() As Boolean
        ' With AlarmHigh and alarm 90 a warning holds for 81 < value <= 90; with a low alarm of 90
        ' it holds for 90 <= value < 99.
        Return IIf(AlarmHigh, _CurrentValue > _AlarmValue * WarningFrac And _CurrentValue <= _AlarmValue,
               _CurrentValue < _AlarmValue * (2 - WarningFrac) And _CurrentValue >= _AlarmValue) And Not _AlarmDisabled
    End Function
    Public Sub CopyFrom(ByRef Obj As AnalogDisplay, Optional NoAlarm As Boolean = False)
        ' Suspends drawing so that the setters called below do not redraw with half-copied
        ' settings.
        A_UpdateNow = False
        Unit = Obj.Unit
        DisplayName = Obj.DisplayName
        ' Done through the setter before the fields below, because the setter can clear _NonLiniar
        ' and _AutoScale; the copied values then overwrite that.
        UseAlarmRange = Obj.UseAlarmRange
        _NonLiniar = Obj.NonLiniar
        _AutoScale = Obj.AutoScale
        ' Fields are written directly to skip the setters' clamping and redraws, so the source's
        ' values are taken exactly as they are.
        _MinAlarmValue = Obj.MinValueAlarm
        _MaxAlarmValue = Obj.MaxValueAlarm
        _MinValue = Obj.MinValue
        _MaxValue = Obj.MaxValue
        _AlarmValue = Obj.AlarmValue
        _AlarmHigh = Obj.AlarmHigh
        ' Setting the field leaves the button as it is, while the property also hides the button.
        ' The alarm state is recomputed either way.
        If NoAlarm Then _AlarmDisabled = True Else AlarmDisabled = Obj.AlarmDisabled
        AlarmActive = CheckAlarm()
        ' Turns drawing back on and lays out the gauge once with the copied settings.
        Z_UpdateNow = True
    End Sub
#End Region
End Class
