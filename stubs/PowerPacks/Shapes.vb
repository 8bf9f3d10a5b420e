' Stand-in for Microsoft.VisualBasic.PowerPacks (not available on Mono): ShapeContainer, Shape, RectangleShape and their fill enums, drawn with GDI+.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    Public Enum FillStyle
        Transparent
        Solid
    End Enum

    Public Enum FillGradientStyle
        None
        Horizontal
    End Enum

    ''' <summary>
    ''' Hosts the shapes of a form or user control. It fills its parent and keeps to the back of it.
    ''' The shapes are painted in the parent's Paint event, so they lie behind the parent's controls
    ''' and show through this control and every transparent control above it (Windows Forms paints a
    ''' transparent control with its parent's background and Paint). A click on this control goes to
    ''' the topmost visible, enabled shape under the mouse.
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As ShapeCollection
        Private host As Control
        Private lastSize As Size

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        Protected Overrides Sub OnParentChanged(e As EventArgs)
            If host IsNot Nothing Then RemoveHandler host.Paint, AddressOf PaintShapes
            host = Parent
            If host IsNot Nothing Then AddHandler host.Paint, AddressOf PaintShapes
            lastSize = Size
            MyBase.OnParentChanged(e)
        End Sub

        ''' <summary>The designer adds the container before the other controls, which would put it on top of them.</summary>
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            SendToBack()
        End Sub

        ''' <summary>Last shape first, so the first shape of the collection ends up on top.</summary>
        Private Sub PaintShapes(sender As Object, e As PaintEventArgs)
            Dim state = e.Graphics.Save()
            e.Graphics.TranslateTransform(Left, Top)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            For i = Shapes.Count - 1 To 0 Step -1
                If Shapes(i).Visible Then Shapes(i).Draw(e.Graphics)
            Next
            e.Graphics.Restore(state)
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            For Each s In Shapes
                If s.Visible AndAlso s.Enabled AndAlso s.HitTest(e.Location) Then
                    s.RaiseClick(e)
                    Exit For
                End If
            Next
            MyBase.OnMouseClick(e)
        End Sub

        ''' <summary>Once parented, a change of size moves or stretches the shapes as their Anchor says.</summary>
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            Dim dw = Width - lastSize.Width, dh = Height - lastSize.Height
            lastSize = Size
            If host IsNot Nothing Then
                For Each s In Shapes
                    s.Follow(dw, dh)
                Next
            End If
        End Sub

        Friend Sub Redraw()
            If host IsNot Nothing Then host.Invalidate(True) Else Invalidate()
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits Collection(Of Shape)

        Private ReadOnly owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            Me.owner = owner
        End Sub

        Public Sub AddRange(shapes As Shape())
            For Each s In shapes
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Shape)
            MyBase.InsertItem(index, item)
            item.Container = owner
            owner.Redraw()
        End Sub
    End Class

    ''' <summary>Place, size, visibility and events of a shape; coordinates are those of its ShapeContainer.</summary>
    Public MustInherit Class Shape
        Friend Container As ShapeContainer
        Private _bounds As Rectangle
        Private _visible As Boolean = True

        Public Property Name As String
        Public Property Enabled As Boolean = True
        Public Property Cursor As Cursor
        Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left

        Public Event Click As EventHandler
        Public Event Resize As EventHandler
        Public Event LocationChanged As EventHandler

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If value = _visible Then Exit Property
                _visible = value
                Redraw()
            End Set
        End Property

        Public Property Location As Point
            Get
                Return _bounds.Location
            End Get
            Set(value As Point)
                SetBounds(New Rectangle(value, _bounds.Size))
            End Set
        End Property

        Public Property Size As Size
            Get
                Return _bounds.Size
            End Get
            Set(value As Size)
                SetBounds(New Rectangle(_bounds.Location, value))
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return _bounds.X
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(value, _bounds.Y, _bounds.Width, _bounds.Height))
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return _bounds.Y
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(_bounds.X, value, _bounds.Width, _bounds.Height))
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _bounds.Width
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(_bounds.X, _bounds.Y, value, _bounds.Height))
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return _bounds.Height
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(_bounds.X, _bounds.Y, _bounds.Width, value))
            End Set
        End Property

        Public ReadOnly Property Right As Integer
            Get
                Return _bounds.Right
            End Get
        End Property

        Public ReadOnly Property Bottom As Integer
            Get
                Return _bounds.Bottom
            End Get
        End Property

        Friend ReadOnly Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
        End Property

        Friend MustOverride Sub Draw(g As Graphics)
        Friend MustOverride Function HitTest(p As Point) As Boolean

        Friend Sub RaiseClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub

        Private Sub SetBounds(r As Rectangle)
            Dim moved = r.Location <> _bounds.Location, resized = r.Size <> _bounds.Size
            If Not (moved Or resized) Then Exit Sub
            _bounds = r
            Redraw()
            If resized Then RaiseEvent Resize(Me, EventArgs.Empty)
            If moved Then RaiseEvent LocationChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Redraw()
            If Container IsNot Nothing Then Container.Redraw()
        End Sub

        ''' <summary>
        ''' Follows a change of the container's size: anchored on both sides the shape stretches, on
        ''' the far side only it moves, on neither side it keeps its share (moves half the change).
        ''' </summary>
        Friend Sub Follow(dw As Integer, dh As Integer)
            Dim r = _bounds
            If (Anchor And AnchorStyles.Right) <> 0 Then
                If (Anchor And AnchorStyles.Left) <> 0 Then r.Width += dw Else r.X += dw
            ElseIf (Anchor And AnchorStyles.Left) = 0 Then
                r.X += dw \ 2
            End If
            If (Anchor And AnchorStyles.Bottom) <> 0 Then
                If (Anchor And AnchorStyles.Top) <> 0 Then r.Height += dh Else r.Y += dh
            ElseIf (Anchor And AnchorStyles.Top) = 0 Then
                r.Y += dh \ 2
            End If
            SetBounds(r)
        End Sub
    End Class

    ''' <summary>A rectangle, optionally with rounded corners, filled solid or with a left-to-right gradient and bordered.</summary>
    Public Class RectangleShape
        Inherits Shape

        Public Property BackColor As Color = SystemColors.Control
        Public Property BorderColor As Color = SystemColors.WindowText
        Public Property BorderWidth As Integer = 1
        Public Property CornerRadius As Integer
        Public Property FillColor As Color = Color.Transparent
        Public Property FillGradientColor As Color = Color.Transparent
        Public Property FillGradientStyle As FillGradientStyle = FillGradientStyle.None
        Public Property FillStyle As FillStyle = FillStyle.Transparent

        Friend Overrides Sub Draw(g As Graphics)
            Dim r = Bounds
            If r.Width < 1 OrElse r.Height < 1 Then Exit Sub
            Using path = Outline(r)
                If FillStyle = FillStyle.Solid Then
                    Using b As Brush = If(FillGradientStyle = FillGradientStyle.Horizontal,
                            New LinearGradientBrush(r, FillColor, FillGradientColor, LinearGradientMode.Horizontal),
                            New SolidBrush(FillColor))
                        g.FillPath(b, path)
                    End Using
                End If
                If BorderWidth > 0 Then
                    Using p As New Pen(BorderColor, BorderWidth)
                        g.DrawPath(p, path)
                    End Using
                End If
            End Using
        End Sub

        Friend Overrides Function HitTest(p As Point) As Boolean
            Dim inner = Rectangle.Inflate(Bounds, -(BorderWidth \ 2 + 2), -(BorderWidth \ 2 + 2))
            Return Bounds.Contains(p) AndAlso (FillStyle = FillStyle.Solid OrElse Not inner.Contains(p))
        End Function

        Private Function Outline(r As Rectangle) As GraphicsPath
            Dim path As New GraphicsPath()
            Dim d = Math.Min(CornerRadius * 2, Math.Min(r.Width, r.Height))
            If d < 1 Then
                path.AddRectangle(r)
                Return path
            End If
            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            Return path
        End Function
    End Class

End Namespace
