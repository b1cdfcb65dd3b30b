' Stand-in for the PowerPacks line shapes that Form6 draws with: Shape, LineShape and
' ShapeContainer, with only the members that the forms call. It is not the real library.

Public MustInherit Class Shape
    Private owner As ShapeContainer
    Private shown As Boolean = True
    Private color As Color = Color.Black
    Private width As Integer = 1

    Public Property Name As String

    ''' <summary>Setting the container adds the shape to its Shapes.</summary>
    Public Property Parent As ShapeContainer
        Get
            Return owner
        End Get
        Set(ByVal value As ShapeContainer)
            ' Unlike the PowerPacks Shape, this setter never takes the shape out of its former
            ' container's Shapes when it is moved. Setting Nothing also throws here, where
            ' PowerPacks detaches the shape.
            owner = value
            value.Shapes.Items.Add(Me)
            Redraw()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return shown
        End Get
        Set(ByVal value As Boolean)
            shown = value
            Redraw()
        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return color
        End Get
        Set(ByVal value As Color)
            color = value
            Redraw()
        End Set
    End Property

    Public Property BorderWidth As Integer
        Get
            Return width
        End Get
        Set(ByVal value As Integer)
            width = value
            Redraw()
        End Set
    End Property

    Protected Sub Redraw()
        If owner IsNot Nothing Then owner.Redraw()
    End Sub

    Friend MustOverride Sub Draw(ByVal g As Graphics)
End Class

Public Class LineShape
    Inherits Shape

    Private first As Point
    Private last As Point

    Public Property StartPoint As Point
        Get
            Return first
        End Get
        Set(ByVal value As Point)
            first = value
            Redraw()
        End Set
    End Property

    Public Property EndPoint As Point
        Get
            Return last
        End Get
        Set(ByVal value As Point)
            last = value
            Redraw()
        End Set
    End Property

    Public Property X1 As Integer
        Get
            Return first.X
        End Get
        Set(ByVal value As Integer)
            StartPoint = New Point(value, first.Y)
        End Set
    End Property

    Public Property Y1 As Integer
        Get
            Return first.Y
        End Get
        Set(ByVal value As Integer)
            StartPoint = New Point(first.X, value)
        End Set
    End Property

    Public Property X2 As Integer
        Get
            Return last.X
        End Get
        Set(ByVal value As Integer)
            EndPoint = New Point(value, last.Y)
        End Set
    End Property

    Public Property Y2 As Integer
        Get
            Return last.Y
        End Get
        Set(ByVal value As Integer)
            EndPoint = New Point(last.X, value)
        End Set
    End Property

    Friend Overrides Sub Draw(ByVal g As Graphics)
        Using pen As New Pen(BorderColor, BorderWidth)
            g.DrawLine(pen, first, last)
        End Using
    End Sub
End Class

Public Class ShapeCollection
    Private ReadOnly owner As ShapeContainer
    Friend ReadOnly Items As New List(Of Shape)

    Friend Sub New(ByVal container As ShapeContainer)
        owner = container
    End Sub

    Public Sub AddRange(ByVal shapes As Shape())
        For Each item As Shape In shapes
            item.Parent = owner
        Next
    End Sub
End Class

''' <summary>
''' A control that fills its parent and draws its visible shapes. Containers on one parent are
''' see-through to each other: each also draws the shapes of the visible containers beneath it.
''' </summary>
Public Class ShapeContainer
    Inherits Control

    Public ReadOnly Shapes As ShapeCollection

    Public Sub New()
        Shapes = New ShapeCollection(Me)
        Dock = DockStyle.Fill
        DoubleBuffered = True
    End Sub

    Friend Sub Redraw()
        If Parent IsNot Nothing Then Parent.Invalidate(True)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        Redraw()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        For i As Integer = Parent.Controls.Count - 1 To Parent.Controls.IndexOf(Me) Step -1
            Dim below As ShapeContainer = TryCast(Parent.Controls(i), ShapeContainer)
            If below Is Nothing OrElse Not below.Visible Then Continue For
            e.Graphics.TranslateTransform(below.Left - Left, below.Top - Top)
            For Each item As Shape In below.Shapes.Items
                If item.Visible Then item.Draw(e.Graphics)
            Next
            e.Graphics.ResetTransform()
        Next
    End Sub
End Class
