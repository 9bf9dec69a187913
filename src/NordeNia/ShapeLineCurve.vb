' Models a curved line shape defined by start, control and end points, drawn as a cubic Bezier
' whose two inner handles are both the control point, with a straight shadow line under it and
' optional selection handles. Editing routes (Resize, Apply, MoveTo,
' CalculateAnchorPointFromNewCenterPoint, Parse) change the points and then mostly call
' SetAnchorPoints, which rebuilds the three anchor squares and the boundary rectangle used for hit
' testing. CalculateControlPoint and Apply place the control point from the horizontal distance
' between the ends. SetNewPoints rewrites the end point as start plus _size, so _size must be
' computed before it runs.
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath

Namespace NordeNia
    Public Class ShapeLineCurve
        Inherits ShapeBase
        Private _ptStart As Point
        ''' <summary>
        ''' The single control point is passed twice to AddBezier in Draw, so the curve bends toward
        ''' it but does not pass through it.
        ''' </summary>
        Private _ptControl As Point
        Private _ptEnd As Point

        ''' <summary>
        ''' Stored as the shape's own LineCapStyle values; GetLineCapStyle converts them to GDI+
        ''' caps only when a pen is built.
        ''' </summary>
        Private _startCap As LineCapStyle
        Private _endCap As LineCapStyle
        Private _shadowOffset As Integer
        Private _shadowColor As Color
        Private _shadowOpacity As Integer

        ''' <summary>
        ''' ReadOnly(True) only locks the point in a property grid; code such as Clone and Parse
        ''' still sets it through the setter or field.
        ''' </summary>
        <System.ComponentModel.Category("Points")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property PtStart() As Point
            Get
                Return _ptStart
            End Get
            Set(ByVal Value As Point)
                _ptStart = Value
            End Set
        End Property


        <System.ComponentModel.Category("Points")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property PtControl() As Point
            Get
                Return _ptControl
            End Get
            Set(ByVal Value As Point)
                _ptControl = Value
            End Set
        End Property

        <System.ComponentModel.Category("Points")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property PtEnd() As Point
            Get
                Return _ptEnd
            End Get
            Set(ByVal Value As Point)
                _ptEnd = Value
            End Set
        End Property

        <System.ComponentModel.Category("Cap Style")>
        <System.ComponentModel.ReadOnly(False)>
        Public Property StartCap() As LineCapStyle
            Get
                Return _startCap
            End Get
            Set(ByVal Value As LineCapStyle)
                _startCap = Value
            End Set
        End Property


        <System.ComponentModel.Category("Cap Style")>
        <System.ComponentModel.ReadOnly(False)>
        Public Property EndCap() As LineCapStyle
            Get
                Return _endCap
            End Get
            Set(ByVal Value As LineCapStyle)
                _endCap = Value
            End Set
        End Property


        ''' <summary>
        ''' Returns the rectangle last built by SetAnchorPoints, so it reflects the points only as
        ''' of that call.
        ''' </summary>
        <System.ComponentModel.Category("Points")>
        <System.ComponentModel.ReadOnly(False)>
        Public Overrides ReadOnly Property ShapeBoundary() As Rectangle
            Get
                Return Me._anchorBoundaries

            End Get
        End Property

        Public Property ShadowOffset() As Integer
            Get
                Return _shadowOffset
            End Get
            Set(ByVal Value As Integer)
                _shadowOffset = Value
            End Set
        End Property

        Public Property ShadowColor() As Color
            Get
                Return _shadowColor
            End Get
            Set(ByVal Value As Color)
                _shadowColor = Value
            End Set
        End Property

        Public Property ShadowOpacity() As Integer
            Get
                Return _shadowOpacity
            End Get
            Set(ByVal Value As Integer)
                _shadowOpacity = Value
            End Set
        End Property


        ' Default constructor
        Public Sub New()
        End Sub


        ' Constructor  
        Public Sub New(ByVal borderColor As Color, ByVal borderWidth As Integer, ByVal borderOpacity As Integer, ByVal startCap As LineCapStyle, ByVal endCap As LineCapStyle, ByVal borderDashStyle As Drawing2D.DashStyle, ByVal shadowColor As Color, ByVal shadowOpacity As Integer)
            ' Every instance made here, including each Clone, gets a fresh GUID id.
            _id = Guid.NewGuid().ToString
            _borderColor = borderColor
            _borderThickness = borderWidth
            _borderOpacity = borderOpacity

            _borderDashStyle = borderDashStyle
            _startCap = startCap
            _endCap = endCap
            _shadowColor = shadowColor
            _shadowOpacity = shadowOpacity
            ' New shapes default to a timeline span from 0 to 5.
            FromSec = 0
            ToSec = 5

        End Sub

        ' Draw the line
        Public Overrides Sub Draw(ByVal g As Graphics, Optional ByVal zoomFactor As Single = 1)

            ' Draw the shadow
            Using shadowPen As New Pen(Color.FromArgb(_shadowOpacity, _shadowColor), _borderThickness)
                ' The shadow is a straight chord from start to end in the shadow colour, drawn
                ' first so the curve paints over it.
                g.DrawLine(shadowPen, _ptStart, _ptEnd)
            End Using
            ' Draw the line
            Dim objPath As New Drawing2D.GraphicsPath

            ' Passing _ptControl as both inner handles gives a cubic curve with one bend point.
            objPath.AddBezier(_ptStart, _ptControl, _ptControl, _ptEnd)

            Using tmpPen As New Pen(Color.FromArgb(_borderOpacity, _borderColor), _borderThickness) With {
                    .DashStyle = _borderDashStyle,
                    .StartCap = GetLineCapStyle(_startCap),
                    .EndCap = GetLineCapStyle(_endCap)
                }

                ' Dash style and both caps come from the shape's fields; alpha comes from
                ' _borderOpacity.
                g.DrawPath(tmpPen, objPath)
            End Using

            ' Anchors are recomputed from the current points on every selected draw, so handles
            ' follow any edit made since the last paint.
            If (_selected) Then
                SetAnchorPoints(g)
                DrawAnchorPoints(g)
            End If
        End Sub

        ' Convert our custom enum to actual Drawing2D.LineCap values
        Private Function GetLineCapStyle(ByVal capStyle As LineCapStyle) As Drawing2D.LineCap
            ' Both None and any unlisted value fall back to a flat cap; Arrow maps to an arrow
            ' anchor.
            Select Case capStyle
                Case LineCapStyle.None : Return LineCap.Flat
                Case LineCapStyle.Arrow : Return LineCap.ArrowAnchor
                Case LineCapStyle.Round : Return LineCap.Round
                Case LineCapStyle.Square : Return LineCap.Square
                Case Else : Return LineCap.Flat
            End Select
        End Function

        Private Sub DrawAnchorPoints(ByVal g As Graphics)
            Dim drawBrush As New SolidBrush(Color.Blue)
            Dim borderPen As New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)

            ' Each anchor square is filled blue and then outlined with the colour and thickness
            ' held in the app settings.
            For Each item As Anchor In _anchor

                g.FillRectangle(drawBrush, item.objRectangle)
                g.DrawRectangle(borderPen, item.objRectangle)
            Next item
            drawBrush.Dispose()
            borderPen.Dispose()
        End Sub

        Public Overrides Function WithinBoundaries(point As Point) As Boolean
            ' Uses the anchor boundary rather than the curve itself, so a point anywhere in the
            ' bounding box of the three points (plus the 10-pixel handle margin) counts as inside.
            If _anchorBoundaries.Contains(point) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
            Me._ptCenter = pt


            ' Lays the line out flat through the new centre, half the width on each side; the
            ' control point is left where it was. Example: centre (100,40) and width 60 give start
            ' (70,40) and end (130,40).
            _ptStart = New Point(_ptCenter.X - Size.Width / 2, _ptCenter.Y)
            _ptEnd = New Point(_ptCenter.X + Size.Width / 2, _ptCenter.Y)

            ' Nothing is passed, so anchors and boundary are rebuilt without drawing.
            SetAnchorPoints(Nothing)
        End Sub

        Private Sub SetNewPoints(ByVal rect As Rectangle)
            ' The end becomes the rectangle's far corner, i.e. start offset by the rectangle's
            ' width and height.
            _ptStart = rect.Location
            _ptEnd = New Point(rect.Location.X + rect.Width, rect.Location.Y + rect.Height)
        End Sub

        ''' <summary>
        ''' Width and height of the bounding box of the three points. Example: start (10,50),
        ''' control (70,20), end (110,40) give 100 by 30.
        ''' </summary>
        Private Function MaxSize() As Size
            ' Determine the minimum and maximum X and Y values among the three points
            Dim minX As Integer = Math.Min(Math.Min(_ptStart.X, _ptEnd.X), _ptControl.X)
            Dim minY As Integer = Math.Min(Math.Min(_ptStart.Y, _ptEnd.Y), _ptControl.Y)
            Dim maxX As Integer = Math.Max(Math.Max(_ptStart.X, _ptEnd.X), _ptControl.X)
            Dim maxY As Integer = Math.Max(Math.Max(_ptStart.Y, _ptEnd.Y), _ptControl.Y)

            ' Calculate the maximum width and height
            Dim maxWidth As Integer = maxX - minX
            Dim maxHeight As Integer = maxY - minY

            ' Create and return the size
            Return New Size(maxWidth, maxHeight)

        End Function

        Private Function MinPoint() As Point

            ' Determine the minimum X and Y values among the three points
            Dim minX As Integer = Math.Min(Math.Min(_ptStart.X, _ptEnd.X), _ptControl.X)
            Dim minY As Integer = Math.Min(Math.Min(_ptStart.Y, _ptEnd.Y), _ptControl.Y)

            Return New Point(minX, minY)

        End Function


        Private Function MaxPoint() As Point

            ' Determine the maximum X and Y values among the three points
            Dim maxX As Integer = Math.Max(Math.Max(_ptStart.X, _ptEnd.X), _ptControl.X)
            Dim maxY As Integer = Math.Max(Math.Max(_ptStart.Y, _ptEnd.Y), _ptControl.Y)

            Return New Point(maxX, maxY)

        End Function

        Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor
            ' Anchors are checked in list order start, control, end, so where squares overlap the
            ' start anchor wins.
            For i As Integer = 0 To _anchor.Count - 1
                If (_anchor(i).objRectangle.Contains(point)) Then
                    Return _anchor(i)
                End If
            Next i
            ' A miss returns an empty rectangle tagged None rather than Nothing, so callers can
            ' test the type without a null check.
            Return New Anchor(New Rectangle, AnchorPointType.None)
        End Function

        ' Set the anchor points
        Public Sub SetAnchorPoints(ByVal g As Graphics)
            ' Each handle is a 10-pixel square whose top-left corner sits on its point, so it
            ' extends right and down from the point.
            Dim iSquareSize As Integer = 10
            Dim squareSize As New Size(iSquareSize, iSquareSize)
            Dim minPt = MinPoint()

            Dim boundarySize As Size = MaxSize()
            ' The box grows by one square size so the handles hanging past the rightmost and
            ' lowest points stay inside it. With the example in MaxSize, the boundary becomes 110
            ' by 40 at (10,20).
            boundarySize.Width += iSquareSize
            boundarySize.Height += iSquareSize

            Dim tlCorner1 As New Rectangle(_ptStart, squareSize)
            Dim tlCorner2 As New Rectangle(_ptControl, squareSize)
            Dim tlCorner3 As New Rectangle(_ptEnd, squareSize)


            Dim anchor1 As New Anchor(tlCorner1, AnchorPointType.FLEX_LEFT)
            Dim anchor2 As New Anchor(tlCorner2, AnchorPointType.FLEX_CENTER)
            Dim anchor3 As New Anchor(tlCorner3, AnchorPointType.FLEX_RIGHT)

            _anchorBoundaries = New Rectangle(minPt, boundarySize)

            ' The list is cleared before adding, so it always holds exactly these three anchors
            ' after the call.
            _anchor.Clear()
            _anchor.Add(anchor1)
            _anchor.Add(anchor2)
            _anchor.Add(anchor3)


            ' With a Graphics the handles are drawn and the minimum point is written as text at
            ' (5,5); with Nothing only the geometry is updated.
            If (g IsNot Nothing) Then
                DrawAnchorPoints(g)
                g.DrawString(minPt.ToString, New Font("Calibri", 8), New SolidBrush(Color.Black), New Point(5, 5))
            End If
        End Sub


        Public Overrides Function ContainsPoint(ByVal point As Point) As Boolean
            ' The hit area is the rectangle from the start point with _size, grown by the border
            ' thickness on every side. Example: start (10,10), size 100x50, thickness 2 gives
            ' (8,8) 104x54.
            Dim myRect As New Rectangle(_ptStart.X, _ptStart.Y, _size.Width, _size.Height)

            myRect.Inflate(_borderThickness, _borderThickness)
            Return myRect.Contains(point)
        End Function

        ' Move the shape to a new location
        Public Overrides Sub MoveTo(ByVal newLocation As Point)
            ' A move to a negative coordinate is ignored entirely.
            If (newLocation.X >= 0 And newLocation.Y >= 0) Then
                ' Calculate the delta movement
                Dim deltaX As Integer = newLocation.X - _ptCenter.X
                Dim deltaY As Integer = newLocation.Y - _ptCenter.Y

                ' Update the center point
                _ptCenter.X = _ptCenter.X + deltaX
                _ptCenter.Y = _ptCenter.Y + deltaY

                ' Move the start, control, and end points by the same delta
                _ptStart.X += deltaX
                _ptStart.Y += deltaY

                _ptControl.X += deltaX
                _ptControl.Y += deltaY

                _ptEnd.X += deltaX
                _ptEnd.Y += deltaY

            End If
        End Sub

        ' resize 
        Public Overrides Sub Resize(ByVal point As Point, ByVal whichPoint As AnchorPointType, ByVal g As Graphics)

            ' -1 in X marks an end that was not dragged, so the later checks leave it untouched.
            Dim ptStart As New Point(-1, -1)
            Dim ptEnd As New Point(-1, -1)

            Select Case (whichPoint)
                Case AnchorPointType.FLEX_LEFT
                    ptStart = point

                    ' Set the control point, from the dragged start
                    _ptStart = ptStart
                    ' Dragging an end reshapes the curve: the control point is recomputed from the
                    ' new end positions, discarding any manual placement.
                    _ptControl = CalculateControlPoint()


                Case AnchorPointType.FLEX_CENTER

                    ' Set the control point
                    _ptControl = point

                Case AnchorPointType.FLEX_RIGHT
                    ptEnd = point

                    ' Set the control point, from the dragged end
                    _ptEnd = ptEnd
                    _ptControl = CalculateControlPoint()


            End Select

            ' The dragged point was already stored inside the case, so this only repeats that
            ' assignment.
            If Not ptStart.X = -1 Then
                ' Set the start point
                _ptStart = ptStart
            End If

            If Not ptEnd.X = -1 Then
                ' Set the end point
                _ptEnd = ptEnd
            End If


            ' Centre, size and end are refreshed in this order; SetNewPoints then sets the end to
            ' start plus the new _size, so the final end depends on what CalculateSize returns.
            CalculateCenterPoint()
            Me._size = CalculateSize(_ptStart, _ptEnd)

            ' Set new points
            SetNewPoints(New Rectangle(_ptStart, Me._size))

            ' Set anchor points
            SetAnchorPoints(g)

        End Sub

        Public Overrides Function Clone() As Object
            ' The constructor supplies style and a new id; the initializer copies geometry and
            ' timing. The anchor list is a new List, so clearing or adding anchors on the clone
            ' leaves this shape's list alone.
            Return New ShapeLineCurve(_borderColor, _borderThickness, _borderOpacity, _startCap, _endCap, _borderDashStyle, _shadowColor, _shadowOpacity) With {
                .PtStart = _ptStart,
                .PtCenter = _ptCenter,
                .PtControl = _ptControl,
                .PtEnd = _ptEnd,
                .Size = Me._size,
                .Anchor = New List(Of Anchor)(_anchor),
                .AnchorBoundaries = Me._anchorBoundaries,
                .FromSec = Me.FromSec,
                .ToSec = Me.ToSec,
                .StartCap = Me._startCap,
                .EndCap = Me._endCap,
                .ShadowColor = Me._shadowColor,
                .ShadowOpacity = Me._shadowOpacity,
                .ShadowOffset = Me._shadowOffset
    }
        End Function


        Public Overrides Sub Parse(objNav As XPathNavigator)
            _id = objNav.GetAttribute("id", "")
            _parentId = objNav.GetAttribute("parentid", "")

            _index = objNav.GetAttribute("index", "")
            ' The start and end attribute strings are converted implicitly to the FromSec and
            ' ToSec values.
            FromSec = objNav.GetAttribute("start", "")
            ToSec = objNav.GetAttribute("end", "")
            ' Each property child is matched by name; unknown names are skipped. Integer.Parse and
            ' Enum.Parse throw on a value they cannot read, which stops the whole parse.
            Dim nIt As XPathNodeIterator = objNav.Select("property")
            While nIt.MoveNext
                Dim propNav As XPathNavigator = nIt.Current
                Dim propertyName As String = propNav.GetAttribute("name", "")
                Dim propertyValue As String = propNav.GetAttribute("value", "")

                ' Parse the shape's properties
                Select Case propertyName
                    Case "PtStart"
                        _ptStart = Utilities.ParsePoint(propertyValue)
                    Case "PtCenter"
                        _ptCenter = Utilities.ParsePoint(propertyValue)
                    Case "PtControl"
                        _ptControl = Utilities.ParsePoint(propertyValue)
                    Case "PtEnd"
                        _ptEnd = Utilities.ParsePoint(propertyValue)
                    Case "Size"
                        _size = Utilities.ParseSize(propertyValue)
                    Case "BorderOpacity"
                        _borderOpacity = Integer.Parse(propertyValue)
                    Case "BorderThickness"
                        _borderThickness = Integer.Parse(propertyValue)
                    Case "BorderColor"
                        _borderColor = Utilities.ParseColor(propertyValue)
                    Case "BorderDashStyle"
                        _borderDashStyle = [Enum].Parse(GetType(System.Drawing.Drawing2D.DashStyle), propertyValue)
                    Case "StartCap"
                        _startCap = [Enum].Parse(GetType(LineCapStyle), propertyValue)
                    Case "EndCap"
                        _endCap = [Enum].Parse(GetType(LineCapStyle), propertyValue)
                    Case "ShadowColor"
                        _shadowColor = Utilities.ParseColor(propertyValue)
                    Case "ShadowOpacity"
                        _shadowOpacity = Integer.Parse(propertyValue)
                End Select
            End While
            ' Anchors and boundary are not read from the XML, so they are rebuilt from the loaded
            ' points for hit testing and WithinBoundaries.
            SetExactPoints(_ptStart, _ptCenter, _ptControl, _ptEnd)

            SetAnchorPoints(Nothing)


        End Sub


        Private Sub SetExactPoints(ParamArray pts As Point())
            ' The argument order is fixed as start, centre, control, end; fewer than four points
            ' raises an index error.
            _ptStart = pts(0)
            _ptCenter = pts(1)
            _ptControl = pts(2)
            _ptEnd = pts(3)

        End Sub


        Private Function CalculateControlPoint() As Point
            Dim ptStart As Point
            Dim ptEnd As Point


            ' The endpoints are ordered by X so the control point is always placed from the
            ' rightmost end.
            If (_ptStart.X > _ptEnd.X) Then
                ptStart = _ptEnd
                ptEnd = _ptStart

            Else
                ptStart = _ptStart
                ptEnd = _ptEnd
            End If


            ' Calculate the distance between the points
            Dim distance As Integer = ptEnd.X - ptStart.X

            ' Calculate the stretching factor based on the distance
            Dim stretchFactor As Integer = distance - (distance * 0.3)
            Dim stretchFactorY As Integer = distance - (distance * 0.2)

            ' Position control point relative to the end point
            Dim controlX As Integer = ptEnd.X - (distance - stretchFactor)
            ' The offsets are about 30% and 20% of the horizontal distance, both taken from X
            ' only. Example: start (0,0), end (100,50) give distance 100, stretch factors 70 and
            ' 80, and control (70,30).
            Dim controlY As Integer = ptEnd.Y - (distance - stretchFactorY)

            ' Set the control point
            Return New Point(controlX, controlY)
        End Function


        Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)

            Dim newPtStart As Point
            Dim newPtEnd As Point


            ' Swapping by X means the stored start is always the left point after Apply.
            If (ptStart.X > ptEnd.X) Then
                newPtStart = ptEnd
                newPtEnd = ptStart

            Else
                newPtStart = ptStart
                newPtEnd = ptEnd
            End If


            ' Calculate the distance between the points
            Dim distance As Integer = newPtEnd.X - newPtStart.X


            ' Set the start point
            _ptStart = newPtStart


            ' Position control point relative to the end point
            Dim controlX As Integer = newPtEnd.X - distance * 0.3
            ' Same placement as CalculateControlPoint, with the Double results rounded to Integer.
            ' Example: (200,10) and (100,60) swap to start (100,60), end (200,10), distance 100,
            ' control (170,-10).
            Dim controlY As Integer = newPtEnd.Y - distance * 0.2

            ' Set the control point
            _ptControl = New Point(controlX, controlY)

            ' Set the end point
            _size = CalculateSize(newPtStart, newPtEnd)
            ' The end is not assigned directly; SetNewPoints derives it from _ptStart and the new
            ' _size.
            Dim rc As New Rectangle(_ptStart, _size)
            SetNewPoints(rc)


            ' Set anchor points
            CalculateCenterPoint()
            SetAnchorPoints(Nothing)
        End Sub


        Private Sub CalculateCenterPoint()
            _ptCenter = New Point()
            ' Midpoint of start and end, with the halved Double differences rounded on conversion
            ' to Integer. Example: start (0,0), end (101,51) give centre (50,26) because VB rounds
            ' halves to even.
            _ptCenter.X = _ptStart.X + (_ptEnd.X - _ptStart.X) / 2
            _ptCenter.Y = _ptStart.Y + (_ptEnd.Y - _ptStart.Y) / 2
            ' Each recalculation writes the new centre to the console.
            Console.WriteLine("New Central Point: " + _ptCenter.ToString)

        End Sub

    End Class
End Namespace
