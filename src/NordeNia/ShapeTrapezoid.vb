' Models a four-cornered shape whose corners can be dragged independently, draws it as a filled
' and outlined polygon, and loads it from XML property elements. Apply builds the first
' axis-aligned rectangle from a drag, Resize moves a single corner, and MoveTo or
' CalculateAnchorPointFromNewCenterPoint shift the shape by its centre. After any of these,
' SetAnchorPoints must run so the corner handles and the padded boundary match the corners,
' because WithinBoundaries, ShapeBoundary and GetActiveAnchorPoint read only that cached state.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Xml.XPath

Namespace NordeNia
Public Class ShapeTrapezoid
	Inherits ShapeBase

	''' <summary>
	''' The corners are stored separately rather than as a rectangle, so the shape need not stay
	''' axis-aligned; SetNewPoints treats a corner at (0,0) as unset.
	''' </summary>
	Private _ptTopLeft As Point
	Private _ptTopRight As Point
	Private _ptBottomLeft As Point
	Private _ptBottomRight As Point

	''' <summary>
	''' ReadOnly only affects the property grid; Clone still assigns the corners through these
	''' setters.
	''' </summary>
	<CategoryAttribute("Points"), [ReadOnly](True)> Public Property PtTopLeft As Point
		Get
			Return _ptTopLeft
		End Get
		Set(value As Point)
			_ptTopLeft = value
		End Set
	End Property

	<CategoryAttribute("Points"), [ReadOnly](True)> Public Property PtTopRight As Point
		Get
			Return _ptTopRight
		End Get
		Set(value As Point)
			_ptTopRight = value
		End Set
	End Property

	<CategoryAttribute("Points"), [ReadOnly](True)> Public Property PtBottomLeft As Point
		Get
			Return _ptBottomLeft
		End Get
		Set(value As Point)
			_ptBottomLeft = value
		End Set
	End Property

	<CategoryAttribute("Points"), [ReadOnly](True)> Public Property PtBottomRight As Point
		Get
			Return _ptBottomRight
		End Get
		Set(value As Point)
			_ptBottomRight = value
		End Set
	End Property

	''' <summary>
	''' Returns the boundary cached by the last SetAnchorPoints call, which starts 10 above and left
	''' of the minimum corner point and is 20 larger than the computed size.
	''' </summary>
	<Browsable(False)> Public Overrides ReadOnly Property ShapeBoundary As Rectangle
		Get
			Return _anchorBoundaries
		End Get
	End Property

	''' <summary>
	''' Sets no id or styling; Parse assigns them from the XML.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Each shape built this way, clones included, gets a fresh GUID id, and FromSec and ToSec
	''' start at 0 and 5.
	''' </summary>
	Public Sub New(fillColor As Color, fillOpacity As Integer, borderColor As Color, borderWidth As Integer, borderOpacity As Integer, borderDashStyle As DashStyle)
		_id = Guid.NewGuid.ToString()
		_fillColor = fillColor
		_fillOpacity = fillOpacity
		_borderColor = borderColor
		_borderThickness = borderWidth
		_borderOpacity = borderOpacity
		_borderDashStyle = borderDashStyle
		FromSec = 0
		ToSec = 5

	End Sub

	''' <summary>
	''' The polygon goes top-left, top-right, bottom-right, bottom-left so its edges follow the
	''' outline without crossing. The opacities are used as alpha, so they must be 0 to 255 or
	''' Color.FromArgb throws.
	''' </summary>
	Public Overrides Sub Draw(g As Graphics, Optional zoomFactor As Single = 1)
		Using path As New GraphicsPath()
			path.AddPolygon(New Point() {_ptTopLeft, _ptTopRight, _ptBottomRight, _ptBottomLeft})
			Dim clrFill As Color = Color.FromArgb(_fillOpacity, _fillColor)
			Using brush As New SolidBrush(clrFill)
				g.FillPath(brush, path)
			End Using

			Dim clrBorder As Color = Color.FromArgb(_borderOpacity, _borderColor)
			Using pen As New Pen(clrBorder, _borderThickness)
				pen.DashStyle = _borderDashStyle
				g.DrawPath(pen, path)
			End Using
		End Using

		' The handles are rebuilt from the current corners before drawing, so they follow any
		' corner change since the last paint.
		If _selected Then
			SetAnchorPoints(g)
			DrawAnchorPoints(g)
		End If
	End Sub

	Private Sub DrawAnchorPoints(g As Graphics)
		Dim pen As New Pen(My.Settings.U_ANCHOR_POINT_COLOR, My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS)
		For Each objAnchorPoint As Anchor In _anchor
			g.DrawRectangle(pen, objAnchorPoint.objRectangle)
		Next
		pen.Dispose()
	End Sub

	''' <summary>
	''' Hit-tests the padded handle rectangle, so points in the margin around the corners also
	''' count; ContainsPoint tests the polygon itself.
	''' </summary>
	Public Overrides Function WithinBoundaries(point As Point) As Boolean
		If _anchorBoundaries.Contains(point) Then
			Return True
		End If
		Return False
	End Function

	Protected Overrides Function CalculateSize() As Size
		Dim nWidth As Double = GetMaxWidth(New Point() {_ptTopLeft, _ptTopRight, _ptBottomLeft, _ptBottomRight})
		Dim nHeight As Double = GetMaxHeight(New Point() {_ptTopLeft, _ptTopRight, _ptBottomLeft, _ptBottomRight})
		Return New Size(nWidth, nHeight)
	End Function

	Public Overrides Function ContainsPoint(point As Point) As Boolean
		Using path As New GraphicsPath()
			path.AddPolygon(New Point() {_ptTopLeft, _ptTopRight, _ptBottomRight, _ptBottomLeft})
			Return path.IsVisible(point)
		End Using
	End Function

	''' <summary>
	''' The new location becomes the new centre, and the offset from the old centre moves every
	''' corner equally. With centre (50,50) and newLocation (60,45), the offset is (10,-5). A
	''' location with a negative coordinate leaves the shape unmoved.
	''' </summary>
	Public Overrides Sub MoveTo(newLocation As Point)
		If newLocation.X < 0 Or newLocation.Y < 0 Then
			Return
		End If
		Dim diff = New Point(newLocation.X - _ptCenter.X, newLocation.Y - _ptCenter.Y)
		_ptCenter.X += diff.X
		_ptCenter.Y += diff.Y
		_ptTopLeft.X += diff.X
		_ptTopLeft.Y += diff.Y

		_ptTopRight.X += diff.X
		_ptTopRight.Y += diff.Y

		_ptBottomLeft.X += diff.X
		_ptBottomLeft.Y += diff.Y

		_ptBottomRight.X += diff.X
		_ptBottomRight.Y += diff.Y
	End Sub

	''' <summary>
	''' Corners still at (0,0) are first derived from the top-left and the rectangle size, and then
	''' the top-left moves to rect.Location. Any corner that now coincides with the top-left is
	''' pushed to the matching rectangle corner, so handles don't stack. With top-left (10,10) and a
	''' 40x20 rect, an unset top-right becomes (50,10).
	''' </summary>
	Private Sub SetNewPoints(rect As Rectangle)
		If _ptTopRight.X = 0 And _ptTopRight.Y = 0 Then
			_ptTopRight.X = _ptTopLeft.X + rect.Width
			_ptTopRight.Y = _ptTopLeft.Y
		End If

		If _ptBottomLeft.X = 0 And _ptBottomLeft.Y = 0 Then
			_ptBottomLeft.X = _ptTopLeft.X
			_ptBottomLeft.Y = _ptTopLeft.Y + rect.Height
		End If

		If _ptBottomRight.X = 0 And _ptBottomRight.Y = 0 Then
			_ptBottomRight.X = _ptBottomLeft.X + rect.Width
			_ptBottomRight.Y = _ptBottomLeft.Y
		End If

		_ptTopLeft = rect.Location

		If (_ptTopLeft = _ptTopRight) Then
			_ptTopRight = New Point(rect.Location.X + rect.Width, rect.Location.Y)
		End If

		If (_ptTopLeft = _ptBottomLeft) Then
			_ptBottomLeft = New Point(rect.Location.X, rect.Location.Y + rect.Height)
		End If

		If (_ptTopLeft = _ptBottomRight) Then
			_ptBottomRight = New Point(rect.Location.X + rect.Width, rect.Location.Y + rect.Height)
		End If
		Console.WriteLine(_ptTopLeft)
		Console.WriteLine(_ptTopRight)
		Console.WriteLine(_ptBottomLeft)
		Console.WriteLine(_ptBottomRight)
	End Sub

	Public Sub SetAnchorPoints(g As Graphics)
		' A zero width becomes 100, so a shape whose corners share one x still gets a usable
		' boundary.
		Dim shapeSize As Size = CalculateSize()
		If shapeSize.Width = 0 Then
			shapeSize = New Size(100, shapeSize.Height)
		End If
		Dim startLocation = GetMinPoint(New Point() {_ptTopLeft, _ptBottomLeft, _ptTopRight, _ptBottomRight})
		Dim startAnchorLocation = New Point()
		startAnchorLocation.X = startLocation.X - 10
		startAnchorLocation.Y = startLocation.Y - 10
		Dim nAnchorWidth As Integer = 10
		Dim sizeAnchor As New Size(nAnchorWidth, nAnchorWidth)
		' A minimum point of (100,50) with size 80x40 gives a boundary at (90,40) sized 100x60.
		_anchorBoundaries = New Rectangle(startAnchorLocation, New Size(shapeSize.Width + 20, shapeSize.Height + 20))
		Dim lstPoints = New List(Of Point)()
		lstPoints.AddRange({_ptTopLeft, _ptTopRight, _ptBottomLeft, _ptBottomRight})
		_anchor.Clear()
		Dim index As Integer
		Dim objAnchor As Anchor
		Dim anchorRect As Rectangle

		' The list order top-left, top-right, bottom-left, bottom-right must match the index cases
		' below, which give each 10x10 handle its anchor type. Point is a structure, so shifting
		' pt by 5 to centre the handle leaves the stored corners unchanged.
		For Each pt As Point In lstPoints

			pt.X = pt.X - (nAnchorWidth / 2)
			pt.Y = pt.Y - (nAnchorWidth / 2)
			Select Case index
				Case 0
					anchorRect = New Rectangle(pt, sizeAnchor)
					objAnchor = New Anchor(anchorRect, AnchorPointType.FLEX_TOP_LEFT)
					Exit Select
				Case 1
					anchorRect = New Rectangle(pt, sizeAnchor)
					objAnchor = New Anchor(anchorRect, AnchorPointType.FLEX_TOP_RIGHT)
					Exit Select
				Case 2
					anchorRect = New Rectangle(pt, sizeAnchor)
					objAnchor = New Anchor(anchorRect, AnchorPointType.FLEX_BOTTOM_LEFT)
					Exit Select
				Case 3
					anchorRect = New Rectangle(pt, sizeAnchor)
					objAnchor = New Anchor(anchorRect, AnchorPointType.FLEX_BOTTOM_RIGHT)
					Exit Select
			End Select
			index += 1
			_anchor.Add(objAnchor)
		Next
		' Handles are drawn only when a Graphics is given; Parse, Apply and centre moves pass
		' Nothing so that only the state is refreshed.
		If g IsNot Nothing Then
			DrawAnchorPoints(g)
		End If
	End Sub

	''' <summary>
	''' The first handle containing the point wins. On a miss, an anchor of type None with an empty
	''' rectangle comes back instead of Nothing, so callers test the type.
	''' </summary>
	Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor
		For Each objAnchor As Anchor In _anchor
			If objAnchor.objRectangle.Contains(point) Then
				Return objAnchor
			End If
		Next
		Return New Anchor(New Rectangle(), AnchorPointType.None)
	End Function

	''' <summary>
	''' Only the dragged corner moves. Then the size, the corners, the centre and the handles are
	''' recomputed in that order, because SetNewPoints needs the new size and the handles need the
	''' final corners.
	''' </summary>
	Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, g As Graphics)
		Select Case whichPoint
			Case AnchorPointType.FLEX_TOP_LEFT
				_ptTopLeft = point
			Case AnchorPointType.FLEX_TOP_RIGHT
				_ptTopRight = point
			Case AnchorPointType.FLEX_BOTTOM_LEFT
				_ptBottomLeft = point
			Case AnchorPointType.FLEX_BOTTOM_RIGHT
				_ptBottomRight = point
		End Select
		_size = CalculateSize()
		SetNewPoints(New Rectangle(_ptTopLeft, _size))
		CalculateCenterPoint()
		SetAnchorPoints(g)
	End Sub

	''' <summary>
	''' The anchor list is copied into a new list rather than shared, and the clone gets its own new
	''' id from the constructor.
	''' </summary>
	Public Overrides Function Clone() As Object
		Return New ShapeTrapezoid(_fillColor, _fillOpacity, _borderColor, _borderThickness, _borderOpacity, _borderDashStyle) With {
			.PtTopLeft = _ptTopLeft,
			.PtTopRight = _ptTopRight,
			.PtBottomLeft = _ptBottomLeft,
			.PtBottomRight = _ptBottomRight,
			.PtCenter = _ptCenter,
			.Anchor = New List(Of Anchor)(_anchor),
			.AnchorBoundaries = _anchorBoundaries,
			.Size = _size,
			.FromSec = FromSec,
			.ToSec = ToSec
		}
	End Function

	''' <summary>
	''' The start and end attributes are converted to FromSec and ToSec, so they must be numeric.
	''' Properties with unknown names are skipped, and corners that are absent keep their prior
	''' values.
	''' </summary>
	Public Overrides Sub Parse(objNav As XPathNavigator)
		Me._id = objNav.GetAttribute("id", "")

		Me._parentId = objNav.GetAttribute("parentid", "")
		Me._index = objNav.GetAttribute("index", "")
		Me.FromSec = objNav.GetAttribute("start", "")
		Me.ToSec = objNav.GetAttribute("end", "")

		Dim eleProperties As XPathNodeIterator = objNav.[Select]("property")
		Dim strPropName As String
		Dim strPropValue As String
		While eleProperties.MoveNext()
			strPropName = eleProperties.Current.GetAttribute("name", "")
			strPropValue = eleProperties.Current.GetAttribute("value", "")
			Select Case strPropName

				Case "PtTopLeft"
					Me._ptTopLeft = Utilities.ParsePoint(strPropValue)
				Case "PtCenter"
					Me._ptCenter = Utilities.ParsePoint(strPropValue)
				Case "PtTopRight"
					Me._ptTopRight = Utilities.ParsePoint(strPropValue)
				Case "PtBottomLeft"
					Me._ptBottomLeft = Utilities.ParsePoint(strPropValue)

				Case "PtBottomRight"
					Me._ptBottomRight = Utilities.ParsePoint(strPropValue)
				Case "Size"
					Me._size = Utilities.ParseSize(strPropValue)
				Case "BorderOpacity"
					Me._borderOpacity = Integer.Parse(strPropValue)

				Case "BorderThickness"
					Me._borderThickness = Integer.Parse(strPropValue)


				Case "BorderColor"
					Me._borderColor = Utilities.ParseColor(strPropValue)

				Case "BorderDashStyle"
					Me._borderDashStyle = [Enum].Parse(GetType(DashStyle), strPropValue)

				Case "FillColor"
					Me._fillColor = Utilities.ParseColor(strPropValue)

				Case "FillOpacity"
					Me._fillOpacity = Integer.Parse(strPropValue)



			End Select
		End While
		' Handles are built without drawing, so hit-testing works as soon as the shape is loaded.
		SetExactPoints(_ptTopLeft, _ptTopRight, _ptBottomRight, _ptBottomLeft, _ptCenter)
		SetAnchorPoints(Nothing)
	End Sub

	''' <summary>
	''' The arguments must come as top-left, top-right, bottom-right, bottom-left and centre, which
	''' is a different order from the handle list.
	''' </summary>
	Private Sub SetExactPoints(ParamArray pts As Point())
		_ptTopLeft = pts(0)
		_ptTopRight = pts(1)
		_ptBottomRight = pts(2)
		_ptBottomLeft = pts(3)
		_ptCenter = pts(4)
	End Sub

	''' <summary>
	''' A drag from (10,20) to (110,80) gives the other corners (110,20) and (10,80).
	''' </summary>
	Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)
		_ptTopLeft = ptStart
		_ptBottomRight = ptEnd
		_ptTopRight = New Point(_ptBottomRight.X, _ptTopLeft.Y)
		_ptBottomLeft = New Point(_ptTopLeft.X, _ptBottomRight.Y)
		' The size is kept, so that a move by the centre rebuilds the corners around it.
		_size = CalculateSize()
		Console.WriteLine(_ptTopLeft)
		Console.WriteLine(_size)
		CalculateCenterPoint()
		SetAnchorPoints(Nothing)
	End Sub

	''' <summary>
	''' X is the middle of the top edge and y is the middle of the right edge, which is the true
	''' centre only while the shape is a rectangle; for (10,20) to (110,80) it is (60,50).
	''' </summary>
	Private Sub CalculateCenterPoint()
		_ptCenter = New Point
		_ptCenter.X = _ptTopLeft.X + ((_ptTopRight.X - _ptTopLeft.X) / 2)
		_ptCenter.Y = _ptTopRight.Y + ((_ptBottomRight.Y - _ptTopRight.Y) / 2)
	End Sub

	''' <summary>
	''' Rebuilds the corners as an axis-aligned rectangle of the stored size around the new centre,
	''' so any slant from corner drags is dropped. Centre (100,100) with size 60x40 gives top-left
	''' (70,80) and bottom-right (130,120).
	''' </summary>
	Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
		_ptCenter = pt
		_ptTopLeft = New Point(_ptCenter.X - (_size.Width / 2), _ptCenter.Y - (_size.Height / 2))
		_ptBottomLeft = New Point(_ptCenter.X - (_size.Width / 2), _ptCenter.Y + (_size.Height / 2))

		_ptTopRight = New Point(_ptCenter.X + (_size.Width / 2), _ptCenter.Y - (_size.Height / 2))
		_ptBottomRight = New Point(_ptCenter.X + (_size.Width / 2), _ptCenter.Y + (_size.Height / 2))
		SetAnchorPoints(Nothing)

	End Sub

End Class
End Namespace
