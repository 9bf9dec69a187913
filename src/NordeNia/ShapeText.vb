' Draws a text box shape: a filled, optionally bordered rectangle spanned by four stored edge
' points (left, top, right, bottom), with a string placed inside it by a nine-way alignment.
' Apply, Resize, MoveTo and Parse each update those edge points and the centre. Every path that
' changes the size ends in SetAnchorPoints, which rebuilds the four 10-pixel drag handles and the
' padded hit area used by WithinBoundaries and GetActiveAnchorPoint. Draw reads the points and
' font settings on every call and rebuilds the text brush and font each time, so setter changes
' show at the next draw. Text alignment reads _ptCenter and ContainsPoint reads _size rather than
' the points, so both must be kept in step with the edge points.
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath


Namespace NordeNia
Public Class ShapeText
    Inherits ShapeBase

#Region "Declarations"
    ''' <summary>
    ''' Left and right carry the horizontal extent and top and bottom the vertical one;
    ''' GetShapeBoundary and Draw take X only from left/right and Y only from top/bottom.
    ''' </summary>
    Private _ptLeft As Point
    Private _ptTop As Point
    Private _ptRight As Point
    Private _ptBottom As Point
    ''' <summary>
    ''' Kept between draws; Draw disposes the previous brush before making a new one from the font
    ''' colour and font opacity.
    ''' </summary>
    Private _brushText As Brush
    Private _stringText As String
    Private _fontColor As Color
    Private _fontSize As Integer
    Private _fontOpacity As Integer
    Private _fontFamily As String
    Private _fontStyle As FontStyle
    Private _textAlign As TextAlign

    ''' <summary>
    ''' Built in the constructor, then disposed and rebuilt at every Draw from _fontFamily,
    ''' _fontSize and _fontStyle.
    ''' </summary>
    Private _font As Font 'this is a special class for text (no need to access this outside this class)

#End Region
    ''' <summary>
    ''' Leaves the id, the font and all edge points at their defaults, unlike the other constructor;
    ''' Draw still works because it disposes with ?. and rebuilds the font.
    ''' </summary>
    Public Sub New()

    End Sub
