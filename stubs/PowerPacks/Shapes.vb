' Stand-in for Microsoft.VisualBasic.PowerPacks, which is not to be had here: a container control
' that paints its line, rectangle and oval shapes, with only the members that the program uses.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' Only Transparent and Solid exist here, unlike PowerPacks, whose FillStyle also offers hatch
    ''' patterns.
    ''' </summary>
    Public Enum FillStyle
        Transparent
        Solid
    End Enum

    Public Class ShapeContainer
        Inherits UserControl

        Private ReadOnly c_shapes As New ShapeCollection(Me)

        Public Sub New()
            Dock = DockStyle.Fill
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        End Sub

        Public ReadOnly Property Shapes As ShapeCollection
            Get
                Return c_shapes
            End Get
        End Property

        ' The first shape of the collection lies on top, so the shapes are painted last to first.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For i As Integer = c_shapes.Count - 1 To 0 Step -1
                If c_shapes(i).Visible Then c_shapes(i).Draw(e.Graphics)
            Next
        End Sub
    End Class

    Public Class ShapeCollection
        Private ReadOnly c_owner As ShapeContainer
        Private ReadOnly c_items As New List(Of Shape)

        Friend Sub New(owner As ShapeContainer)
            c_owner = owner
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return c_items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Shape
            Get
                Return c_items(index)
            End Get
        End Property

        Public Sub AddRange(shapes As Shape())
            For Each s As Shape In shapes
                s.Parent = c_owner
            Next
        End Sub

        Friend Sub Attach(s As Shape)
            c_items.Add(s)
            c_owner.Invalidate()
        End Sub

        Friend Sub Detach(s As Shape)
            c_items.Remove(s)
            c_owner.Invalidate()
        End Sub
    End Class

    Public MustInherit Class Shape
        Private c_parent As ShapeContainer
        Private c_borderColor As Color = SystemColors.WindowText
        Private c_borderWidth As Integer = 1
        Private c_borderStyle As DashStyle = DashStyle.Solid
        Private c_visible As Boolean = True

        Public Property Name As String

        Public Property Parent As ShapeContainer
            Get
                Return c_parent
            End Get
            Set(value As ShapeContainer)
                If c_parent Is value Then Return
                If c_parent IsNot Nothing Then c_parent.Shapes.Detach(Me)
                c_parent = value
                If value IsNot Nothing Then value.Shapes.Attach(Me)
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return c_borderColor
            End Get
            Set(value As Color)
                c_borderColor = value
                Changed()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return c_borderWidth
            End Get
            Set(value As Integer)
                c_borderWidth = value
                Changed()
            End Set
        End Property

        Public Property BorderStyle As DashStyle
            Get
                Return c_borderStyle
            End Get
            Set(value As DashStyle)
                c_borderStyle = value
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return c_visible
            End Get
            Set(value As Boolean)
                c_visible = value
                Changed()
            End Set
        End Property

        ' Every change repaints the container, so it shows on the screen at once.
        Protected Sub Changed()
            If c_parent IsNot Nothing Then c_parent.Invalidate()
        End Sub

        Protected Function MakePen() As Pen
            Return New Pen(c_borderColor, c_borderWidth) With {.DashStyle = c_borderStyle}
        End Function

        Friend MustOverride Sub Draw(g As Graphics)
    End Class

    Public Class LineShape
        Inherits Shape

        Private c_start As Point
        Private c_end As Point

        Public Property StartPoint As Point
            Get
                Return c_start
            End Get
            Set(value As Point)
                c_start = value
                Changed()
            End Set
        End Property

        Public Property EndPoint As Point
            Get
                Return c_end
            End Get
            Set(value As Point)
                c_end = value
                Changed()
            End Set
        End Property

        Public Property X1 As Integer
            Get
                Return c_start.X
            End Get
            Set(value As Integer)
                StartPoint = New Point(value, c_start.Y)
            End Set
        End Property

        Public Property Y1 As Integer
            Get
                Return c_start.Y
            End Get
            Set(value As Integer)
                StartPoint = New Point(c_start.X, value)
            End Set
        End Property

        Public Property X2 As Integer
            Get
                Return c_end.X
            End Get
            Set(value As Integer)
                EndPoint = New Point(value, c_end.Y)
            End Set
        End Property

        Public Property Y2 As Integer
            Get
                Return c_end.Y
            End Get
            Set(value As Integer)
                EndPoint = New Point(c_end.X, value)
            End Set
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            Using p As Pen = MakePen()
                g.DrawLine(p, c_start, c_end)
            End Using
        End Sub
    End Class

    Public MustInherit Class SimpleShape
        Inherits Shape

        Private c_bounds As New Rectangle(0, 0, 75, 23)
        Private c_backColor As Color = SystemColors.Control
        Private c_fillStyle As FillStyle = FillStyle.Transparent
        Private c_fillColor As Color = Color.Black

        Public Property Location As Point
            Get
                Return c_bounds.Location
            End Get
            Set(value As Point)
                c_bounds.Location = value
                Changed()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return c_bounds.Size
            End Get
            Set(value As Size)
                c_bounds.Size = value
                Changed()
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return c_bounds.X
            End Get
            Set(value As Integer)
                Location = New Point(value, c_bounds.Y)
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return c_bounds.Y
            End Get
            Set(value As Integer)
                Location = New Point(c_bounds.X, value)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return c_bounds.Width
            End Get
            Set(value As Integer)
                Size = New Size(value, c_bounds.Height)
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return c_bounds.Height
            End Get
            Set(value As Integer)
                Size = New Size(c_bounds.Width, value)
            End Set
        End Property

        ' Kept as the designer sets it; like the original's default transparent back style, it is
        ' not painted.
        Public Property BackColor As Color
            Get
                Return c_backColor
            End Get
            Set(value As Color)
                c_backColor = value
                Changed()
            End Set
        End Property

        Public Property FillStyle As FillStyle
            Get
                Return c_fillStyle
            End Get
            Set(value As FillStyle)
                c_fillStyle = value
                Changed()
            End Set
        End Property

        Public Property FillColor As Color
            Get
                Return c_fillColor
            End Get
            Set(value As Color)
                c_fillColor = value
                Changed()
            End Set
        End Property

        Protected MustOverride Sub AddOutline(ByVal path As GraphicsPath, ByVal bounds As Rectangle)

        ' Filled with FillColor when FillStyle is Solid, then the border.
        Friend Overrides Sub Draw(g As Graphics)
            Using path As New GraphicsPath
                AddOutline(path, c_bounds)
                If c_fillStyle = FillStyle.Solid Then
                    Using b As New SolidBrush(c_fillColor)
                        g.FillPath(b, path)
                    End Using
                End If
                Using p As Pen = MakePen()
                    g.DrawPath(p, path)
                End Using
            End Using
        End Sub
    End Class

    Public Class RectangleShape
        Inherits SimpleShape

        Protected Overrides Sub AddOutline(ByVal path As GraphicsPath, ByVal bounds As Rectangle)
            path.AddRectangle(bounds)
        End Sub
    End Class

    Public Class OvalShape
        Inherits SimpleShape

        Protected Overrides Sub AddOutline(ByVal path As GraphicsPath, ByVal bounds As Rectangle)
            path.AddEllipse(bounds)
        End Sub
    End Class

End Namespace
