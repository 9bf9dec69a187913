' Draws and edits a cone-shaped spotlight: an ellipse defined by four edge points (left, top,
' right, bottom) and a translucent trapezoid that fans from the top of the drawing surface down to
' the ellipse's left and right points. The four points, the center and _size are the shape's
' state. Apply sets them from a drag, Resize and MoveTo change them, and Parse loads them from
' XML. Apply, Resize and Parse then call SetAnchorPoints, which rebuilds the four 10-pixel handle
' squares and a padded hit rectangle; WithinBoundaries and GetActiveAnchorPoint test against
' these, so the rebuild must follow any change of points before hit tests are accurate.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath

Namespace NordeNia
Public Class ShapeCone
    Inherits ShapeBase

    ''' <summary>
    ''' Edge points of the ellipse. Draw takes the ellipse box from their minimum and maximum
    ''' coordinates, and CreateLight joins the beam's lower corners to the left and right points.
    ''' </summary>
    Private _ptLeft As Point
    Private _ptTop As Point
    Private _ptRight As Point
    Private _ptBottom As Point

    ''' <summary>
    ''' ReadOnly(True) only locks these in a property grid; code such as Clone still assigns through
    ''' the setters.
    ''' </summary>
    <CategoryAttribute("Points"), [ReadOnly](True)>
    Public Property PtLeft As Point
        Get
            Return Me._ptLeft
        End Get
        Set(value As Point)
            Me._ptLeft = value
        End Set
    End Property

    <CategoryAttribute("Points"), [ReadOnly](True)>
    Public Property PtTop As Point
        Get
            Return Me._ptTop
        End Get
        Set(value As Point)
            Me._ptTop = value
        End Set
    End Property

    <CategoryAttribute("Points"), [ReadOnly](True)>
    Public Property PtRight As Point
        Get
            Return Me._ptRight
        End Get
        Set(value As Point)
            Me._ptRight = value
        End Set
    End Property

    <CategoryAttribute("Points"), [ReadOnly](True)>
    Public Property PtBottom As Point
        Get
            Return Me._ptBottom
        End Get
        Set(value As Point)
            Me._ptBottom = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the padded rectangle that SetAnchorPoints last computed, not the ellipse's own box,
    ''' so it is stale until SetAnchorPoints runs after a change.
    ''' </summary>
    <CategoryAttribute("Points"), [ReadOnly](False)>
    Public Overrides ReadOnly Property ShapeBoundary As Rectangle
        Get
            Return Me._anchorBoundaries
        End Get
    End Property

    ''' <summary>
    ''' Assigns nothing itself; Parse supplies id, style and points from XML.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each instance gets a fresh GUID as its id, and FromSec and ToSec default to 0 and 5.
    ''' </summary>
    Public Sub New(fillColor As Color, fillOpacity As Integer, borderColor As Color, borderWidth As Integer, borderOpacity As Integer, borderDashStyle As DashStyle)
        MyBase.New()
        Me._id = Guid.NewGuid().ToString()
        Me._fillColor = fillColor
        Me._fillOpacity = fillOpacity
        Me._borderColor = borderColor
        Me._borderThickness = borderWidth
        Me._borderOpacity = borderOpacity
        Me._borderDashStyle = borderDashStyle
        Me.FromSec = 0
        Me.ToSec = 5
    End Sub

    ''' <summary>
    ''' Rebuilds the four edge points around the new center from the current _size, so _size must
    ''' already be set. Example: center (100,100) and size 80x40 give left (60,100), right
    ''' (140,100), top (100,80) and bottom (100,120). Half of an odd size is rounded when converted
    ''' to Integer.
    ''' </summary>
    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
        Me._ptCenter = pt
        Me._ptLeft = New Point(Me._ptCenter.X - (Me._size.Width / 2), Me._ptCenter.Y)
        Me._ptRight = New Point(Me._ptCenter.X + (Me._size.Width / 2), Me._ptCenter.Y)
        Me._ptTop = New Point(Me._ptCenter.X, Me._ptCenter.Y - (Me._size.Height / 2))
        Me._ptBottom = New Point(Me._ptCenter.X, Me._ptCenter.Y + (Me._size.Height / 2))
        Me.SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' Takes the midpoint of the left/right X values and the top/bottom Y values. For example, left
    ''' X 60 and right X 140 give center X 100.
    ''' </summary>
    Private Sub CalculateCenterPoint()
        Me._ptCenter = New Point()
        Me._ptCenter.X = Me._ptLeft.X + ((Me._ptRight.X - Me._ptLeft.X) / 2)
        Me._ptCenter.Y = Me._ptTop.Y + ((Me._ptBottom.Y - Me._ptTop.Y) / 2)
    End Sub

    ''' <summary>
    ''' Relies on CalculateEllipseTangentPoints returning the points in left, top, right, bottom
    ''' order, the same order in which SetAnchorPoints maps them to LEFT, TOP_CENTER, RIGHT and
    ''' BOTTOM_CENTER.
    ''' </summary>
    Private Sub SetNewPoints(rect As Rectangle)
        Dim points = CalculateEllipseTangentPoints(rect)
        Me._ptLeft = PointFToPoint(points(0))
        Me._ptTop = PointFToPoint(points(1))
        Me._ptRight = PointFToPoint(points(2))
        Me._ptBottom = PointFToPoint(points(3))
    End Sub

    ''' <summary>
    ''' The beam's top edge lies at y = 0 and spans the middle 60% of the ellipse width; its bottom
    ''' corners are the right and left edge points. Example: left X 60 and width 80 give baseWidth
    ''' 48, so the top edge runs from X 76 to 124 and the polygon closes at (140,100) and (60,100).
    ''' </summary>
    Private Function CreateLight() As GraphicsPath
        Dim outerPath As New GraphicsPath()

        Dim baseWidth As Integer = Me._size.Width * 0.6

        Dim vertex1 As New Point(Me._ptLeft.X + (Me._size.Width - baseWidth) / 2, 0)
        Dim vertex2 As New Point(vertex1.X + baseWidth, 0)
        Dim vertex3 As New Point(Me._ptRight.X, Me._ptRight.Y)
        Dim vertex4 As New Point(Me._ptLeft.X, Me._ptLeft.Y)

        outerPath.AddPolygon(New Point() {vertex1, vertex2, vertex3, vertex4})

        Return outerPath
    End Function

    ''' <summary>
    ''' Paints the ellipse fill, then its border, then the beam, so the beam overlays the ellipse.
    ''' The handles come last when the shape is selected, so they stay on top.
    ''' </summary>
    Public Overrides Sub Draw(g As System.Drawing.Graphics, Optional zoomFactor As Single = 1.0F)
        Dim lightPath = Me.CreateLight()

        Dim fillBrush = New SolidBrush(Color.FromArgb(Me._fillOpacity, Me._fillColor))
        Dim borderPen = New Pen(Color.FromArgb(Me._borderOpacity, Me._borderColor), Me._borderThickness)
        borderPen.DashStyle = Me._borderDashStyle

        Dim lightBounds As RectangleF = lightPath.GetBounds()
        ' The vertical gradient fades the beam from alpha 128 at its top to fully transparent at
        ' its bottom, regardless of _fillOpacity.
        Dim gradientBrush As New LinearGradientBrush(lightBounds, Color.FromArgb(128, Me._fillColor), Color.FromArgb(0, Me._fillColor), LinearGradientMode.Vertical)

        ' Because the box comes from the minimum and maximum of the points, it still has a
        ' positive size if left and right, or top and bottom, have crossed.
        Dim location As New Point(Math.Min(Me._ptLeft.X, Me._ptRight.X), Math.Min(Me._ptTop.Y, Me._ptBottom.Y))
        Dim ellipseSize As New Size(Math.Abs(Me._ptLeft.X - Me._ptRight.X), Math.Abs(Me._ptTop.Y - Me._ptBottom.Y))

        Dim rect As New Rectangle(location, ellipseSize)
        Dim path = New GraphicsPath()
        path.AddEllipse(rect)

        g.FillPath(fillBrush, path)

        ' A thickness of zero skips the outline entirely.
        If (Me._borderThickness > 0) Then
            g.DrawPath(borderPen, path)
        End If
        g.FillPath(gradientBrush, lightPath)

        path.Dispose()
        lightPath.Dispose()
        fillBrush.Dispose()
        borderPen.Dispose()
        gradientBrush.Dispose()

        ' SetAnchorPoints both recomputes the handles from the current points and draws them, so a
        ' selected shape's handles follow every redraw.
        If Me._selected Then
            Me.SetAnchorPoints(g)
        End If
    End Sub

    ''' <summary>
    ''' Draws outline-only squares in the colour and thickness from application settings. _anchor
    ''' must already have been filled by SetAnchorPoints.
    ''' </summary>
    Private Sub DrawAnchorPoints(g As System.Drawing.Graphics)
        Dim borderPen = New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)

        For Each anch In Me._anchor
            g.DrawRectangle(borderPen, anch.objRectangle)
        Next
        borderPen.Dispose()
    End Sub

    ''' <summary>
    ''' Tests the padded boundary rectangle, which extends 10 pixels beyond the ellipse box on every
    ''' side, so a click just outside the ellipse near a handle still counts.
    ''' </summary>
    Public Overrides Function WithinBoundaries(point As Point) As Boolean
        If Me._anchorBoundaries.Contains(point) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the first handle containing the point, in list order LEFT, TOP_CENTER, RIGHT,
    ''' BOTTOM_CENTER; that order decides which handle wins when handles overlap on a tiny shape. A
    ''' miss returns an anchor of type None rather than Nothing.
    ''' </summary>
    Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor
        For Each anch As Anchor In Me._anchor
            If anch.objRectangle.Contains(point) Then
                Return anch
            End If
        Next

        Return New Anchor(Nothing, AnchorPointType.None)
    End Function

    ''' <summary>
    ''' The ellipse box has its left edge at PtLeft.X and is vertically centered on PtLeft.Y.
    ''' Example: PtLeft (60,100) with size 80x40 gives the box (60,80,80,40) and the boundary
    ''' (50,70,100,60).
    ''' </summary>
    Sub SetAnchorPoints(g As Graphics)
        Dim ellipseSize = Me.CalculateSize(Me._ptTop, Me._ptBottom, Me._ptLeft, Me._ptRight)
        Dim ptEllipseTopLeft As New Point(Me._ptLeft.X, CInt(Me._ptLeft.Y - (ellipseSize.Height / 2)))

        Dim anchorBound As New Point
        anchorBound.X = Me._ptLeft.X - 10
        anchorBound.Y = CInt(Me._ptLeft.Y - (ellipseSize.Height / 2) - 10)

        Dim anchorSide As Integer = 10
        Dim anchorSize As New Size(anchorSide, anchorSide)

        Dim ellipseRect As New Rectangle
        ellipseRect.Location = ptEllipseTopLeft
        ellipseRect.Size = ellipseSize

        Dim boundRect As New Rectangle(anchorBound, New Size(ellipseSize.Width + 20, ellipseSize.Height + 20))

        Me._anchorBoundaries = boundRect

        Dim ellipseTangentPoints = Me.CalculateEllipseTangentPoints(ellipseRect)

        ' Clearing before adding keeps one handle per tangent point, instead of handles piling up
        ' on every redraw.
        Me._anchor.Clear()

        Dim index As Integer
        Dim newAnchor As Anchor

        For Each pt In ellipseTangentPoints
            Dim ptTangent = PointFToPoint(pt)

            ' Shifting by half of the 10-pixel side centers each square on its tangent point; a
            ' point at (60,100) gives a square at (55,95).
            ptTangent.X = CInt(ptTangent.X - (anchorSide / 2))
            ptTangent.Y = CInt(ptTangent.Y - (anchorSide / 2))

            Select Case index
                Case 0
                    Dim rect = New Rectangle(ptTangent, anchorSize)
                    newAnchor = New Anchor(rect, AnchorPointType.LEFT)
                    Exit Select
                Case 1
                    Dim rect = New Rectangle(ptTangent, anchorSize)
                    newAnchor = New Anchor(rect, AnchorPointType.TOP_CENTER)
                    Exit Select
                Case 2
                    Dim rect = New Rectangle(ptTangent, anchorSize)
                    newAnchor = New Anchor(rect, AnchorPointType.RIGHT)
                    Exit Select
                Case 3
                    Dim rect = New Rectangle(ptTangent, anchorSize)
                    newAnchor = New Anchor(rect, AnchorPointType.BOTTOM_CENTER)
                    Exit Select
            End Select
            index += 1
            Me._anchor.Add(newAnchor)
        Next

        ' Passing Nothing updates the geometry only, which is how Apply, Parse and
        ' CalculateAnchorPointFromNewCenterPoint call it.
        If Not g Is Nothing Then
            Me.DrawAnchorPoints(g)
        End If
    End Sub

    ''' <summary>
    ''' Applies the ellipse equation with _size as the diameters and a center derived from PtLeft.X
    ''' and PtTop.Y. Example: size 80x40, PtLeft.X 60 and PtTop.Y 80 give center (100,100); point
    ''' (130,110) gives 900/1600 + 100/400 = 0.8125, which is at most 1, so it is inside. A width or
    ''' height of zero makes the sum infinite or NaN, so no point is inside.
    ''' </summary>
    Public Overrides Function ContainsPoint(point As Point) As Boolean
        Dim center As PointF = New PointF(CSng(Me._ptLeft.X + (Me._size.Width / 2)), CSng(Me._ptTop.Y + (Me._size.Height / 2)))
        Dim radiusX As Double = Me._size.Width / 2
        Dim radiusY As Double = Me._size.Height / 2
        Dim dx As Double = point.X - center.X
        Dim dy As Double = point.Y - center.Y

        Return (dx * dx) / (radiusX * radiusX) + (dy * dy) / (radiusY * radiusY) <= 1
    End Function

    Public Overrides Sub MoveTo(newLocation As Point)
        ' A location with a negative coordinate is ignored. The center moves exactly to
        ' newLocation and the four points shift by the same delta. Size, handles and the boundary
        ' rectangle are not updated here; they lag until the next SetAnchorPoints call.
        If newLocation.X >= 0 And newLocation.Y >= 0 Then
            Dim oldCenter = Me._ptCenter

            Dim deltaX = newLocation.X - oldCenter.X
            Dim deltaY = newLocation.Y - oldCenter.Y

            Me._ptCenter.X = oldCenter.X + deltaX
            Me._ptCenter.Y = oldCenter.Y + deltaY

            Me._ptLeft.X += deltaX
            Me._ptLeft.Y += deltaY

            Me._ptRight.X += deltaX
            Me._ptRight.Y += deltaY

            Me._ptTop.X += deltaX
            Me._ptTop.Y += deltaY

            Me._ptBottom.X += deltaX
            Me._ptBottom.Y += deltaY
        End If
    End Sub

    Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, g As Graphics)
        ' (-1,-1) marks a point this drag does not replace; only its X is checked later.
        Dim newPtLeft As Point = New Point(-1, -1)
        Dim newPtTop As Point = New Point(-1, -1)
        Dim newPtRight As Point = New Point(-1, -1)
        Dim newPtBottom As Point = New Point(-1, -1)

        Dim newWidth, newHeight As Integer

        ' Only the four edge handles change the shape. CENTER, TOP_LEFT and any other type leave
        ' width and height at 0, which the check below rejects.
        Select Case whichPoint
            Case AnchorPointType.LEFT
                newPtLeft = point

                newWidth = Me._ptRight.X - newPtLeft.X
                newHeight = Me._ptBottom.Y - Me._ptTop.Y
                Exit Select

            Case AnchorPointType.TOP_CENTER
                newPtTop = point

                newHeight = Me._ptBottom.Y - newPtTop.Y
                newWidth = Me._ptRight.X - Me._ptLeft.X
                Exit Select

            Case AnchorPointType.RIGHT
                newPtRight = point

                newWidth = newPtRight.X - Me._ptLeft.X
                newHeight = Me._ptBottom.Y - Me._ptTop.Y
                Exit Select

            Case AnchorPointType.BOTTOM_CENTER
                newPtBottom = point

                newHeight = newPtBottom.Y - Me._ptTop.Y
                newWidth = Me._ptRight.X - Me._ptLeft.X
                Exit Select
            Case AnchorPointType.CENTER
                Exit Select
            Case AnchorPointType.TOP_LEFT
                Exit Select
        End Select

        ' Rejects drags that would collapse or flip the ellipse. Example: with right X 140,
        ' dragging LEFT to X 150 gives width -10 and nothing changes, while dragging it to X 40
        ' gives width 100 and is applied.
        If newWidth > 0 AndAlso newHeight > 0 Then
            If newPtLeft.X <> -1 Then
                Me._ptLeft = newPtLeft
            End If

            If newPtRight.X <> -1 Then
                Me._ptRight = newPtRight
            End If


            If newPtTop.X <> -1 Then
                Me._ptTop = newPtTop
            End If

            If newPtBottom.X <> -1 Then
                Me._ptBottom = newPtBottom
            End If

            ' Once the dragged point is stored, the size and center are recomputed, and
            ' SetNewPoints then replaces all four points with the tangent points of the rectangle
            ' at PtLeft.X, PtTop.Y. The dragged point therefore ends up as the matching tangent
            ' point rather than the raw mouse position.
            Me._size = Me.CalculateSize(Me._ptTop, Me._ptBottom, Me._ptLeft, Me._ptRight)
            Dim rect As Rectangle = Me.CreateRectangle(Me._ptLeft.X, Me._ptTop.Y, Me._size.Width, Me._size.Height)

            Me.CalculateCenterPoint()
            Me.SetNewPoints(rect)
            Me.SetAnchorPoints(g)
        End If
    End Sub

    Public Overrides Function Clone() As Object
        ' The constructor gives the clone a new id. The anchor list is copied into a separate
        ' list, so clearing one shape's handles does not empty the other's.
        Dim shp = New ShapeCone(Me._fillColor, Me._fillOpacity, Me._borderColor, Me._borderThickness, Me._borderOpacity, Me._borderDashStyle)
        shp.PtBottom = Me._ptBottom
        shp.PtLeft = Me._ptLeft
        shp.PtTop = Me._ptTop
        shp.PtRight = Me._ptRight

        shp.PtCenter = Me._ptCenter
        shp.Size = Me._size

        shp.Anchor = New List(Of Anchor)(Me._anchor)
        shp.AnchorBoundaries = Me._anchorBoundaries

        shp.FromSec = Me.FromSec
        shp.ToSec = Me.ToSec
        shp.Size = Me.Size

        Return shp
    End Function

    ''' <summary>
    ''' Orders the two drag points by X so that pointStart is the leftmost. _ptCenter briefly holds
    ''' that corner to place the rectangle, so CalculateCenterPoint must run after SetNewPoints to
    ''' replace it with the true midpoint.
    ''' </summary>
    Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)
        Dim pointStart As Point
        Dim pointEnd As Point
        If ptStart.X > ptEnd.X Then
            pointStart = ptEnd
            pointEnd = ptStart
        Else
            pointStart = ptStart
            pointEnd = ptEnd
        End If

        Me._ptCenter = pointStart
        Me._size = Me.CalculateSize(pointStart, pointEnd)
        Dim rect As Rectangle = New Rectangle(Me._ptCenter, Me._size)
        Me.SetNewPoints(rect)
        Me.CalculateCenterPoint()
        Me.SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' GetAttribute returns an empty string for an absent attribute, and CInt of that throws, so
    ''' id, parentid, index, start and end must all be present. Properties are matched by name:
    ''' unknown names are ignored, and a repeated name keeps its last value.
    ''' </summary>
    Public Overrides Sub Parse(objNav As XPathNavigator)

        Me._id = objNav.GetAttribute("id", "")
        Me._parentId = objNav.GetAttribute("parentid", "")
        Me._index = CInt(objNav.GetAttribute("index", ""))
        Me.FromSec = CInt(objNav.GetAttribute("start", ""))
        Me.ToSec = CInt(objNav.GetAttribute("end", ""))

        Dim elemProps = objNav.Select("property")

        Do While elemProps.MoveNext()
            Dim objps = elemProps.Current
            Dim strName = objps.GetAttribute("name", "")
            Dim strVal = objps.GetAttribute("value", "")

            Select Case strName
                Case "PtLeft"
                    Me._ptLeft = ParsePoint(strVal)
                Case "PtCenter"
                    Me._ptCenter = ParsePoint(strVal)
                Case "PtRight"
                    Me._ptRight = ParsePoint(strVal)
                Case "PtTop"
                    Me._ptTop = ParsePoint(strVal)
                Case "PtBottom"
                    Me._ptBottom = ParsePoint(strVal)
                Case "Size"
                    Me._size = ParseSize(strVal)
                Case "BorderOpacity"
                    Me._borderOpacity = Integer.Parse(strVal)
                Case "BorderThickness"
                    Me._borderThickness = Integer.Parse(strVal)
                Case "BorderColor"
                    Me._borderColor = ParseColor(strVal)
                Case "BorderDashStyle"
                    Me._borderDashStyle = CType([Enum].Parse(GetType(DashStyle), strVal), DashStyle)
                Case "FillColor"
                    Me._fillColor = ParseColor(strVal)
                Case "FillOpacity"
                    Me._fillOpacity = Integer.Parse(strVal)
            End Select
        Loop

        ' The points and center are kept exactly as read from the file; only the handles and
        ' boundary are rebuilt, without drawing.
        Me.SetExactPoints(Me._ptLeft, Me._ptTop, Me._ptRight, Me._ptBottom, Me._ptCenter)
        Me.SetAnchorPoints(Nothing)

    End Sub

    ''' <summary>
    ''' Expects at least five points, in the order left, top, right, bottom, center; fewer throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub SetExactPoints(ParamArray pts As Point())
        Me._ptLeft = pts(0)
        Me._ptTop = pts(1)
        Me._ptRight = pts(2)
        Me._ptBottom = pts(3)
        Me._ptCenter = pts(4)
    End Sub
End Class
End Namespace