#Region "Constructor"
    ''' <summary>
    ''' Sets style only, so the edge points stay at the origin until Apply, Parse or the point
    ''' setters place the shape. New FontFamily throws ArgumentException when the named family is
    ''' not installed, so an unknown fontName fails here rather than at draw time.
    ''' </summary>
    Public Sub New(text As String, fillColor As Color, borderColor As Color, borderWidth As Integer, opacity As Integer, fontName As String,
                   fontColor As Color, fontSize As Integer, fontStyle As FontStyle, fontOpacity As Integer, textAlign As TextAlign, borderDashStyle As Drawing2D.DashStyle)

        _id = Guid.NewGuid.ToString
        _stringText = text
        _fillColor = fillColor
        _borderColor = borderColor
        _borderThickness = borderWidth
        _borderDashStyle = borderDashStyle
        _fillOpacity = opacity
        _fontFamily = fontName
        _fontSize = fontSize
        _fontColor = fontColor
        _fontOpacity = fontOpacity
        _fontStyle = fontStyle
        _textAlign = textAlign
        _font = New System.Drawing.Font(New FontFamily(_fontFamily), _fontSize, _fontStyle)

        ' Every new shape gets a fresh GUID id and a default time range of 0 to 5 seconds.
        FromSec = 0
        ToSec = 5
    End Sub
#End Region


#Region "Properties"
    ''' <summary>
    ''' Setting a point changes only that field; centre, size and anchors are not recalculated,
    ''' which is why Clone copies those as well.
    ''' </summary>
    Public Property PtLeft As Point
        Get
            Return _ptLeft
        End Get
        Set(ByVal value As Point)
            _ptLeft = value
        End Set
    End Property

    Public Property PtTop As Point
        Get
            Return _ptTop
        End Get
        Set(ByVal value As Point)
            _ptTop = value
        End Set
    End Property

    Public Property PtRight As Point
        Get
            Return _ptRight
        End Get
        Set(ByVal value As Point)
            _ptRight = value
        End Set
    End Property

    Public Property PtBottom As Point
        Get
            Return _ptBottom
        End Get
        Set(ByVal value As Point)
            _ptBottom = value
        End Set
    End Property

    ''' <summary>
    ''' Recomputed from the edge points on every read, so it follows the current points without
    ''' caching.
    ''' </summary>
    Public Overrides ReadOnly Property ShapeBoundary As Rectangle
        Get
            Return GetShapeBoundary()
        End Get

    End Property


    Public Property StringText As String
        Get
            Return _stringText
        End Get
        Set(ByVal value As String)
            _stringText = value
        End Set
    End Property

    Public Property FontColor As Color
        Get
            Return _fontColor
        End Get
        Set(ByVal value As Color)
            _fontColor = value
        End Set
    End Property

    ''' <summary>
    ''' Changing size, family or style does not touch _font; Draw builds a new font from these
    ''' fields on its next call.
    ''' </summary>
    Public Property FontSize As Integer
        Get
            Return _fontSize
        End Get
        Set(ByVal value As Integer)
            _fontSize = value
        End Set
    End Property

    Public Property FontOpacity As Integer
        Get
            Return _fontOpacity
        End Get
        Set(ByVal value As Integer)
            _fontOpacity = value
        End Set
    End Property

    Public Property FontFamily As String
        Get
            Return _fontFamily
        End Get
        Set(ByVal value As String)
            _fontFamily = value
        End Set
    End Property

    Public Property FontStyle As FontStyle
        Get
            Return _fontStyle
        End Get
        Set(ByVal value As FontStyle)
            _fontStyle = value
        End Set
    End Property

    Public Property TextAlign As TextAlign
        Get
            Return _textAlign
        End Get
        Set(ByVal value As TextAlign)
            _textAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Example: left (50,100), right (250,100), top (150,60) and bottom (150,140) give location
    ''' (50,60) and size 200×80. If right.X is below left.X the width comes out negative, whereas
    ''' Draw normalises with Min and Abs.
    ''' </summary>
    Private Function GetShapeBoundary() As Rectangle

        Dim rect As Rectangle

        rect = New Rectangle
        rect.Location = New Point(_ptLeft.X, _ptTop.Y)
        rect.Size = New Size(_ptRight.X - _ptLeft.X, _ptBottom.Y - _ptTop.Y)

        Return rect

    End Function

