' Stand-in for System.Windows.Forms.DataVisualization.Charting (Mono's Chart throws NotImplementedException): a Chart control drawing its FastLine series on the chart areas' axes with GDI+.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq

Namespace System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only FastLine exists here, while the library's enumeration has many chart types; OnPaint
    ''' draws every series as a line whatever its ChartType holds.
    ''' </summary>
    Public Enum SeriesChartType
        FastLine
    End Enum

    ''' <summary>A chart part with a name; it knows its chart once added to one of the chart's collections.</summary>
    Public MustInherit Class ChartNamedElement
        Public Property Name As String = ""
        Friend Owner As Chart

        Friend Sub Redraw()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>ChartAreas, Legends and Series: reached by index or by name.</summary>
    Public Class ChartNamedElementCollection(Of T As ChartNamedElement)
        Inherits Collection(Of T)

        Private ReadOnly chart As Chart

        Friend Sub New(chart As Chart)
            Me.chart = chart
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                For Each e In Me
                    If e.Name = name Then Return e
                Next
                Throw New ArgumentException("No chart element named '" & name & "'.")
            End Get
        End Property

        ''' <summary>
        ''' Adds the element without checking its name, so two elements may share one and the name
        ''' indexer returns the first. The library's collection rejects a duplicate name with an
        ''' ArgumentException.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            item.Owner = chart
            chart.Invalidate()
        End Sub
    End Class

    Public Class Legend
        Inherits ChartNamedElement
    End Class

    Public Class ChartArea
        Inherits ChartNamedElement

        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis

        Public Sub New()
            AxisX = New Axis(Me)
            AxisY = New Axis(Me)
        End Sub
    End Class

    ''' <summary>An axis; Minimum or Maximum left NaN follows the data, rounded out to a whole step.</summary>
    Public Class Axis
        Private ReadOnly area As ChartArea
        Private _minimum As Double = Double.NaN, _maximum As Double = Double.NaN

        Public Property Title As String = ""
        Public Property IsReversed As Boolean

        Friend Sub New(area As ChartArea)
            Me.area = area
        End Sub

        Public Property Minimum As Double
            Get
                Return _minimum
            End Get
            Set(value As Double)
                _minimum = value
                area.Redraw()
            End Set
        End Property

        Public Property Maximum As Double
            Get
                Return _maximum
            End Get
            Set(value As Double)
                _maximum = value
                area.Redraw()
            End Set
        End Property

        ''' <summary>Returns {low, high, step} for the given data.</summary>
        Friend Function Scale(values As IEnumerable(Of Double)) As Double()
            Dim data = values.Where(Function(v) Not Double.IsNaN(v) AndAlso Not Double.IsInfinity(v)).ToList()
            Dim lo = If(Double.IsNaN(_minimum), If(data.Count > 0, data.Min(), 0.0), _minimum)
            Dim hi = If(Double.IsNaN(_maximum), If(data.Count > 0, data.Max(), 1.0), _maximum)
            If hi <= lo Then
                If Double.IsNaN(_maximum) Then hi = lo + 1 Else lo = hi - 1
            End If
            Dim stp = NiceStep(hi - lo)
            If Double.IsNaN(_minimum) Then lo = Math.Floor(lo / stp) * stp
            If Double.IsNaN(_maximum) Then hi = Math.Ceiling(hi / stp) * stp
            Return {lo, hi, NiceStep(hi - lo)}
        End Function

        ''' <summary>1, 2 or 5 times a power of ten, giving about five to ten steps over the range.</summary>
        Private Shared Function NiceStep(range As Double) As Double
            Dim p = Math.Pow(10, Math.Floor(Math.Log10(range / 5)))
            Dim f = range / 5 / p
            Return p * If(f < 2, 1, If(f < 5, 2, 5))
        End Function

        ''' <summary>Screen position of v between the pixel positions a (low end) and b (high end).</summary>
        Friend Function Position(v As Double, s As Double(), a As Single, b As Single) As Single
            Dim f = (v - s(0)) / (s(1) - s(0))
            If IsReversed Then f = 1 - f
            Return CSng(a + Math.Max(-100, Math.Min(100, f)) * (b - a))
        End Function
    End Class

    Public Class Series
        Inherits ChartNamedElement

        Public Property ChartArea As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.FastLine
        Public Property Legend As String = ""
        Public ReadOnly Property Points As DataPointCollection

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub
    End Class

    ''' <summary>The x and y values of a series.</summary>
    Public Class DataPointCollection
        Private ReadOnly series As Series
        Friend ReadOnly X As New List(Of Double), Y As New List(Of Double)

        Friend Sub New(series As Series)
            Me.series = series
        End Sub

        ''' <summary>Replaces the points with copies of the two value lists, paired in order.</summary>
        Public Sub DataBindXY(xValue As IEnumerable, yValue As IEnumerable)
            X.Clear()
            Y.Clear()
            For Each v In xValue
                X.Add(CDbl(v))
            Next
            For Each v In yValue
                Y.Add(CDbl(v))
            Next
            series.Redraw()
        End Sub
    End Class

    ''' <summary>
    ''' Each chart area gets an equal band of the control, a frame with grid lines, step labels and
    ''' axis titles; its series are drawn as lines in the palette's colours. Series whose Legend names
    ''' one of the Legends are listed at the right.
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' Each series takes a colour by its index in Series, starting again after six. The
        ''' library's Chart uses its BrightPastel palette by default instead.
        ''' </summary>
        Private Shared ReadOnly Palette As Color() = {Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.DarkViolet, Color.Goldenrod, Color.Teal}

        Public ReadOnly Property ChartAreas As ChartNamedElementCollection(Of ChartArea)
        Public ReadOnly Property Legends As ChartNamedElementCollection(Of Legend)
        Public ReadOnly Property Series As ChartNamedElementCollection(Of Charting.Series)

        Public Sub New()
            ChartAreas = New ChartNamedElementCollection(Of ChartArea)(Me)
            Legends = New ChartNamedElementCollection(Of Legend)(Me)
            Series = New ChartNamedElementCollection(Of Charting.Series)(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = Color.White
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim listed = Series.Where(Function(s) Legends.Any(Function(l) l.Name = s.Legend)).ToList()
            Dim legendWidth = If(listed.Count > 0, 100, 0)
            Dim y = 10
            For Each s In listed
                Using p As New Pen(Palette(Series.IndexOf(s) Mod Palette.Length), 2)
                    g.DrawLine(p, Width - legendWidth + 5, y + Font.Height \ 2, Width - legendWidth + 25, y + Font.Height \ 2)
                End Using
                g.DrawString(s.Name, Font, Brushes.Black, Width - legendWidth + 30, y)
                y += Font.Height + 4
            Next

            For a = 0 To ChartAreas.Count - 1
                Dim area = ChartAreas(a)
                Dim top = a * Height \ ChartAreas.Count
                Dim plot = Rectangle.FromLTRB(70, top + 10, Width - legendWidth - 15, top + Height \ ChartAreas.Count - 50)
                If plot.Width < 10 OrElse plot.Height < 10 Then Continue For
                Dim mine = Series.Where(Function(s) s.ChartArea = area.Name).ToList()
                Dim sx = area.AxisX.Scale(mine.SelectMany(Function(s) s.Points.X))
                Dim sy = area.AxisY.Scale(mine.SelectMany(Function(s) s.Points.Y))

                ' Grid lines and step labels: vertical lines for x, horizontal lines for y.
                For k = Math.Ceiling(sx(0) / sx(2) - 0.000001) To Math.Floor(sx(1) / sx(2) + 0.000001)
                    Dim px = area.AxisX.Position(k * sx(2), sx, plot.Left, plot.Right)
                    g.DrawLine(Pens.LightGray, px, plot.Top, px, plot.Bottom)
                    Dim t = (k * sx(2)).ToString("0.###")
                    g.DrawString(t, Font, Brushes.Black, px - g.MeasureString(t, Font).Width / 2, plot.Bottom + 3)
                Next
                For k = Math.Ceiling(sy(0) / sy(2) - 0.000001) To Math.Floor(sy(1) / sy(2) + 0.000001)
                    Dim py = area.AxisY.Position(k * sy(2), sy, plot.Bottom, plot.Top)
                    g.DrawLine(Pens.LightGray, plot.Left, py, plot.Right, py)
                    Dim t = (k * sy(2)).ToString("0.###")
                    Dim size = g.MeasureString(t, Font)
                    g.DrawString(t, Font, Brushes.Black, plot.Left - size.Width - 3, py - size.Height / 2)
                Next
                g.DrawRectangle(Pens.Black, plot)

                Using centred As New StringFormat With {.Alignment = StringAlignment.Center}
                    g.DrawString(area.AxisX.Title, Font, Brushes.Black, (plot.Left + plot.Right) / 2.0F, plot.Bottom + Font.Height + 10, centred)
                    Dim state = g.Save()
                    g.TranslateTransform(5, (plot.Top + plot.Bottom) / 2.0F)
                    g.RotateTransform(-90)
                    g.DrawString(area.AxisY.Title, Font, Brushes.Black, 0, 0, centred)
                    g.Restore(state)
                End Using

                g.SetClip(plot)
                For Each s In mine
                    Dim pts As New List(Of PointF)
                    For i = 0 To Math.Min(s.Points.X.Count, s.Points.Y.Count) - 1
                        If Double.IsNaN(s.Points.X(i)) OrElse Double.IsNaN(s.Points.Y(i)) Then Continue For
                        pts.Add(New PointF(area.AxisX.Position(s.Points.X(i), sx, plot.Left, plot.Right), area.AxisY.Position(s.Points.Y(i), sy, plot.Bottom, plot.Top)))
                    Next
                    If pts.Count < 2 Then Continue For
                    Using p As New Pen(Palette(Series.IndexOf(s) Mod Palette.Length), 2)
                        g.DrawLines(p, pts.ToArray())
                    End Using
                Next
                g.ResetClip()
            Next
        End Sub
    End Class

End Namespace
