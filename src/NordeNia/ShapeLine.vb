' A line shape drawn between two endpoints, with a cap at each end, a dash style, opacity and a
' display time window. Apply sets the endpoints when the line is first placed. Resize moves one
' endpoint through its FLEX anchor, MoveTo shifts the whole line, and Parse restores it from XML
' property elements. SetAnchorPoints rebuilds the two anchor squares and the _anchorBoundaries
' rectangle from the current endpoints. ShapeBoundary and WithinBoundaries read that rectangle, so
' it must run after the points change and before hit-testing.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath

Namespace NordeNia
Public Class ShapeLine
    Inherits ShapeBase

    ''' <summary>
    ''' Endpoints in drawing coordinates. Draw joins them with a straight segment, and
    ''' SetAnchorPoints places one anchor square at each.
    ''' </summary>
    Private _ptStart, _ptEnd As Point

    ''' <summary>
    ''' Cap choice for each end, turned into a GDI+ LineCap by GetLineCapStyle each time the line is
    ''' drawn.
    ''' </summary>
    Private _startCap, _endCap As LineCapStyle

    ''' <summary>
    ''' Shown read-only in a property grid, yet code still assigns it, for example in Clone's
    ''' initializer.
    ''' </summary>
    <Category("Points"), [ReadOnly](True)>
    Public Property PtStart() As Point
        Get
            Return _ptStart
        End Get
        Set(ByVal value As Point)
            _ptStart = value
        End Set
    End Property

    <Category("Points"), [ReadOnly](True)>
    Public Property PtEnd() As Point
        Get
            Return _ptEnd
        End Get
        Set(ByVal value As Point)
            _ptEnd = value
        End Set
    End Property

    <Category("Cap Style"), [ReadOnly](False)>
    Public Property StartCap As LineCapStyle
        Get
            Return _startCap
        End Get
        Set(ByVal value As LineCapStyle)
            _startCap = value
        End Set
    End Property

    <Category("Cap Style"), [ReadOnly](False)>
    Public Property EndCap As LineCapStyle
        Get
            Return _endCap
        End Get
        Set(ByVal value As LineCapStyle)
            _endCap = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the rectangle last built by SetAnchorPoints, not one computed from the current
    ''' endpoints.
    ''' </summary>
    <Category("Points"), [ReadOnly](False)>
    Public Overrides ReadOnly Property ShapeBoundary() As Rectangle
        Get
            Return _anchorBoundaries
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each new instance gets a fresh GUID id and a default 0 to 5 second window. The endpoints
    ''' stay at (0,0) until Apply, Parse or Clone sets them.
    ''' </summary>
    Public Sub New(borderColor As Color, ByVal borderWidth As Integer, borderOpacity As Integer, startCap As LineCapStyle, endCap As LineCapStyle, borderDashStyle As DashStyle)
        _id = Guid.NewGuid().ToString
        _borderColor = borderColor
        _borderThickness = borderWidth
        _borderOpacity = borderOpacity
        _borderDashStyle = borderDashStyle

        _startCap = startCap
        _endCap = endCap

        Me.FromSec = 0
        Me.ToSec = 5
    End Sub


    ''' <summary>
    ''' Opacity is used as the alpha channel, so it must lie in 0..255 or Color.FromArgb throws.
    ''' When selected, the anchors are rebuilt from the current points before they are painted.
    ''' </summary>
    Public Overrides Sub Draw(g As Graphics, Optional zoomFactor As Single = 1)
        Using pen As New Pen(Color.FromArgb(_borderOpacity, _borderColor), _borderThickness)
            pen.DashStyle = _borderDashStyle

            pen.StartCap = GetLineCapStyle(_startCap)
            pen.EndCap = GetLineCapStyle(_endCap)

            g.DrawLine(pen, _ptStart, _ptEnd)
        End Using

        If _selected = True Then
            SetAnchorPoints(g)
            DrawAnchorPoints(g)
        End If
    End Sub

    ''' <summary>
    ''' LineCapStyle.None and any unrecognised value both give a flat cap.
    ''' </summary>
    Private Function GetLineCapStyle(ByVal capStyle As LineCapStyle) As LineCap
        Select Case capStyle
            Case LineCapStyle.None
                Return Drawing2D.LineCap.Flat

            Case LineCapStyle.Arrow
                Return Drawing2D.LineCap.ArrowAnchor

            Case LineCapStyle.Round
                Return Drawing2D.LineCap.Round

            Case LineCapStyle.Square
                Return Drawing2D.LineCap.Square

            Case Else
                Return Drawing2D.LineCap.Flat
        End Select
    End Function

    ''' <summary>
    ''' Each anchor square is filled blue and then outlined with the pen colour and thickness from
    ''' the user settings.
    ''' </summary>
    Private Sub DrawAnchorPoints(g As Graphics)
        Dim b As New SolidBrush(Color.Blue)
        Dim p As New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)
        For Each anchor As Anchor In _anchor
            g.FillRectangle(b, anchor.objRectangle)
            g.DrawRectangle(p, anchor.objRectangle)
        Next
        b.Dispose()
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Hit-testing uses the padded bounding box, not the distance to the segment, so a click
    ''' anywhere inside that box counts.
    ''' </summary>
    Public Overrides Function WithinBoundaries(point As Point) As Boolean
        If _anchorBoundaries.Contains(point) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the first anchor whose square holds the point. Otherwise it returns an anchor with
    ''' an empty rectangle and type None, so callers check the type rather than Nothing.
    ''' </summary>
    Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor
        For Each anchor As Anchor In _anchor
            If anchor.objRectangle.Contains(point) Then
                Return anchor
            End If
        Next
        Return New Anchor(New Rectangle, AnchorPointType.None)
    End Function

    ''' <summary>
    ''' Rebuilds the line as a horizontal segment centred on pt, which drops any slope. For example,
    ''' centre (100,50) and width 40 give start (80,50) and end (120,50).
    ''' </summary>
    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
        _ptCenter = pt

        _ptStart = New Point(CInt(_ptCenter.X - (Me.Size.Width / 2)), _ptCenter.Y)
        _ptEnd = New Point(CInt(_ptCenter.X + (Me.Size.Width / 2)), _ptCenter.Y)

        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' The rectangle's location becomes the start and its far corner (location plus width and
    ''' height) becomes the end.
    ''' </summary>
    Private Sub SetNewPoints(rect As Rectangle)
        _ptStart = rect.Location
        _ptEnd = New Point(rect.Location.X + rect.Width, rect.Location.Y + rect.Height)
    End Sub

    ''' <summary>
    ''' Size of the box around both endpoints, whatever direction the line runs.
    ''' </summary>
    Private Function MaxSize() As Size
        Dim minX As Integer = Math.Min(_ptStart.X, _ptEnd.X)
        Dim minY As Integer = Math.Min(_ptStart.Y, _ptEnd.Y)

        Dim maxX As Integer = Math.Max(_ptStart.X, _ptEnd.X)
        Dim maxY As Integer = Math.Max(_ptStart.Y, _ptEnd.Y)

        Return New Size(maxX - minX, maxY - minY)
    End Function

    Private Function MinPoint() As Point
        Dim minX As Integer = Math.Min(_ptStart.X, _ptEnd.X)
        Dim minY As Integer = Math.Min(_ptStart.Y, _ptEnd.Y)
        Return New Point(minX, minY)
    End Function

    Private Function MaxPoint() As Point
        Dim maxX As Integer = Math.Max(_ptStart.X, _ptEnd.X)
        Dim maxY As Integer = Math.Max(_ptStart.Y, _ptEnd.Y)
        Return New Point(maxX, maxY)
    End Function

    ''' <summary>
    ''' The anchor squares are 10x10 with their top-left corner on each endpoint, so they sit right
    ''' of and below the point. The boundary grows by 20 in each dimension: start (10,40) and end
    ''' (50,20) give a boundary at (10,20) of size 60x40.
    ''' </summary>
    Public Sub SetAnchorPoints(g As Graphics)
        Dim anchorSize As Integer = 10
        Dim squareAnchorSize As New Size(anchorSize, anchorSize)
        Dim minP As Point = MinPoint()
        Dim maxSz As Size = MaxSize()
        maxSz.Width += anchorSize * 2
        maxSz.Height += anchorSize * 2


        Dim rectTopLeft As Rectangle = New Rectangle(_ptStart, squareAnchorSize)
        Dim rectBottomRight As Rectangle = New Rectangle(_ptEnd, squareAnchorSize)

        Dim top As Anchor = New Anchor(rectTopLeft, AnchorPointType.FLEX_LEFT)
        Dim bottom As Anchor = New Anchor(rectBottomRight, AnchorPointType.FLEX_RIGHT)

        _anchorBoundaries = New Rectangle(minP, maxSz)

        ' The list is replaced on each call, so afterwards it holds exactly the two endpoint
        ' anchors.
        _anchor.Clear()
        _anchor.Add(top)
        _anchor.Add(bottom)

        ' Only with a Graphics are the anchors painted and the minimum point written as text at
        ' (5,5).
        If g IsNot Nothing Then
            DrawAnchorPoints(g)
            Using objFont As New Font("Calibri", 8), objBrush As New SolidBrush(Color.Black)
                g.DrawString(minP.ToString, objFont, objBrush, New Point(5, 5))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The box starts at _ptStart with _size and is inflated by the border thickness on every side,
    ''' so a thickness of 2 widens it by 4.
    ''' </summary>
    Public Overrides Function ContainsPoint(point As Point) As Boolean
        Dim r As New Rectangle(_ptStart, _size)
        r.Inflate(_borderThickness, _borderThickness)

        Return r.Contains(point)
    End Function

    ''' <summary>
    ''' The move is ignored if either target coordinate is negative. The delta is taken from the
    ''' centre, so the centre lands on newLocation and both endpoints shift by the same amount. The
    ''' anchors and _anchorBoundaries are left as they were; Draw rebuilds them when the shape is
    ''' selected.
    ''' </summary>
    Public Overrides Sub MoveTo(newLocation As Point)
        If newLocation.X >= 0 And newLocation.Y >= 0 Then
            Dim dx As Integer = newLocation.X - _ptCenter.X
            Dim dy As Integer = newLocation.Y - _ptCenter.Y

            _ptCenter.X += dx
            _ptCenter.Y += dy

            _ptStart.X += dx
            _ptStart.Y += dy

            _ptEnd.X += dx
            _ptEnd.Y += dy
        End If
    End Sub

    Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, g As Graphics)
        ' -1 marks an endpoint as unchanged, so a dragged point whose X is exactly -1 is not
        ' applied.
        Dim ptNewStart As New Point(-1, -1)
        Dim ptNewEnd As New Point(-1, -1)
        Select Case whichPoint
            Case AnchorPointType.FLEX_LEFT
                ptNewStart = point

            Case AnchorPointType.FLEX_RIGHT
                ptNewEnd = point
        End Select

        If ptNewStart.X <> -1 Then
            _ptStart = ptNewStart
        End If

        If ptNewEnd.X <> -1 Then
            _ptEnd = ptNewEnd
        End If

        ' The centre is computed from the updated endpoints before _size and the end are
        ' re-derived.
        CalculateCenterPoint()

        _size = CalculateSize(_ptStart, _ptEnd)

        ' SetNewPoints sets _ptEnd to _ptStart plus the size from CalculateSize, so the stored end
        ' follows that result.
        Dim r As New Rectangle(_ptStart, _size)

        SetNewPoints(r)

        SetAnchorPoints(g)
    End Sub


    ''' <summary>
    ''' The constructor gives the copy a new GUID, so the clone has a different id. FromSec and
    ''' ToSec overwrite the constructor's 0 to 5 default, and the anchor list is copied into a new
    ''' List.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New ShapeLine(_borderColor, _borderThickness, _borderOpacity, _startCap, _endCap, _borderDashStyle) With {
            .PtStart = _ptStart,
            .PtCenter = _ptCenter,
            .PtEnd = _ptEnd,
            .Size = _size,
            .Anchor = New List(Of Anchor)(_anchor),
            .AnchorBoundaries = _anchorBoundaries,
            .FromSec = Me.FromSec,
            .ToSec = Me.ToSec,
            .StartCap = _startCap,
            .EndCap = _endCap
        }

    End Function

    ''' <summary>
    ''' CInt rounds halves to even, so X values 0 and 5 give a centre X of 2 (from 2.5).
    ''' </summary>
    Private Sub CalculateCenterPoint()
        _ptCenter = New Point
        _ptCenter.X = CInt(_ptStart.X + (_ptEnd.X - _ptStart.X) / 2)
        _ptCenter.Y = CInt(_ptStart.Y + (_ptEnd.Y - _ptStart.Y) / 2)
        Console.WriteLine("New Central Point: " & _ptCenter.ToString)
    End Sub

    ''' <summary>
    ''' The endpoints are swapped so the start is the leftmost one; when both X values are equal the
    ''' given order is kept. The end is re-derived from the start and the size, and the centre is
    ''' computed after both are final.
    ''' </summary>
    Public Overrides Sub Apply(ptStart As System.Drawing.Point, ptEnd As System.Drawing.Point)
        Dim sPoint As New Point
        Dim ePoint As New Point
        If ptStart.X > ptEnd.X Then
            sPoint = ptEnd
            ePoint = ptStart
        Else
            sPoint = ptStart
            ePoint = ptEnd
        End If

        _ptStart = sPoint

        _size = CalculateSize(sPoint, ePoint)
        Dim r As New Rectangle(_ptStart, _size)
        SetNewPoints(r)

        CalculateCenterPoint()

        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' A missing id, index, start or end attribute gives an empty string, which CInt cannot
    ''' convert, so it throws. Unknown property names are skipped, and bad numeric or enum values
    ''' make Integer.Parse or Enum.Parse throw.
    ''' </summary>
    Public Overrides Sub Parse(objNav As XPathNavigator)
        _id = objNav.GetAttribute("id", "")
        _parentId = objNav.GetAttribute("parentid", "")
        _index = CInt(objNav.GetAttribute("index", ""))

        FromSec = CInt(objNav.GetAttribute("start", ""))
        ToSec = CInt(objNav.GetAttribute("end", ""))

        Dim objIterator As XPathNodeIterator
        objIterator = objNav.Select("property")
        While objIterator.MoveNext()
            Dim objProp As XPathNavigator = objIterator.Current
            Dim strName As String = objProp.GetAttribute("name", "")
            Dim strValue As String = objProp.GetAttribute("value", "")


            Select Case strName
                Case "PtStart"
                    _ptStart = Utilities.ParsePoint(strValue)

                Case "PtCenter"
                    _ptCenter = Utilities.ParsePoint(strValue)

                Case "PtEnd"
                    _ptEnd = Utilities.ParsePoint(strValue)

                Case "Size"
                    _size = Utilities.ParseSize(strValue)

                Case "BorderOpacity"
                    _borderOpacity = Integer.Parse(strValue)

                Case "BorderThickness"
                    _borderThickness = Integer.Parse(strValue)

                Case "BorderColor"
                    _borderColor = Utilities.ParseColor(strValue)

                Case "BorderDashStyle"
                    _borderDashStyle = CType([Enum].Parse(GetType(DashStyle), strValue), DashStyle)

                Case "StartCap"
                    _startCap = CType([Enum].Parse(GetType(LineCapStyle), strValue), LineCapStyle)

                Case "EndCap"
                    _endCap = CType([Enum].Parse(GetType(LineCapStyle), strValue), LineCapStyle)
            End Select
        End While

        ' The stored centre is kept as parsed, not recomputed, and the anchors and boundary are
        ' rebuilt from the parsed endpoints.
        SetExactPoints(_ptStart, _ptCenter, _ptEnd)

        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' Expects at least three points in start, centre, end order; fewer throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub SetExactPoints(ParamArray pts As Point())
        _ptStart = pts(0)
        _ptCenter = pts(1)
        _ptEnd = pts(2)
    End Sub

End Class
End Namespace
