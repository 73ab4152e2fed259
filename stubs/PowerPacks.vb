' Stand-in, not the real thing: a plain replacement for Microsoft.VisualBasic.PowerPacks, written
' for this project from what ViewDigitalButton and ViewPOV8Way use. A ShapeContainer fills its
' parent and paints its shapes in order, later ones on top; every shape property change repaints it.

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>How a shape's inside is painted. Transparent leaves it unpainted; Solid, and any
    ''' other value (ViewDigitalButton assigns -1), fill it with FillColor.</summary>
    Public Enum FillStyle
        Solid = 0
        Transparent = 1
    End Enum

    ''' <summary>A control that fills its parent and draws its shapes, first to last.</summary>
    Public Class ShapeContainer
        Inherits Control

        ''' <summary>
        ''' The shapes are kept in this Friend list, while the library's ShapeContainer exposes them
        ''' through a public Shapes collection, which this stub lacks.
        ''' </summary>
        Friend ReadOnly Items As New List(Of Shape)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.UserPaint Or
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
        End Sub

        ' Takes the parent's size at once, so callers can read Width and Height right after.
        Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
            MyBase.OnParentChanged(e)
            If Parent IsNot Nothing Then Bounds = Parent.ClientRectangle
        End Sub

        ''' <summary>
        ''' This only paints, and no mouse input reaches the shapes, so they raise none of the Click
        ''' or mouse events that the library's shapes raise.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
            For Each s As Shape In Items.ToArray()
                If s.Visible Then s.Draw(e.Graphics)
            Next
        End Sub

        ''' <summary>Repaints; safe to call from any thread.</summary>
        Friend Sub Repaint()
            If Not IsHandleCreated OrElse IsDisposed Then Return
            If InvokeRequired Then
                BeginInvoke(New MethodInvoker(AddressOf Invalidate))
            Else
                Invalidate()
            End If
        End Sub
    End Class

    ''' <summary>Members common to every shape.</summary>
    Public MustInherit Class Shape
        Private _parent As ShapeContainer
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _borderWidth As Integer = 1

        ''' <summary>Setting it moves the shape into that container, on top of the others.</summary>
        Public Property Parent() As ShapeContainer
            Get
                Return _parent
            End Get
            Set(ByVal value As ShapeContainer)
                If value Is _parent Then Return
                If _parent IsNot Nothing Then
                    _parent.Items.Remove(Me)
                    _parent.Repaint()
                End If
                _parent = value
                If _parent IsNot Nothing Then _parent.Items.Add(Me)
                Invalidate()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value : Invalidate()
            End Set
        End Property

        ''' <summary>Kept only; it changes nothing in the drawing.</summary>
        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value : Invalidate()
            End Set
        End Property

        Public Property BorderWidth() As Integer
            Get
                Return _borderWidth
            End Get
            Set(ByVal value As Integer)
                _borderWidth = value : Invalidate()
            End Set
        End Property

        ''' <summary>Draws it last, on top of the container's other shapes.</summary>
        Public Sub BringToFront()
            If _parent Is Nothing Then Return
            _parent.Items.Remove(Me)
            _parent.Items.Add(Me)
            Invalidate()
        End Sub

        ''' <summary>Draws it first, under the container's other shapes.</summary>
        Public Sub SendToBack()
            If _parent Is Nothing Then Return
            _parent.Items.Remove(Me)
            _parent.Items.Insert(0, Me)
            Invalidate()
        End Sub

        Protected Sub Invalidate()
            If _parent IsNot Nothing Then _parent.Repaint()
        End Sub

        ''' <summary>
        ''' Every border is drawn solid black and at least one pixel wide, while the library's
        ''' shapes have BorderColor and BorderStyle properties, which this stub lacks.
        ''' </summary>
        Protected Function BorderPen() As Pen
            Return New Pen(Color.Black, Math.Max(1, _borderWidth))
        End Function

        Friend MustOverride Sub Draw(ByVal g As Graphics)
    End Class

    ''' <summary>A shape with a bounding box and a fill (oval or rectangle).</summary>
    Public MustInherit Class SimpleShape
        Inherits Shape

        Private _bounds As Rectangle
        Private _fillColor As Color = Color.Transparent
        Private _fillStyle As FillStyle = FillStyle.Transparent

        Protected Sub New(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            _bounds = New Rectangle(left, top, width, height)
        End Sub

        Public Property Left() As Integer
            Get
                Return _bounds.X
            End Get
            Set(ByVal value As Integer)
                _bounds.X = value : Invalidate()
            End Set
        End Property

        Public Property Top() As Integer
            Get
                Return _bounds.Y
            End Get
            Set(ByVal value As Integer)
                _bounds.Y = value : Invalidate()
            End Set
        End Property

        Public Property Width() As Integer
            Get
                Return _bounds.Width
            End Get
            Set(ByVal value As Integer)
                _bounds.Width = value : Invalidate()
            End Set
        End Property

        Public Property Height() As Integer
            Get
                Return _bounds.Height
            End Get
            Set(ByVal value As Integer)
                _bounds.Height = value : Invalidate()
            End Set
        End Property

        Public Property Location() As Point
            Get
                Return _bounds.Location
            End Get
            Set(ByVal value As Point)
                _bounds.Location = value : Invalidate()
            End Set
        End Property

        Public Property Size() As Size
            Get
                Return _bounds.Size
            End Get
            Set(ByVal value As Size)
                _bounds.Size = value : Invalidate()
            End Set
        End Property

        Public Property FillColor() As Color
            Get
                Return _fillColor
            End Get
            Set(ByVal value As Color)
                _fillColor = value : Invalidate()
            End Set
        End Property

        Public Property FillStyle() As FillStyle
            Get
                Return _fillStyle
            End Get
            Set(ByVal value As FillStyle)
                _fillStyle = value : Invalidate()
            End Set
        End Property

        Protected ReadOnly Property Bounds() As Rectangle
            Get
                Return _bounds
            End Get
        End Property

        ''' <summary>Whether the inside is painted: anything but Transparent.</summary>
        Protected ReadOnly Property Filled() As Boolean
            Get
                Return _fillStyle <> FillStyle.Transparent
            End Get
        End Property
    End Class

    Public Class OvalShape
        Inherits SimpleShape

        Public Sub New()
            MyBase.New(0, 0, 75, 23)
        End Sub

        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            MyBase.New(left, top, width, height)
        End Sub

        Friend Overrides Sub Draw(ByVal g As Graphics)
            If Bounds.Width <= 0 OrElse Bounds.Height <= 0 Then Return
            If Filled Then
                Using b As New SolidBrush(FillColor)
                    g.FillEllipse(b, Bounds)
                End Using
            End If
            Using p As Pen = BorderPen()
                g.DrawEllipse(p, Bounds)
            End Using
        End Sub
    End Class

    Public Class RectangleShape
        Inherits SimpleShape

        Private _cornerRadius As Integer = 0

        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer)
            MyBase.New(left, top, width, height)
        End Sub

        ''' <summary>Radius of the rounded corners; 0 gives square ones.</summary>
        Public Property CornerRadius() As Integer
            Get
                Return _cornerRadius
            End Get
            Set(ByVal value As Integer)
                _cornerRadius = value : Invalidate()
            End Set
        End Property

        Friend Overrides Sub Draw(ByVal g As Graphics)
            Dim r As Rectangle = Bounds
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Using path As New System.Drawing.Drawing2D.GraphicsPath()
                Dim d As Integer = Math.Min(2 * Math.Max(0, _cornerRadius), Math.Min(r.Width, r.Height))
                If d <= 0 Then
                    path.AddRectangle(r)
                Else
                    path.AddArc(r.X, r.Y, d, d, 180, 90)
                    path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
                    path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
                    path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
                    path.CloseFigure()
                End If
                If Filled Then
                    Using b As New SolidBrush(FillColor)
                        g.FillPath(b, path)
                    End Using
                End If
                Using p As Pen = BorderPen()
                    g.DrawPath(p, path)
                End Using
            End Using
        End Sub
    End Class

    Public Class LineShape
        Inherits Shape

        Private _x1, _y1, _x2, _y2 As Integer

        Public Sub New(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
            _x1 = x1 : _y1 = y1 : _x2 = x2 : _y2 = y2
        End Sub

        Public Property X1() As Integer
            Get
                Return _x1
            End Get
            Set(ByVal value As Integer)
                _x1 = value : Invalidate()
            End Set
        End Property

        Public Property Y1() As Integer
            Get
                Return _y1
            End Get
            Set(ByVal value As Integer)
                _y1 = value : Invalidate()
            End Set
        End Property

        Public Property X2() As Integer
            Get
                Return _x2
            End Get
            Set(ByVal value As Integer)
                _x2 = value : Invalidate()
            End Set
        End Property

        Public Property Y2() As Integer
            Get
                Return _y2
            End Get
            Set(ByVal value As Integer)
                _y2 = value : Invalidate()
            End Set
        End Property

        Friend Overrides Sub Draw(ByVal g As Graphics)
            If _x1 = _x2 AndAlso _y1 = _y2 Then Return
            Using p As Pen = BorderPen()
                g.DrawLine(p, _x1, _y1, _x2, _y2)
            End Using
        End Sub
    End Class

End Namespace
