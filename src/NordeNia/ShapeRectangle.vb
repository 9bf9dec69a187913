' Models an editable rectangle as four corner points plus a center, a size, a list of four corner
' anchor handles and a hit-test boundary. Apply builds the shape from a drag, Resize moves one
' corner, and MoveTo or CalculateAnchorPointFromNewCenterPoint relocate it by its center. After
' corners change, the usual order is: compute the size, rebuild the four corners from top-left and
' size with SetNewPoints, recompute the center, then call SetAnchorPoints. The anchor list and
' _anchorBoundaries are derived from the corners, and the hit tests read them. Draw paints the
' shape and draws the handles when selected; Parse and Clone rebuild the state from XML or from
' another instance.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace NordeNia
Public Class ShapeRectangle : Inherits ShapeBase

    Private _ptTopLeft As Point
    Private _ptTopRight As Point
    Private _ptBottomLeft As Point
    Private _ptBottomRight As Point

    ''' <summary>
    ''' ReadOnlyAttribute only blocks editing in a property grid; code such as Clone can still
    ''' assign these setters.
    ''' </summary>
    <Category("Points"), [ReadOnly](True)>
    Public Property PtTopLeft As Point
        Get
            Return _ptTopLeft
        End Get
        Set(value As Point)
            _ptTopLeft = value
        End Set
    End Property

    <Category("Points"), [ReadOnly](True)>
    Public Property PtTopRight As Point
        Get
            Return _ptTopRight
        End Get
        Set(value As Point)
            _ptTopRight = value
        End Set
    End Property

    <Category("Points"), [ReadOnly](True)>
    Public Property PtBottomLeft As Point
        Get
            Return _ptBottomLeft
        End Get
        Set(value As Point)
            _ptBottomLeft = value
        End Set
    End Property

    <Category("Points"), [ReadOnly](True)>
    Public Property PtBottomRight As Point
        Get
            Return _ptBottomRight
        End Get
        Set(value As Point)
            _ptBottomRight = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the anchor boundary, which is the shape grown by 10 pixels on each side, not the
    ''' bare rectangle.
    ''' </summary>
    <Browsable(False)>
    Public Overrides ReadOnly Property ShapeBoundary As Rectangle
        Get
            Return _anchorBoundaries
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default and generates no id, unlike the other constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(fillColor As Color, fillOpacity As Integer, borderColor As Color, borderWidth As Integer, borderOpacity As Integer, borderDashStyle As DashStyle)
        _id = Guid.NewGuid.ToString
        _fillColor = fillColor
        _fillOpacity = fillOpacity
        _borderColor = borderColor
        _borderThickness = borderWidth
        _borderOpacity = borderOpacity
        _borderDashStyle = borderDashStyle
        ' A new shape defaults to a 0–5 second time window.
        FromSec = 0
        ToSec = 5
    End Sub

    ''' <summary>
    ''' Rebuilds all four corners around a new center while keeping _size; center (100,50) with size
    ''' 40x20 gives top-left (80,40) and bottom-right (120,60).
    ''' </summary>
    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
        _ptCenter = pt
        ' The halves are Doubles and are converted back to Integer when each Point is built.
        _ptTopLeft = New Point(_ptCenter.X - _size.Width / 2, _ptCenter.Y - _size.Height / 2)
        _ptBottomLeft = New Point(_ptCenter.X - _size.Width / 2, _ptCenter.Y + _size.Height / 2)
        _ptTopRight = New Point(_ptCenter.X + _size.Width / 2, _ptCenter.Y - _size.Height / 2)
        _ptBottomRight = New Point(_ptCenter.X + _size.Width / 2, _ptCenter.Y + _size.Height / 2)
        ' Nothing is passed, so the handles and boundary are rebuilt but not drawn.
        SetAnchorPoints(Nothing)
    End Sub
    ''' <summary>
    ''' Takes X from the top edge and Y from the right edge; top-left (80,40), top-right (120,40)
    ''' and bottom-right (120,60) give (100,50).
    ''' </summary>
    Private Sub CalculateCenterPoint()
        _ptCenter = New Point With {
            .X = _ptTopLeft.X + (_ptTopRight.X - _ptTopLeft.X) / 2,
            .Y = _ptTopRight.Y + (_ptBottomRight.Y - _ptTopRight.Y) / 2
        }
    End Sub
    ''' <summary>
    ''' Derives all four corners from the rectangle's location and size, so top-left and the size
    ''' are the only inputs that matter.
    ''' </summary>
    Private Sub SetNewPoints(ByVal rect As Rectangle)
        _ptTopLeft = rect.Location
        _ptTopRight = New Point(rect.Location.X + rect.Width, rect.Location.Y)
        _ptBottomLeft = New Point(rect.Location.X, rect.Location.Y + rect.Height)
        _ptBottomRight = New Point(rect.Location.X + rect.Width, rect.Location.Y + rect.Height)
    End Sub
    ''' <summary>
    ''' Uses the smaller left X and top Y and absolute widths, so inverted corners still give a
    ''' rectangle with a positive size.
    ''' </summary>
    Public Overrides Sub Draw(g As Graphics, Optional zoomFactor As Single = 1)

        Dim brush As New SolidBrush(Color.FromArgb(_fillOpacity, _fillColor))
        Dim borderPen As New Pen(Color.FromArgb(_borderOpacity, _borderColor), _borderThickness)
        borderPen.DashStyle = _borderDashStyle

        Dim startX As Integer = Math.Min(_ptTopLeft.X, _ptBottomLeft.X)
        Dim startY As Integer = Math.Min(_ptTopRight.Y, _ptBottomRight.Y)

        Dim width As Integer = Math.Abs(_ptTopRight.X - _ptTopLeft.X)
        Dim height As Integer = Math.Abs(_ptBottomRight.Y - _ptTopRight.Y)

        Dim origin As New Point(startX, startY)
        Dim rectSize As New Size(width, height)

        Dim rect As New Rectangle(origin, rectSize)

        Dim path As New GraphicsPath
        path.AddRectangle(rect)

        ' A zero thickness skips the outline entirely.
        If _borderThickness > 0 Then
            g.DrawPath(borderPen, path)
        End If
        ' The fill is painted after the outline, so it covers the inner part of the border stroke.
        g.FillPath(brush, path)
        path.Dispose()

        ' Handles are drawn last, on top of the shape, and only while selected; this also
        ' refreshes the anchor list and boundary.
        If _selected = True Then
            SetAnchorPoints(g)
        End If

    End Sub

    ''' <summary>
    ''' Draws outline squares for whatever handles _anchor currently holds, so SetAnchorPoints must
    ''' have filled it first.
    ''' </summary>
    Private Sub DrawAnchorPoints(g As Graphics)
        Dim pen As New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)
        For Each objAnchor In _anchor
            g.DrawRectangle(pen, objAnchor.objRectangle)
        Next
        pen.Dispose()
    End Sub
    ''' <summary>
    ''' Tests against the padded anchor boundary, so a click up to 10 pixels outside the shape still
    ''' counts.
    ''' </summary>
    Public Overrides Function WithinBoundaries(ByVal point As Point) As Boolean
        If _anchorBoundaries.Contains(point) Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the first handle whose 10x10 square contains the point.
    ''' </summary>
    Public Overrides Function GetActiveAnchorPoint(ByVal point As Point) As Anchor
        For Each objAnchor As Anchor In _anchor
            If objAnchor.objRectangle.Contains(point) Then
                Return objAnchor
            End If
        Next
        ' When no handle is hit, the caller gets an Anchor of type None instead of Nothing.
        Return New Anchor(Nothing, AnchorPointType.None)
    End Function

    ''' <summary>
    ''' Width is measured along the top edge and height along the right edge; the values go negative
    ''' if the corners are inverted.
    ''' </summary>
    Protected Overrides Function CalculateSize() As Size
        Dim width As Double = _ptTopRight.X - _ptTopLeft.X
        Dim height As Double = _ptBottomRight.Y - _ptTopRight.Y
        Return New Size(width, height)
    End Function

    ''' <summary>
    ''' Recomputes the padded boundary and the four corner handles from the current corners, and
    ''' draws the handles only when a Graphics is supplied.
    ''' </summary>
    Public Sub SetAnchorPoints(ByVal g As Graphics)
        Dim shapeSize = CalculateSize()
        ' With top-left (80,40) and size 40x20, the boundary becomes (70,30) with size 60x40.
        Dim originAnchorBoundaries As New Point With {
            .X = _ptTopLeft.X - 10,
            .Y = _ptTopLeft.Y - 10
          }

        Dim anchorSize As Integer = 10
        Dim anchorSizeObj As New Size(anchorSize, anchorSize)

        Dim rctBoundaries As New Rectangle(originAnchorBoundaries, New Size(shapeSize.Width + 20, shapeSize.Height + 20))
        _anchorBoundaries = rctBoundaries
        Dim anchorPoints As New List(Of Point)

        anchorPoints.AddRange({_ptTopLeft, _ptTopRight, _ptBottomLeft, _ptBottomRight})

        ' Clearing first keeps repeated calls from piling up duplicate handles.
        _anchor.Clear()

        Dim intCounter As Integer, objAnchor As Anchor, objAnchorRectangle As Rectangle
        ' pt is a copy, so shifting it by half the handle size centers each 10x10 square on its
        ' corner without changing the list; the corner (80,40) gets a square at (75,35).
        For Each pt In anchorPoints
            pt.X -= anchorSize / 2
            pt.Y -= anchorSize / 2

            ' The handle type follows the order of the points added above, so that order and these
            ' cases must stay in step.
            Select Case intCounter
                Case 0
                    objAnchorRectangle = New Rectangle(pt, anchorSizeObj)
                    objAnchor = New Anchor(objAnchorRectangle, AnchorPointType.TOP_LEFT)
                Case 1
                    objAnchorRectangle = New Rectangle(pt, anchorSizeObj)
                    objAnchor = New Anchor(objAnchorRectangle, AnchorPointType.TOP_RIGHT)
                Case 2
                    objAnchorRectangle = New Rectangle(pt, anchorSizeObj)
                    objAnchor = New Anchor(objAnchorRectangle, AnchorPointType.BOTTOM_LEFT)
                Case 3
                    objAnchorRectangle = New Rectangle(pt, anchorSizeObj)
                    objAnchor = New Anchor(objAnchorRectangle, AnchorPointType.BOTTOM_RIGHT)
            End Select

            intCounter += 1
            _anchor.Add(objAnchor)
        Next

        If g IsNot Nothing Then
            DrawAnchorPoints(g)
        End If

    End Sub
    ''' <summary>
    ''' Normalizes the drag so the start point becomes the top-left corner, then derives the other
    ''' corners, the center and the handles.
    ''' </summary>
    Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)
        Dim pointStart As Point, pointEnd As Point

        ' The points are swapped on X, and then their Y values on Y, so that the start point used
        ' as top-left has the smaller X and the smaller Y.
        If ptStart.X > ptEnd.X Then
            pointStart = ptEnd
            pointEnd = ptStart
        Else
            pointStart = ptStart
            pointEnd = ptEnd
        End If
        If pointStart.Y > pointEnd.Y Then
            Dim intY As Integer = pointStart.Y
            pointStart.Y = pointEnd.Y
            pointEnd.Y = intY
        End If

        ' For a drag from (10,80) to (50,20), only Y is swapped, giving top-left (10,20) and end
        ' (50,80).
        _ptTopLeft = pointStart
        _size = CalculateSize(pointStart, pointEnd)
        Dim rect As New Rectangle(_ptTopLeft, _size)

        ' The top-left is set before this call because SetNewPoints builds every corner from it.
        SetNewPoints(rect)
        CalculateCenterPoint()

        SetAnchorPoints(Nothing)

    End Sub

    Public Overrides Function ContainsPoint(point As Point) As Boolean
        'Detect collision with point: within half the width and half the height of the centre.
        Dim radiusX = Me._size.Width / 2
        Dim radiusY = Me._size.Height / 2

        Dim x As Double = point.X - Me._ptCenter.X
        Dim y As Double = point.Y - Me._ptCenter.Y

        ' Edges count as inside; center (100,50) with size 40x20 accepts X from 80 to 120 and Y
        ' from 40 to 60, with no 10-pixel margin.
        Return Math.Abs(x) <= radiusX AndAlso Math.Abs(y) <= radiusY
    End Function

    ''' <summary>
    ''' Treats newLocation as the new center and shifts all five points by the same offset, keeping
    ''' _size.
    ''' </summary>
    Public Overrides Sub MoveTo(newLocation As Point)
        ' A move whose target has a negative coordinate is ignored completely.
        If newLocation.X >= 0 And newLocation.Y >= 0 Then
            Dim ptCenter = Me._ptCenter
            ' Moving the center (100,50) to (130,40) gives an offset of (30,-10), so top-left
            ' (80,40) becomes (110,30); the anchors and boundary are not rebuilt here.
            Dim pointDiffX As Integer = newLocation.X - ptCenter.X
            Dim pointDiffY As Integer = newLocation.Y - ptCenter.Y
            Me._ptCenter.X = ptCenter.X + pointDiffX
            Me._ptCenter.Y = ptCenter.Y + pointDiffY

            Me._ptTopLeft.X += pointDiffX
            Me._ptTopLeft.Y += pointDiffY

            Me._ptTopRight.X += pointDiffX
            Me._ptTopRight.Y += pointDiffY

            Me._ptBottomLeft.X += pointDiffX
            Me._ptBottomLeft.Y += pointDiffY

            Me._ptBottomRight.X += pointDiffX
            Me._ptBottomRight.Y += pointDiffY
        End If
    End Sub

    ''' <summary>
    ''' Moves the dragged corner to point, keeps the opposite corner fixed, and accepts the change
    ''' only when the width and height stay positive.
    ''' </summary>
    Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, g As Graphics)

        ' A -1 X marks a corner that is not being dragged; only the case chosen below replaces its
        ' marker with the real point.
        Dim resizeTopLeft As New Point(-1, -1)
        Dim resizeTopRight As New Point(-1, -1)
        Dim resizeBottomLeft As New Point(-1, -1)
        Dim resizeBottomRight As New Point(-1, -1)

        Dim sizeX, sizeY As Integer

        ' Each size is measured from the dragged point to the fixed opposite edges; dragging
        ' BOTTOM_RIGHT to (150,70) with top-left (80,40) gives 70x30.
        Select Case whichPoint
            Case AnchorPointType.TOP_LEFT
                resizeTopLeft = point
                sizeX = _ptTopRight.X - resizeTopLeft.X
                sizeY = _ptBottomRight.Y - resizeTopLeft.Y
            Case AnchorPointType.TOP_RIGHT
                resizeTopRight = point
                sizeX = resizeTopRight.X - _ptTopLeft.X
                sizeY = _ptBottomLeft.Y - resizeTopRight.Y
            Case AnchorPointType.BOTTOM_LEFT
                resizeBottomLeft = point
                sizeX = _ptBottomRight.X - resizeBottomLeft.X
                sizeY = resizeBottomLeft.Y - _ptTopRight.Y
            Case AnchorPointType.BOTTOM_RIGHT
                resizeBottomRight = point
                sizeX = resizeBottomRight.X - _ptBottomLeft.X
                sizeY = resizeBottomRight.Y - _ptTopLeft.Y
        End Select

        ' Rejects drags that would cross the opposite corner; any other anchor type leaves both
        ' sizes at 0, so nothing changes.
        If sizeX > 0 AndAlso sizeY > 0 Then

            If resizeTopLeft.X <> -1 Then
                _ptTopLeft = resizeTopLeft
                _ptBottomLeft.X = resizeTopLeft.X
                _ptBottomLeft.Y = resizeTopLeft.Y + sizeY
                _ptTopRight.X = resizeTopLeft.X + sizeX
                _ptTopRight.Y = resizeTopLeft.Y
            End If
            If resizeBottomLeft.X <> -1 Then
                _ptBottomLeft = resizeBottomLeft
                _ptTopLeft.X = resizeBottomLeft.X
                _ptTopLeft.Y = resizeBottomLeft.Y - sizeY
                _ptBottomRight.X = resizeBottomLeft.X + sizeX
                _ptBottomRight.Y = resizeBottomLeft.Y
            End If
            If resizeTopRight.X <> -1 Then
                _ptTopRight = resizeTopRight
                _ptBottomRight.X = resizeTopRight.X
                _ptBottomRight.Y = resizeTopRight.Y + sizeY
                _ptTopLeft.X = resizeTopRight.X - sizeX
                _ptTopLeft.Y = resizeTopRight.Y
            End If
            ' The top-left stays fixed here; only top-right is set, and SetNewPoints below fills
            ' in bottom-left.
            If resizeBottomRight.X <> -1 Then
                _ptBottomRight = resizeBottomRight
                _ptTopRight.X = resizeBottomRight.X
                _ptTopRight.Y = resizeBottomRight.Y - sizeY
            End If

            ' Top-left, top-right and bottom-right are correct by now, which are the three corners
            ' CalculateSize reads.
            _size = CalculateSize()
            SetNewPoints(New Rectangle(_ptTopLeft, _size))
            CalculateCenterPoint()
            ' The Graphics is passed on, so the handles are redrawn at once when one is supplied.
            SetAnchorPoints(g)
        End If

    End Sub

    ''' <summary>
    ''' The constructor gives the copy a fresh id; the parent id, index and selection state are not
    ''' carried over, and the anchor list is copied into a new list.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New ShapeRectangle(_fillColor, _fillOpacity, _borderColor, _borderThickness, _borderOpacity, _borderDashStyle) With {
            .PtTopLeft = Me._ptTopLeft,
            .PtTopRight = Me._ptTopRight,
            .PtBottomLeft = Me._ptBottomLeft,
            .PtBottomRight = Me._ptBottomRight,
            .PtCenter = Me._ptCenter,
            .Anchor = New List(Of Anchor)(Me._anchor),
            .AnchorBoundaries = Me._anchorBoundaries,
            .Size = Me._size,
            .FromSec = Me.FromSec,
            .ToSec = Me.ToSec
        }
    End Function

    ''' <summary>
    ''' Reads id, parent, index and time window from attributes, then each child property element;
    ''' names not handled below are ignored.
    ''' </summary>
    Public Overrides Sub Parse(objNav As Xml.XPath.XPathNavigator)
        'parse properties
        Me._id = objNav.GetAttribute("id", "")
        Me._parentId = objNav.GetAttribute("parentid", "")
        Me._index = objNav.GetAttribute("index", "")
        Me.FromSec = objNav.GetAttribute("start", "")
        Me.ToSec = objNav.GetAttribute("end", "")

        ' Integer.Parse and Enum.Parse throw on text they cannot read, which aborts the rest of
        ' the parse.
        Dim it As Xml.XPath.XPathNodeIterator = objNav.Select("property")
        While it.MoveNext
            Dim objNavProp As Xml.XPath.XPathNavigator = it.Current
            Dim strName As String = objNavProp.GetAttribute("name", "")
            Dim strValue As String = objNavProp.GetAttribute("value", "")
            Select Case strName
                Case "PtTopLeft"
                    Me._ptTopLeft = Utilities.ParsePoint(strValue)
                Case "PtCenter"
                    Me._ptCenter = Utilities.ParsePoint(strValue)
                Case "PtTopRight"
                    Me._ptTopRight = Utilities.ParsePoint(strValue)
                Case "PtBottomLeft"
                    Me._ptBottomLeft = Utilities.ParsePoint(strValue)
                Case "PtBottomRight"
                    Me._ptBottomRight = Utilities.ParsePoint(strValue)
                Case "Size"
                    Me._size = Utilities.ParseSize(strValue)
                Case "BorderOpacity"
                    Me._borderOpacity = Integer.Parse(strValue)
                Case "BorderThickness"
                    Me._borderThickness = Integer.Parse(strValue)
                Case "BorderColor"
                    Me._borderColor = Utilities.ParseColor(strValue)
                Case "BorderDashStyle"
                    Me._borderDashStyle = CType([Enum].Parse(GetType(DashStyle), strValue), DashStyle)
                Case "FillColor"
                    Me._fillColor = Utilities.ParseColor(strValue)
                Case "FillOpacity"
                    Me._fillOpacity = Integer.Parse(strValue)
            End Select
        End While

        ' The corners and center are kept exactly as stored rather than rebuilt from Size; only
        ' the handles and boundary are derived from them.
        SetExactPoints(_ptTopLeft, _ptTopRight, _ptBottomRight, _ptBottomLeft, _ptCenter)
        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' Expects the points in the order top-left, top-right, bottom-right, bottom-left, center,
    ''' which differs from the field order.
    ''' </summary>
    Private Sub SetExactPoints(ParamArray pts As Point())
        _ptTopLeft = pts(0)
        _ptTopRight = pts(1)
        _ptBottomRight = pts(2)
        _ptBottomLeft = pts(3)
        _ptCenter = pts(4)
    End Sub
End Class
End Namespace