#End Region
#Region "Generics"

    ''' <summary>
    ''' Places the four edge points half the current Size away from pt on each axis and then
    ''' rebuilds the handles without drawing. The Double from / is rounded to even when it is stored
    ''' in a Point. Example: centre X 100 with width 101 gives 49.5 and 150.5, stored as 50 and 150.
    ''' </summary>
    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
        _ptCenter = pt

        _ptLeft = New Point(_ptCenter.X - (Size.Width / 2), _ptCenter.Y)
        _ptRight = New Point((_ptCenter.X) + (Size.Width / 2), _ptCenter.Y)
        _ptTop = New Point(_ptCenter.X, (_ptCenter.Y) - (Size.Height / 2))
        _ptBottom = New Point(_ptCenter.X, (_ptCenter.Y) + (Size.Height / 2))

        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' Midpoint of the edge points, rounded to even when stored; for example, left.X 10 and right.X
    ''' 25 give 17.5, stored as 18.
    ''' </summary>
    Private Sub CalculateCenterPoint()
        _ptCenter = New Point

        _ptCenter.X = _ptLeft.X + ((_ptRight.X - _ptLeft.X) / 2)
        _ptCenter.Y = _ptTop.Y + ((_ptBottom.Y - _ptTop.Y) / 2)
        Console.WriteLine("New Central Point: " & _ptCenter.ToString)


    End Sub

    Private Sub SetNewPoints(rect As Rectangle)
        'this determines the Left,right,top,bottom point in the bounding box
        'after resizing and after drawing

        Dim ptList As List(Of PointF)

        ' The list is read as left, top, right, bottom, the same order in which SetAnchorPoints
        ' maps it to the LEFT, TOP_CENTER, RIGHT and BOTTOM_CENTER handles.
        ptList = CalculateEllipseTangentPoints(rect)

        _ptLeft = PointFToPoint(ptList(0))
        _ptTop = PointFToPoint(ptList(1))
        _ptRight = PointFToPoint(ptList(2))
        _ptBottom = PointFToPoint(ptList(3))

    End Sub

#End Region
#Region "Drawing"
    ''' <summary>
    ''' Rebuilds the brush and font, measures the string with that font so alignment follows the
    ''' real text extent, paints the box and then the text, and finally refreshes the handles when
    ''' the shape is selected.
    ''' </summary>
    Public Overrides Sub Draw(g As Graphics, Optional zoomFactor As Single = 1)

        'Draw path from our anchorpoints to get our bounds so we can render a string within this rectangle


        Dim fillBrush As SolidBrush
        Dim borderPen As Pen
        Dim rect As Rectangle
        Dim rPoint As Point
        Dim sizeText As SizeF
        Dim textPath As GraphicsPath
        Dim textStartPoint As Point

        'initialize
        fillBrush = New SolidBrush(Color.FromArgb(_fillOpacity, _fillColor))
        ' Opacities are used as alpha. Color.FromArgb throws for values outside 0–255. The brush
        ' and font of the last draw are let go before they are made again.
        _brushText?.Dispose()
        _brushText = New SolidBrush(Color.FromArgb(_fontOpacity, _fontColor))
        borderPen = New Pen(Color.FromArgb(_borderOpacity, _borderColor), _borderThickness)
        borderPen.DashStyle = _borderDashStyle

        _font?.Dispose()
        _font = New Font(_fontFamily, _fontSize, _fontStyle)

        ' The measured size only feeds GetTextStartPoint; the text is neither clipped nor wrapped,
        ' so a string larger than the box runs past its edges.
        sizeText = g.MeasureString(_stringText, _font)

        'determine textstartpoint
        textStartPoint = GetTextStartPoint(sizeText)

        ' Min and Abs keep the size positive even when left/right or top/bottom have crossed; for
        ' example, left.X 250 and right.X 50 still give X 50 and width 200.
        rPoint = New Point(Math.Min(_ptLeft.X, _ptRight.X), Math.Min(_ptTop.Y, _ptBottom.Y))
        rect = New Rectangle(rPoint, New Size(Math.Abs(_ptLeft.X - _ptRight.X), Math.Abs(_ptTop.Y - _ptBottom.Y)))
        textPath = New GraphicsPath
        ' The rectangle is always filled below; the border is drawn only when it has a thickness.
        textPath.AddRectangle(rect)
        If _borderThickness > 0 Then
            g.DrawPath(borderPen, textPath)
        End If

        ' Painted after the border, so an opaque fill covers the inner half of the border stroke,
        ' which GDI+ centres on the path by default.
        g.FillPath(fillBrush, textPath)

        ' Drawn last so the string sits above the fill.
        g.DrawString(_stringText, _font, _brushText, textStartPoint)

        textPath.Dispose()
        fillBrush.Dispose()
        borderPen.Dispose()

        ' Handles are recalculated here as well as drawn, so a selected shape's hit areas follow
        ' its current points.
        If _selected Then
            SetAnchorPoints(g)
        End If
    End Sub

    ''' <summary>
    ''' X comes from the left edge, the centre minus half the text width, or the right edge minus
    ''' the width; Y works the same way with top, centre and bottom. Example: MIDDLE_CENTER with
    ''' centre (150,100) and text 60×20 starts at (120,90). An alignment outside the nine cases
    ''' leaves (0,0).
    ''' </summary>
    Private Function GetTextStartPoint(ByVal sTextSize As SizeF) As Point
        'text should fit inside our textpath
        'so it has bounds
        'our boundary is our outer rectangle drawn by _ptLeft,_ptTop , etc
        'use textalign (how we want text to align inside our textpath
        'our textstartpoint
        'left
        'center
        'right

        Dim textStartPoint As Point

        textStartPoint = New Point

        Select Case _textAlign
            Case TextAlign.TOP_LEFT
                textStartPoint.X = _ptLeft.X
                textStartPoint.Y = _ptTop.Y
            Case TextAlign.TOP_CENTER
                textStartPoint.X = _ptCenter.X - (sTextSize.Width / 2)
                textStartPoint.Y = _ptTop.Y
            Case TextAlign.TOP_RIGHT
                textStartPoint.X = _ptRight.X - sTextSize.Width
                textStartPoint.Y = _ptTop.Y
            Case TextAlign.MIDDLE_LEFT
                textStartPoint.X = _ptLeft.X
                textStartPoint.Y = _ptCenter.Y - (sTextSize.Height / 2)
            Case TextAlign.MIDDLE_CENTER
                textStartPoint.X = _ptCenter.X - (sTextSize.Width / 2)
                textStartPoint.Y = _ptCenter.Y - (sTextSize.Height / 2)
            Case TextAlign.MIDDLE_RIGHT
                textStartPoint.X = _ptRight.X - sTextSize.Width
                textStartPoint.Y = _ptCenter.Y - (sTextSize.Height / 2)
            Case TextAlign.BOTTOM_LEFT
                textStartPoint.X = _ptLeft.X
                textStartPoint.Y = _ptBottom.Y - sTextSize.Height
            Case TextAlign.BOTTOM_CENTER
                textStartPoint.X = _ptCenter.X - (sTextSize.Width / 2)
                textStartPoint.Y = _ptBottom.Y - sTextSize.Height
            Case TextAlign.BOTTOM_RIGHT
                textStartPoint.X = _ptRight.X - sTextSize.Width
                textStartPoint.Y = _ptBottom.Y - sTextSize.Height
        End Select

        Return textStartPoint

    End Function

    ''' <summary>
    ''' Outlines each handle rectangle using the colour and thickness from the application settings;
    ''' it is only reached from SetAnchorPoints when that receives a Graphics.
    ''' </summary>
    Private Sub DrawAnchorPoints(g As Graphics)

        Dim anchorPen As Pen

        anchorPen = New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)

        For Each anchorRectangle As Anchor In _anchor
            g.DrawRectangle(anchorPen, anchorRectangle.objRectangle)
        Next
        anchorPen.Dispose()


    End Sub

    ''' <summary>
    ''' Tests against the padded rectangle from SetAnchorPoints, which extends 10 pixels past the
    ''' box on every side so handles on the edge still count; it reflects the last SetAnchorPoints
    ''' call.
    ''' </summary>
    Public Overrides Function WithinBoundaries(point As Point) As Boolean

        If _anchorBoundaries.Contains(point) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the first handle whose 10×10 square holds the point; when none does, it returns an
    ''' empty anchor of type None rather than Nothing, so callers test the type.
    ''' </summary>
    Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor

        For Each AnchorPoint As Anchor In _anchor
            If AnchorPoint.objRectangle.Contains(point) Then
                Return AnchorPoint
            End If
        Next

        Return New Anchor(New Rectangle, AnchorPointType.None)

    End Function

    ''' <summary>
    ''' The ellipse box starts at left.X and at left.Y minus half the height, so this assumes the
    ''' left point sits at the vertical middle of the box.
    ''' </summary>
    Public Sub SetAnchorPoints(g As Graphics)
        'it should be noted that the anchorpoints is dependent on the x1,y1 and x2,y2 of its bounding rectangle
        'to setup the anchorpoints for handles, we must first areas of each handles

        Dim size As Size
        Dim encloseRectPoint As Point
        Dim encloseBoundariesPoint As Point
        Dim arcRect As Rectangle
        Dim anchorBoundaries As Rectangle
        Dim ptls As List(Of PointF)

        size = CalculateSize(_ptTop, _ptBottom, _ptLeft, _ptRight)
        encloseRectPoint = New Point(_ptLeft.X, _ptLeft.Y - (size.Height / 2))
        ' The hit area lies 10 pixels outside the box on every side, hence the +20 below. Example:
        ' left (50,100) with size 200×80 gives the box at (50,60) and the hit area at (40,50),
        ' 220×100.
        encloseBoundariesPoint = New Point With {.X = _ptLeft.X - 10, .Y = _ptLeft.Y - (size.Height / 2) - 10}

        Dim anchorRectangleSize As Size

        Dim anchorPointOffset As Integer = 10

        anchorRectangleSize = New Size(anchorPointOffset, anchorPointOffset)

        arcRect = New Rectangle
        arcRect.Location = encloseRectPoint
        arcRect.Size = size


        anchorBoundaries = New Rectangle(encloseBoundariesPoint, New Size(size.Width + 20, size.Height + 20))

        _anchorBoundaries = anchorBoundaries


        ptls = CalculateEllipseTangentPoints(arcRect)

        ' Cleared first so that repeated calls replace the four handles rather than adding to
        ' them.
        _anchor.Clear()
        Dim i As Integer
        Dim anchorPoint As Anchor

        For Each ptf As PointF In ptls
            Dim pt As Point = PointFToPoint(ptf)
            ' Shifting by half the handle size centres each 10×10 square on its tangent point; for
            ' example, tangent (50,100) gives a square at (45,95).
            pt.X -= anchorPointOffset / 2
            pt.Y -= anchorPointOffset / 2

            ' The position in the list decides the handle type: 0 left, 1 top, 2 right, 3 bottom.
            Select Case i
                Case 0
                    'left
                    Dim rect As New Rectangle(pt, anchorRectangleSize)
                    anchorPoint = New Anchor(rect, AnchorPointType.LEFT)
                Case 1
                    'top
                    Dim rect As New Rectangle(pt, anchorRectangleSize)
                    anchorPoint = New Anchor(rect, AnchorPointType.TOP_CENTER)
                Case 2
                    'right
                    Dim rect As New Rectangle(pt, anchorRectangleSize)
                    anchorPoint = New Anchor(rect, AnchorPointType.RIGHT)
                Case 3
                    'bottom
                    Dim rect As New Rectangle(pt, anchorRectangleSize)
                    anchorPoint = New Anchor(rect, AnchorPointType.BOTTOM_CENTER)
            End Select

            i += 1

            _anchor.Add(anchorPoint)

        Next

        ' With Nothing only the geometry is rebuilt, which is how Parse, Apply and
        ' CalculateAnchorPointFromNewCenterPoint call it.
        If Not g Is Nothing Then
            DrawAnchorPoints(g)
        End If

    End Sub

    ''' <summary>
    ''' Ellipse test inscribed in the box at left.X, top.Y with the stored _size, not the painted
    ''' rectangle, so the box corners report False. Example: a 200×80 box at (50,60) has centre
    ''' (150,100); point (240,100) gives 0.81 and is inside, while (245,135) gives 0.90+0.77, above
    ''' 1, and is outside.
    ''' </summary>
    Public Overrides Function ContainsPoint(point As Point) As Boolean
        Dim ptCenter = New PointF(_ptLeft.X + (_size.Width / 2), _ptTop.Y + (_size.Height / 2))

        ' Calculate the semi-major and semi-minor axes of the ellipse
        Dim radiusX As Double = _size.Width / 2
        Dim radiusY As Double = _size.Height / 2

        ' Calculate the coordinates relative to the center of the ellipse
        Dim x As Double = point.X - ptCenter.X
        Dim y As Double = point.Y - ptCenter.Y

        ' Check if the point lies within or on the boundaries of the ellipse
        Return ((x * x) / (radiusX * radiusX)) + ((y * y) / (radiusY * radiusY)) <= 1
    End Function

    Public Overrides Sub MoveTo(newLocation As Point)
        ' Moves only when the target centre is non-negative on both axes and ignores the call
        ' otherwise. Handles are not rebuilt here; Draw refreshes them when the shape is selected.
        If newLocation.X >= 0 And newLocation.Y >= 0 Then

            ' The four bounding points move by the same offset as the centre.
            Dim oldCenter As Point

            oldCenter = _ptCenter

            ' Example: centre (100,50) moved to (120,40) gives dx 20 and dy -10, so left (60,50)
            ' becomes (80,40).
            Dim dx As Integer = newLocation.X - oldCenter.X
            Dim dy As Integer = newLocation.Y - oldCenter.Y

            _ptCenter.X = oldCenter.X + dx
            _ptCenter.Y = oldCenter.Y + dy

            _ptLeft.X += dx
            _ptLeft.Y += dy
            _ptRight.X += dx
            _ptRight.Y += dy
            _ptTop.X += dx
            _ptTop.Y += dy
            _ptBottom.X += dx
            _ptBottom.Y += dy

        End If

    End Sub

    ''' <summary>
    ''' Only the dragged edge changes; the new point is held in a local first so it can be rejected.
    ''' The (-1,-1) values mark the points that were not dragged.
    ''' </summary>
    Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, g As Graphics)
        Dim ptLeft, ptTop, ptRight, ptBottom As Point
        ptLeft = New Point(-1, -1)
        ptTop = New Point(-1, -1)
        ptRight = New Point(-1, -1)
        ptBottom = New Point(-1, -1)
        Dim width, height As Integer
        'since text is dependent on the boundaries
        'if boundaries changes, we simply get textstartpoint again
        'no need to recalculate text string as this is dynamic not static 

        Select Case whichPoint
            ' Width is measured from the new point while the other axis keeps its current extent,
            ' so the positivity check below covers both axes.
            Case AnchorPointType.LEFT
                'pt is our new ptLeft
                ptLeft = point
                width = _ptRight.X - ptLeft.X
                height = _ptBottom.Y - _ptTop.Y

            Case AnchorPointType.TOP_CENTER
                'pt is our new _ptTop
                ptTop = point
                height = _ptBottom.Y - ptTop.Y
                width = _ptRight.X - _ptLeft.X

            Case AnchorPointType.RIGHT
                'pt is our new _ptRight
                ptRight = point
                width = ptRight.X - _ptLeft.X
                height = _ptBottom.Y - _ptTop.Y

            Case AnchorPointType.BOTTOM_CENTER
                'pt is our new _ptBottom
                ptBottom = point
                height = ptBottom.Y - _ptTop.Y
                width = _ptRight.X - _ptLeft.X

            ' CENTER, TOP_LEFT and any other type leave width and height at zero, so the check
            ' below rejects them and nothing changes.
            Case AnchorPointType.CENTER

            Case AnchorPointType.TOP_LEFT


        End Select

        ' Rejects drags that would cross or collapse onto the opposite edge. With left.X 50 and
        ' right.X 250, dragging RIGHT to X 40 gives width -10 and is ignored; X 300 gives 250 and
        ' is kept.
        If width > 0 AndAlso height > 0 Then
            If Not ptLeft.X = -1 Then
                _ptLeft = ptLeft
            End If

            If Not ptRight.X = -1 Then
                _ptRight = ptRight
            End If

            If Not ptTop.X = -1 Then
                _ptTop = ptTop
            End If

            If Not ptBottom.X = -1 Then
                _ptBottom = ptBottom
            End If


            ' Size, centre, edge points and handles are refreshed in that order: SetNewPoints
            ' needs the rectangle built from the new size, and the handles need the final points.
            _size = CalculateSize(_ptTop, _ptBottom, _ptLeft, _ptRight)

            Dim bound As Rectangle

            bound = CreateRectangle(_ptLeft.X, _ptTop.Y, _size.Width, _size.Height)

            CalculateCenterPoint()
            SetNewPoints(bound) 'for curvating
            SetAnchorPoints(g)

        End If
    End Sub

#End Region


#Region "Code Maintenance and Utilities"

    ''' <summary>
    ''' The clone gets a new id from the constructor, and this shape's FromSec, ToSec and
    ''' BorderOpacity.
    ''' </summary>
    Public Overrides Function Clone() As Object

        ' Style passes through the constructor and geometry is copied afterwards; the anchor list
        ' is a new list holding the same elements as this shape's.
        Dim t As New ShapeText(_stringText, _fillColor, _borderColor, _borderThickness, _fillOpacity,
                               _fontFamily, _fontColor, _fontSize, _fontStyle, _fontOpacity, _textAlign, _borderDashStyle)

        t.PtBottom = _ptBottom
        t.PtTop = _ptTop
        t.PtCenter = _ptCenter
        t.PtLeft = _ptLeft
        t.PtRight = _ptRight
        t.Anchor = New List(Of Anchor)(_anchor)
        t.AnchorBoundaries = _anchorBoundaries
        t.Size = _size
        t.FromSec = FromSec
        t.ToSec = ToSec
        t.BorderOpacity = _borderOpacity

        Return t

    End Function

    ''' <summary>
    ''' Turns a drag from ptStart to ptEnd into the box; only X decides which of the two points is
    ''' used as the corner.
    ''' </summary>
    Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)
        Dim topLeft As Point
        Dim bottomRight As Point

        If ptStart.X > ptEnd.X Then
            topLeft = ptEnd
            bottomRight = ptStart
        Else
            topLeft = ptStart
            bottomRight = ptEnd
        End If

        ' _ptCenter briefly holds the corner as the rectangle's location. CalculateCenterPoint
        ' replaces it with the real centre only after SetNewPoints has placed the edge points, so
        ' this order must be kept.
        _ptCenter = topLeft
        _size = CalculateSize(topLeft, bottomRight)

        Dim rect As Rectangle

        rect = New Rectangle(_ptCenter, _size)

        SetNewPoints(rect)
        CalculateCenterPoint()
        SetAnchorPoints(Nothing)

    End Sub

    ''' <summary>
    ''' Reads identity and time range from attributes, then each property child by name and value.
    ''' Unknown names are ignored and order does not matter; Integer.Parse and Enum.Parse throw on
    ''' malformed values, leaving the shape partly filled.
    ''' </summary>
    Public Overrides Sub Parse(objNav As XPathNavigator)
        Dim attName As String
        Dim attValue As String

        _id = objNav.GetAttribute("id", "")
        _parentId = objNav.GetAttribute("parentid", "")
        _index = objNav.GetAttribute("index", "")
        FromSec = objNav.GetAttribute("start", "")
        ToSec = objNav.GetAttribute("end", "")
        Dim propertyIterator As XPathNodeIterator = objNav.Select("property")

        While propertyIterator.MoveNext()
            Dim propertyNav As XPathNavigator = propertyIterator.Current
            attName = propertyNav.GetAttribute("name", "")
            attValue = propertyNav.GetAttribute("value", "")

            Select Case attName
                Case "PtLeft"
                    _ptLeft = ParsePoint(attValue)
                Case "PtCenter"
                    _ptCenter = ParsePoint(attValue)
                Case "PtRight"
                    _ptRight = ParsePoint(attValue)
                Case "PtTop"
                    _ptTop = ParsePoint(attValue)
                Case "PtBottom"
                    _ptBottom = ParsePoint(attValue)
                Case "Size"
                    _size = ParseSize(attValue)
                Case "ShapeBoundary"
                    GetShapeBoundary()


                Case "BorderOpacity"
                    _borderOpacity = Integer.Parse(attValue)
                Case "BorderThickness"
                    _borderThickness = Integer.Parse(attValue)
                Case "BorderColor"
                    _borderColor = ParseColor(attValue)
                Case "BorderDashStyle"
                    _borderDashStyle = [Enum].Parse(GetType(DashStyle), attValue)

                Case "FillColor"
                    _fillColor = ParseColor(attValue)
                Case "FillOpacity"
                    _fillOpacity = Integer.Parse(attValue)

                Case "FontColor"
                    _fontColor = ParseColor(attValue)

                Case "FontFamily"
                    _fontFamily = attValue

                Case "FontSize"
                    _fontSize = Integer.Parse(attValue)

                Case "FontStyle"
                    _fontStyle = [Enum].Parse(GetType(FontStyle), attValue)

                Case "FontOpacity"
                    _fontOpacity = Integer.Parse(attValue)

                Case "TextAlign"
                    _textAlign = [Enum].Parse(GetType(TextAlign), attValue)

                Case "StringText"
                    _stringText = attValue

            End Select

        End While

        ' The handles and hit area are rebuilt from the parsed points; SetAnchorPoints derives its
        ' size from the points, not from the parsed _size.
        SetExactPoints(_ptLeft, _ptTop, _ptRight, _ptBottom, _ptCenter)
        SetAnchorPoints(Nothing)
    End Sub

    ''' <summary>
    ''' Expects five points in the order left, top, right, bottom, centre; passing fewer throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private Sub SetExactPoints(ParamArray pts() As Point)
        'only use if you want to set value for points which came from parsing 
        _ptLeft = pts(0)
        _ptTop = pts(1)
        _ptRight = pts(2)
        _ptBottom = pts(3)
        _ptCenter = pts(4)

    End Sub

#End Region
End Class
End Namespace
