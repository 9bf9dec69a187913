' Models an ellipse by the four points where it meets its bounding box (left, top, right, bottom)
' plus a center. It implements the ShapeBase operations on that model: drawing, hit testing,
' moving, resizing, cloning and loading from XML. Apply and Parse first derive the points and then
' call SetAnchorPoints, which rebuilds the anchor squares and the anchor hit area. Resize and Draw
' also call SetAnchorPoints, so _anchor and _anchorBoundaries are only as current as the last of
' those calls, while MoveTo shifts the points without rebuilding them. ContainsPoint reads _size
' together with the left and top points instead of all four.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath

Namespace NordeNia
Public Class ShapeEllipse
    Inherits ShapeBase


    ''' <summary>
    ''' As built by CalculateAnchorPointFromNewCenterPoint, left and right share the center's Y and
    ''' top and bottom share its X, so each point sits on the middle of one side of the bounding
    ''' box.
    ''' </summary>
    Private _ptLeft As Point
    Private _ptTop As Point
    Private _ptRight As Point
    Private _ptBottom As Point


    ''' <summary>
    ''' ReadOnly(True) only stops editing in a property grid; code such as Clone still sets these
    ''' points through the setters.
    ''' </summary>
    <Category("Points")>
    <[ReadOnly](True)>
    Public Property PtLeft() As Point
        Get
            Return _ptLeft
        End Get
        Set(ByVal value As Point)
            _ptLeft = value
        End Set
    End Property

    <Category("Points")>
    <[ReadOnly](True)>
    Public Property PtTop() As Point
        Get
            Return _ptTop
        End Get
        Set(ByVal value As Point)
            _ptTop = value
        End Set
    End Property

    <Category("Points")>
    <[ReadOnly](True)>
    Public Property PtRight() As Point
        Get
            Return _ptRight
        End Get
        Set(ByVal value As Point)
            _ptRight = value
        End Set
    End Property

    <Category("Points")>
    <[ReadOnly](True)>
    Public Property PtBottom() As Point
        Get
            Return _ptBottom
        End Get
        Set(ByVal value As Point)
            _ptBottom = value
        End Set
    End Property


    ''' <summary>
    ''' This is recomputed from the four points on every read, so it follows MoveTo and Resize with
    ''' no extra bookkeeping.
    ''' </summary>
    <Category("Points")>
    <[ReadOnly](False)>
    Public Overrides ReadOnly Property ShapeBoundary As Rectangle
        Get
            Return GetShapeBoundary()
        End Get
    End Property

    Private _path2Subtract As GraphicsPath

    ''' <summary>
    ''' When this is set, Draw XORs it with the ellipse region before filling, so overlapping area
    ''' stays unfilled and any part outside the ellipse gets filled; the border still traces only
    ''' the ellipse.
    ''' </summary>
    Public Property Path2Subtract As GraphicsPath
        Get
            Return _path2Subtract
        End Get
        Set(value As GraphicsPath)
            _path2Subtract = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The full constructor gives the shape a fresh GUID id and a time range of 0 to 5. The points
    ''' stay at (0,0) until Apply, Parse or CalculateAnchorPointFromNewCenterPoint sets them.
    ''' </summary>
    Public Sub New(ByVal fillColor As Color, ByVal fillOpacity As Integer, ByVal borderColor As Color, ByVal borderWidth As Integer,
                   ByVal borderOpacity As Integer, ByVal borderDashStyle As DashStyle)
        MyBase.New()

        Me._id = System.Guid.NewGuid.ToString
        Me._fillColor = fillColor
        Me._borderColor = borderColor
        Me._borderThickness = borderWidth
        Me._fillOpacity = fillOpacity
        Me._borderOpacity = borderOpacity
        Me._borderDashStyle = borderDashStyle

        Me.FromSec = 0
        Me.ToSec = 5


    End Sub

    ''' <summary>
    ''' The rectangle comes straight from the extremes, e.g. left (10,50), top (60,20), right
    ''' (110,50) and bottom (60,80) give (10,20) with size 100x60.
    ''' </summary>
    Private Function GetShapeBoundary() As Rectangle
        Dim rect As Rectangle
        rect.Location = New Point(_ptLeft.X, _ptTop.Y)
        rect.Size = New Size(_ptRight.X - _ptLeft.X, _ptBottom.Y - _ptTop.Y)
        Return rect
    End Function

    ''' <summary>
    ''' The points are placed half of Size away from the center, e.g. center (60,50) with size
    ''' 100x60 gives left (10,50), right (110,50), top (60,20) and bottom (60,80). The Double
    ''' produced by / is rounded to Integer when it is stored.
    ''' </summary>
    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(ByVal pt As Point)
        _ptCenter = pt
        _ptLeft = New Point(_ptCenter.X - Me.Size.Width / 2, _ptCenter.Y)
        _ptRight = New Point(_ptCenter.X + Me.Size.Width / 2, _ptCenter.Y)
        _ptTop = New Point(_ptCenter.X, _ptCenter.Y - Me.Size.Height / 2)
        _ptBottom = New Point(_ptCenter.X, _ptCenter.Y + Me.Size.Height / 2)
        SetAnchorPoints(Nothing)
    End Sub

    Private Sub CalculateCenterPoint()
        _ptCenter = New Point
        ' This is the midpoint of the horizontal and vertical extremes, e.g. left.X 10 and right.X
        ' 150 give X 80.
        _ptCenter.X = _ptLeft.X + (_ptRight.X - _ptLeft.X) / 2
        _ptCenter.Y = _ptTop.Y + (_ptBottom.Y - _ptTop.Y) / 2
        Console.WriteLine("New Central Point: " + _ptCenter.ToString)
    End Sub

    Private Sub SetNewPoints(ByVal rect As Rectangle)

        ' The tangent points are read as left, top, right, bottom, the same index order
        ' SetAnchorPoints maps to anchor types; the center is left untouched.
        Dim lstPoints As List(Of PointF) = CalculateEllipseTangentPoints(rect)
        _ptLeft = Utilities.PointFToPoint(lstPoints(0))
        _ptTop = Utilities.PointFToPoint(lstPoints(1))
        _ptRight = Utilities.PointFToPoint(lstPoints(2))
        _ptBottom = Utilities.PointFToPoint(lstPoints(3))


    End Sub

    ''' <summary>
    ''' This expects at least five points, in the order left, top, right, bottom, center.
    ''' </summary>
    Private Sub SetExactPoints(ByVal ParamArray pts() As Point)
        _ptLeft = pts(0)
        _ptTop = pts(1)
        _ptRight = pts(2)
        _ptBottom = pts(3)
        _ptCenter = pts(4)
    End Sub

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal Optional zoomFactor As Single = 1)


        ' Scaling the Graphics lets every coordinate below stay in unzoomed shape units; the
        ' anchor squares drawn at the end use the same transform.
        g.ScaleTransform(zoomFactor, zoomFactor)
        Dim fillBrush As SolidBrush = New SolidBrush(Color.FromArgb(_fillOpacity, _fillColor))
        Dim borderPen As Pen = New Pen(Color.FromArgb(Me._borderOpacity, _borderColor), _borderThickness)
        borderPen.DashStyle = _borderDashStyle

        ' Min and Abs build a valid rectangle even when left and right, or top and bottom, are
        ' swapped.
        Dim minX As Integer = Math.Min(_ptLeft.X, _ptRight.X)
        Dim minY As Integer = Math.Min(_ptTop.Y, _ptBottom.Y)
        Dim location As Point = New Point(minX, minY)

        Dim maxX As Integer = Math.Abs(_ptLeft.X - _ptRight.X)
        Dim maxY As Integer = Math.Abs(_ptTop.Y - _ptBottom.Y)
        Dim dimension As Size = New Size(maxX, maxY)
        Dim newRegion As Rectangle = New Rectangle(location, dimension)

        Dim path As GraphicsPath = New GraphicsPath()
        path.AddEllipse(newRegion)
        Dim mainRegion = New Region(path)

        ' Xor keeps the area covered by exactly one of the two shapes.
        If _path2Subtract IsNot Nothing Then
            mainRegion.Xor(_path2Subtract)
        End If


        ' The debug outline is ShapeBoundary, the rectangle the points describe, not the anchor
        ' hit area.
        If My.Settings.DEBUG_MODE = True Then g.DrawRectangle(borderPen, ShapeBoundary)

        g.FillRegion(fillBrush, mainRegion)
        g.DrawPath(borderPen, path)
        path.Dispose()
        mainRegion.Dispose()
        fillBrush.Dispose()
        borderPen.Dispose()

        ' A selected shape rebuilds its anchors from the current points on every paint and draws
        ' them with the same Graphics.
        If _selected = True Then
            SetAnchorPoints(g)

        End If

    End Sub

    Private Sub DrawAnchorPoints(ByVal g As Graphics)

        Dim anchorPen As Pen = New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)

        For Each objAnch As Anchor In _anchor
            g.DrawRectangle(anchorPen, objAnch.objRectangle)
        Next
        anchorPen.Dispose()
    End Sub

    Public Overrides Function WithinBoundaries(ByVal point As Point) As Boolean
        ' This tests the area stored by the last SetAnchorPoints call, not the ellipse itself.
        ' After MoveTo the area stays at the old place until the anchors are rebuilt.
        If _anchorBoundaries.Contains(point) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetActiveAnchorPoint(ByVal point As Point) As Anchor
        For Each objAnchor As Anchor In _anchor
            If objAnchor.objRectangle.Contains(point) Then
                Return objAnchor
            End If
        Next
        ' A None-typed anchor is returned instead of Nothing; when squares overlap, the first
        ' anchor in the list wins.
        Return New Anchor(Nothing, AnchorPointType.None)
    End Function

    Public Sub SetAnchorPoints(ByVal g As Graphics)

        Dim sizeShape As Size = CalculateSize(_ptTop, _ptBottom, _ptLeft, _ptRight)
        ' The left point sits at mid height, so moving up half the height reaches the box's
        ' top-left, e.g. left (10,50) with a height of 60 gives (10,20).
        Dim anchorTopLeft = New Point(_ptLeft.X, _ptLeft.Y - sizeShape.Height / 2)
        Dim boundariesTopLeft As Point = New Point(_ptLeft.X, _ptLeft.Y - sizeShape.Height / 2)
        Dim anchorSize As Integer = 10
        Dim squareAnchorPointSize As Size = New Size(anchorSize, anchorSize)
        Dim rect As Rectangle

        rect.Location = anchorTopLeft
        rect.Size = sizeShape

        ' The hit area starts at the same corner but is 20 wider and 20 taller, so it reaches past
        ' the box only on the right and bottom, e.g. (10,20) with size 120x80 for a 100x60 shape.
        Dim anchorAreaBoundaries As Rectangle = New Rectangle(boundariesTopLeft, New Size(sizeShape.Width + 20, sizeShape.Height + 20))
        _anchorBoundaries = anchorAreaBoundaries

        Dim lstPointsTangent As List(Of PointF) = CalculateEllipseTangentPoints(rect)
        ' Clearing first leaves one anchor per tangent point after each call instead of piling up.
        _anchor.Clear()
        Dim counter As Integer
        Dim objAnchor As Anchor
        For Each tangentPoint As PointF In lstPointsTangent
            Dim anchorLocation As Point = Utilities.PointFToPoint(tangentPoint)
            ' Shifting by half the anchor size centres the 10x10 square on the tangent point, e.g.
            ' (10,50) gives a square at (5,45).
            anchorLocation.X -= anchorSize / 2
            anchorLocation.Y -= anchorSize / 2
            ' The list index decides the anchor type: 0 is left, 1 is top, 2 is right and 3 is
            ' bottom, matching the order used by SetNewPoints.
            Select Case counter
                Case 0
                    Dim myRect = New Rectangle(anchorLocation, squareAnchorPointSize)
                    objAnchor = New Anchor(myRect, AnchorPointType.LEFT)
                Case 1
                    Dim myRect = New Rectangle(anchorLocation, squareAnchorPointSize)
                    objAnchor = New Anchor(myRect, AnchorPointType.TOP_CENTER)
                Case 2
                    Dim myRect = New Rectangle(anchorLocation, squareAnchorPointSize)
                    objAnchor = New Anchor(myRect, AnchorPointType.RIGHT)
                Case 3
                    Dim myRect = New Rectangle(anchorLocation, squareAnchorPointSize)
                    objAnchor = New Anchor(myRect, AnchorPointType.BOTTOM_CENTER)

            End Select
            counter += 1
            _anchor.Add(objAnchor)
        Next

        ' Passing Nothing recomputes the anchors and hit area without painting, which Apply, Parse
        ' and CalculateAnchorPointFromNewCenterPoint rely on.
        If g IsNot Nothing Then

            DrawAnchorPoints(g)
        End If


    End Sub

    Public Overrides Function ContainsPoint(ByVal point As Point) As Boolean

        ' The center is taken from the left and top points plus half of _size, not from the right
        ' and bottom points.
        Dim ellipseCenter As PointF = New PointF(_ptLeft.X + _size.Width / 2, _ptTop.Y + _size.Height / 2)

        Dim semiAxisX As Double = _size.Width / 2
        Dim semiAxisY As Double = _size.Height / 2
        Dim deltaX As Double = point.X - ellipseCenter.X
        Dim deltaY As Double = point.Y - ellipseCenter.Y

        ' This is the ellipse equation (dx/a)² + (dy/b)² ≤ 1. With center (60,50), a=50 and b=30,
        ' point (100,50) gives 0.64 and is inside, while (60,85) gives about 1.36 and is outside.
        Return (deltaX * deltaX) / (semiAxisX * semiAxisX) + (deltaY * deltaY) / (semiAxisY * semiAxisY) <= 1
    End Function

    Public Overrides Sub MoveTo(ByVal newLocation As Point)
        ' A location with any negative coordinate is ignored entirely, so the center can't be
        ' dragged past the left or top edge.
        If newLocation.X < 0 Or newLocation.Y < 0 Then
            Return
        End If

        ' newLocation becomes the new center and every point moves by the same delta, so the size
        ' is kept. For example, moving the center from (60,50) to (80,40) moves left from (10,50)
        ' to (30,40).
        Dim sp As Point = Me._ptCenter
        Dim dx As Integer = newLocation.X - sp.X
        Dim dy As Integer = newLocation.Y - sp.Y

        _ptCenter.X = sp.X + dx
        _ptCenter.Y = sp.Y + dy


        _ptLeft.X += dx
        _ptLeft.Y += dy


        _ptRight.X += dx
        _ptRight.Y += dy


        _ptTop.X += dx
        _ptTop.Y += dy

        _ptBottom.X += dx
        _ptBottom.Y += dy

    End Sub

    Public Overrides Sub Resize(ByVal point As Point, ByVal whichPoint As AnchorPointType, ByVal g As Graphics)

        ' (-1,-1) marks a point that is not being dragged; only the dragged point replaces its
        ' field below.
        Dim newLeft As Point = New Point(-1, -1)
        Dim newTop As Point = New Point(-1, -1)
        Dim newRight As Point = New Point(-1, -1)
        Dim newBottom As Point = New Point(-1, -1)


        Dim width As Integer
        Dim height As Integer

        ' Width and height are measured against the side opposite the dragged point. Anchor types
        ' other than the four sides leave both at zero, so the later check returns without any
        ' change.
        Select Case whichPoint
            Case AnchorPointType.LEFT
                newLeft = point
                width = _ptRight.X - newLeft.X
                height = _ptBottom.Y - _ptTop.Y
            Case AnchorPointType.TOP_CENTER
                newTop = point
                height = _ptBottom.Y - newTop.Y
                width = _ptRight.X - _ptLeft.X
            Case AnchorPointType.RIGHT
                newRight = point
                width = newRight.X - _ptLeft.X
                height = _ptBottom.Y - _ptTop.Y
            Case AnchorPointType.BOTTOM_CENTER
                newBottom = point
                height = newBottom.Y - _ptTop.Y
                width = _ptRight.X - _ptLeft.X
            Case AnchorPointType.CENTER
            Case AnchorPointType.TOP_LEFT

        End Select

        ' Dragging a side onto or past its opposite side gives a non-positive extent, and the
        ' resize is dropped.
        If width <= 0 OrElse height <= 0 Then
            Return
        End If

        If newLeft.X <> -1 Then _ptLeft = newLeft
        If newRight.X <> -1 Then _ptRight = newRight
        If newTop.X <> -1 Then _ptTop = newTop
        If newBottom.X <> -1 Then _ptBottom = newBottom

        ' Once one point has moved, the others are out of line. For example, with left (10,50),
        ' top (60,20) and bottom (60,80), dragging RIGHT to (150,70) gives width 140 and center
        ' (80,50), and SetNewPoints rebuilds all four points from the rectangle at (10,20) with
        ' the new size.
        _size = CalculateSize(_ptTop, _ptBottom, _ptLeft, _ptRight)

        CalculateCenterPoint()
        SetNewPoints(CreateRectangle(_ptLeft.X, _ptTop.Y, _size.Width, _size.Height))
        SetAnchorPoints(g)

    End Sub

    Public Overrides Function Clone() As Object
        ' The constructor gives the copy a new id. The anchors go into a new list, so
        ' SetAnchorPoints clearing one shape's list does not empty the other's.
        Dim objShape As ShapeEllipse = New ShapeEllipse(_fillColor, _fillOpacity, _borderColor, _borderThickness, _borderOpacity, _borderDashStyle)

        objShape.PtBottom = _ptBottom
        objShape.PtTop = _ptTop
        objShape.PtCenter = _ptCenter
        objShape.PtLeft = _ptLeft
        objShape.PtRight = _ptRight
        objShape.Anchor = New List(Of Anchor)(_anchor)
        objShape.AnchorBoundaries = _anchorBoundaries
        objShape.Size = _size
        objShape.FromSec = FromSec
        objShape.ToSec = ToSec
        Return objShape
    End Function

    Public Overrides Sub Apply(ByVal ptStart As Point, ByVal ptEnd As Point)
        Dim rect As Rectangle
        Dim startPoint As Point
        Dim endPoint As Point

        ' Only X is ordered, so the leftmost point becomes the rectangle's top-left corner.
        If ptStart.X > ptEnd.X Then
            startPoint = ptEnd
            endPoint = ptStart
        Else
            startPoint = ptStart
            endPoint = ptEnd
        End If

        ' _ptCenter holds the start point only as the rectangle's location; CalculateCenterPoint
        ' replaces it with the real center once the points are set.
        _ptCenter = startPoint
        _size = CalculateSize(startPoint, endPoint)

        rect = New Rectangle(_ptCenter, Me.Size)
        SetNewPoints(rect)

        CalculateCenterPoint()
        SetAnchorPoints(Nothing)
    End Sub

    Public Overrides Sub Parse(ByVal objNav As XPathNavigator)
        _id = objNav.GetAttribute("id", "")
        _parentId = objNav.GetAttribute("parentid", "")
        _index = objNav.GetAttribute("index", "")
        ' The start and end attributes overwrite the 0 to 5 time range given by the full
        ' constructor.
        Me.FromSec = objNav.GetAttribute("start", "")
        Me.ToSec = objNav.GetAttribute("end", "")

        Dim objNodeItr As XPathNodeIterator
        objNodeItr = objNav.Select("property")


        Dim propName As String
        Dim propValue As String
        ' Unknown property names are ignored and missing ones keep their current values;
        ' Integer.Parse and Enum.Parse throw on values they cannot read.
        While objNodeItr.MoveNext()
            Dim objPropNav As XPathNavigator = objNodeItr.Current()
            propName = objPropNav.GetAttribute("name", "")
            propValue = objPropNav.GetAttribute("value", "")
            Select Case propName
                Case "PtLeft"
                    Me._ptLeft = Utilities.ParsePoint(propValue)
                Case "PtCenter"
                    _ptCenter = Utilities.ParsePoint(propValue)
                Case "PtRight"
                    Me._ptRight = Utilities.ParsePoint(propValue)
                Case "PtTop"
                    Me._ptTop = Utilities.ParsePoint(propValue)
                Case "PtBottom"
                    Me._ptBottom = Utilities.ParsePoint(propValue)
                Case "Size"
                    Me._size = Utilities.ParseSize(propValue)
                Case "BorderOpacity"
                    Me._borderOpacity = Integer.Parse(propValue)
                Case "BorderThickness"
                    Me._borderThickness = Integer.Parse(propValue)
                Case "BorderColor"
                    Me._borderColor = Utilities.ParseColor(propValue)
                Case "BorderDashStyle"
                    Me._borderDashStyle = [Enum].Parse(GetType(DashStyle), propValue)
                Case "FillColor"
                    _fillColor = Utilities.ParseColor(propValue)
                Case "FillOpacity"
                    _fillOpacity = Integer.Parse(propValue)
            End Select

        End While
        SetExactPoints(_ptLeft, _ptTop, _ptRight, _ptBottom, _ptCenter)
        ' The anchors and hit area are rebuilt from the loaded points without drawing, so hit
        ' tests work before the first paint.
        SetAnchorPoints(Nothing)
    End Sub

End Class
End Namespace
