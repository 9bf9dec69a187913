' Defines an abstract base class for drawable, selectable shapes. It holds the style, geometry,
' selection and timing state shared by every shape and exposes it as properties for a property
' grid. Derived classes supply drawing, moving, resizing, hit testing, cloning and parsing. The
' base adds point and rectangle helpers and serializes any shape to XML by reflection. Both
' WriteXml overloads write six identity attributes and then one property element per remaining
' public property, and nest a shape network's Nodes and Connections by calling the writer overload
' on each item.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Xml

Namespace NordeNia
''' <summary>
''' Derived classes inherit the fields below directly. Of them, only the timing pair _start and _end
''' is private and reachable through FromSec and ToSec alone.
''' </summary>
Public MustInherit Class ShapeBase
    Implements ICloneable

#Region "Members"
    ' Protected Member 
    Protected _index As Integer
    Protected _id As String
    Protected _parentId As String
    Private _start As Integer
    Private _end As Integer
    Protected _fillColor As Color
    ''' <summary>
    ''' Both opacities start at 255, the top of the 0 to 255 range that the FillOpacity setter
    ''' enforces.
    ''' </summary>
    Protected _fillOpacity As Integer = 255
    Protected _borderColor As Color
    Protected _borderThickness As Integer
    Protected _borderOpacity As Integer = 255
    Protected _borderDashStyle As Drawing2D.DashStyle
    Protected _ptCenter As Point
    Protected _size As Size
    ''' <summary>
    ''' The list is created with the instance, so Anchor is empty rather than Nothing until a caller
    ''' assigns another list.
    ''' </summary>
    Protected _anchor As New List(Of Anchor)
    Protected _anchorBoundaries As Rectangle
    ''' <summary>
    ''' Stays Nothing until something assigns it.
    ''' </summary>
    Protected _selectedAnchor As Anchor
    Protected _selected As Boolean
#End Region

#Region "Constructor / Destructor"
#End Region

#Region "Abstract Base Methods"
    ''' <summary>
    ''' Geometry and behaviour are left to each concrete shape. The base only stores state and
    ''' offers helpers that these overrides can build on.
    ''' </summary>
    Public MustOverride Sub Draw(g As Graphics, Optional zoomFactor As Single = 1.0F)
    Public MustOverride Sub MoveTo(ByVal newLocation As Point)
    Public MustOverride Sub Resize(ByVal point As Point, ByVal whichPoint As AnchorPointType, ByVal g As Graphics)
    Public MustOverride Sub Apply(ByVal ptStart As Point, ByVal ptEnd As Point)

    Public MustOverride Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)
    Public MustOverride Function ContainsPoint(point As Point) As Boolean
    Public MustOverride Function WithinBoundaries(point As Point) As Boolean
    Public MustOverride Function GetActiveAnchorPoint(ByVal point As Point) As Anchor
    Public MustOverride Function Clone() As Object Implements ICloneable.Clone

    Public MustOverride ReadOnly Property ShapeBoundary As Rectangle
#End Region

#Region "Properties"
    ''' <summary>
    ''' Category and ReadOnly affect only how a property grid shows the value. The setter stays
    ''' usable from code, as it is for every ReadOnly(True) property here.
    ''' </summary>
    <System.ComponentModel.Category("Dimension")>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Size As Size
        Get
            Return _size
        End Get
        Set(value As Size)
            _size = value
        End Set
    End Property

    <System.ComponentModel.Category("Style Border")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property BorderOpacity As Integer
        Get
            Return _borderOpacity
        End Get
        Set(value As Integer)
            _borderOpacity = value
        End Set
    End Property

    <System.ComponentModel.Category("Style Fill")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property FillColor As Color
        Get
            Return _fillColor
        End Get
        Set(value As Color)
            _fillColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Style Border")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Style Border")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property BorderThickness As Integer
        Get
            Return _borderThickness
        End Get
        Set(value As Integer)
            _borderThickness = value
        End Set
    End Property

    <System.ComponentModel.Category("Style Border")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property BorderDashStyle As DashStyle
        Get
            Return _borderDashStyle
        End Get
        Set(value As DashStyle)
            _borderDashStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this one clamps: 300 is stored as 255 and -5 as 0, so the fill
    ''' alpha always fits a byte.
    ''' </summary>
    <System.ComponentModel.Category("Style Fill")>
    <System.ComponentModel.ReadOnly(False)>
    Public Overridable Property FillOpacity As Integer
        Get
            Return _fillOpacity
        End Get
        Set(value As Integer)
            If (value < 0) Then
                _fillOpacity = 0
            ElseIf (value > 255) Then
                _fillOpacity = 255
            Else
                _fillOpacity = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Browsable(False) hides this and the other runtime-only properties from the grid, and both
    ''' WriteXml overloads skip them too.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property Anchor As List(Of Anchor)
        Get
            Return _anchor
        End Get
        Set(value As List(Of Anchor))
            _anchor = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property Selected As Boolean
        Get
            Return _selected
        End Get
        Set(value As Boolean)
            _selected = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property SelectedAnchor As Anchor
        Get
            Return _selectedAnchor
        End Get
        Set(value As Anchor)
            _selectedAnchor = value
        End Set
    End Property

    <System.ComponentModel.Category("Indicies")>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Id As String
        Get
            Return _id
        End Get
        Set(value As String)
            _id = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property AnchorBoundaries As Rectangle
        Get
            Return _anchorBoundaries
        End Get
        Set(value As Rectangle)
            _anchorBoundaries = value
        End Set
    End Property

    <System.ComponentModel.Category("Points")>
    <System.ComponentModel.ReadOnly(True)>
    Public Property PtCenter As Point
        Get
            Return _ptCenter
        End Get
        Set(value As Point)
            _ptCenter = value
        End Set
    End Property

    <System.ComponentModel.Category("Indicies")>
    <System.ComponentModel.ReadOnly(True)>
    Public Property Index As Integer
        Get
            Return _index
        End Get
        Set(value As Integer)
            _index = value
        End Set
    End Property

    <System.ComponentModel.Category("Indicies")>
    <System.ComponentModel.ReadOnly(True)>
    Public Property ParentId As String
        Get
            Return _parentId
        End Get
        Set(value As String)
            _parentId = value
        End Set
    End Property

    ''' <summary>
    ''' FromSec and ToSec are stored as given, with no check that the start comes before the end.
    ''' </summary>
    <System.ComponentModel.Category("Time")>
    <System.ComponentModel.ReadOnly(False)>
    Public Property FromSec As Integer
        Get
            Return _start
        End Get
        Set(value As Integer)
            _start = value
        End Set
    End Property

    <System.ComponentModel.Category("Time")>
    <System.ComponentModel.ReadOnly(False)>
    Public Property ToSec As Integer
        Get
            Return _end
        End Get
        Set(value As Integer)
            _end = value
        End Set
    End Property

    Public MustOverride Sub Parse(objNav As XPath.XPathNavigator)
#End Region

#Region "Base Functions"
    ''' <summary>
    ''' Returns the horizontal span of the points, or 0 for none. For (3,1), (10,4) and (7,9) it
    ''' returns 10 - 3 = 7.
    ''' </summary>
    Protected Function GetMaxWidth(ParamArray points() As Point) As Integer
        If points.Count = 0 Then Return 0

        Dim MinX As Integer = points.Min(Function(x) x.X)
        Dim MaxX As Integer = points.Max(Function(x) x.X)
        Return MaxX - MinX
    End Function

    ''' <summary>
    ''' Takes the largest X and the largest Y separately, so the result need not be one of the
    ''' inputs: (3,9) and (10,4) give (10,9).
    ''' </summary>
    Protected Function GetMaxPoint(ParamArray points() As Point) As Point
        If points.Count = 0 Then Return New Point(0, 0)

        Dim MaxX As Single = Single.MinValue
        Dim MaxY As Single = Single.MinValue

        For Each point As Point In points
            If point.X > MaxX Then MaxX = point.X
            If point.Y > MaxY Then MaxY = point.Y
        Next

        Return New Point(MaxX, MaxY)
    End Function

    ''' <summary>
    ''' The mirror of GetMaxPoint, with separate per-axis minimums: (3,9) and (10,4) give (3,4).
    ''' </summary>
    Protected Function GetMinPoint(ParamArray points() As Point) As Point
        If points.Count = 0 Then Return New Point(0, 0)

        Dim MinX As Integer = Integer.MaxValue
        Dim MinY As Integer = Integer.MaxValue

        For Each point As Point In points
            If point.X < MinX Then MinX = point.X
            If point.Y < MinY Then MinY = point.Y
        Next

        Return New Point(MinX, MinY)
    End Function

    ''' <summary>
    ''' The vertical span, computed like GetMaxWidth: (3,1), (10,4) and (7,9) give 9 - 1 = 8.
    ''' </summary>
    Protected Function GetMaxHeight(ParamArray points() As Point) As Integer
        If points.Count = 0 Then Return 0

        Dim MinY As Integer = points.Min(Function(x) x.Y)
        Dim MaxY As Integer = points.Max(Function(x) x.Y)

        Return MaxY - MinY
    End Function

    ''' <summary>
    ''' Finds the per-axis extremes in a single pass and builds a rectangle from them.
    ''' </summary>
    Protected Function GetBoundingRectangle(ParamArray points() As Point) As Rectangle
        Dim minX As Integer = Integer.MaxValue
        Dim minY As Integer = Integer.MaxValue
        Dim maxX As Integer = Integer.MinValue
        Dim maxY As Integer = Integer.MinValue

        For Each point As Point In points
            If point.X < minX Then minX = point.X
            If point.Y < minY Then minY = point.Y
            If point.X > maxX Then maxX = point.X
            If point.Y > maxY Then maxY = point.Y
        Next

        ' The 20-unit padding only widens and heightens the box because its origin stays at the
        ' minimum. For (10,10) and (50,30) the result is X=10, Y=10, Width=60, Height=40.
        Dim width As Integer = maxX - minX + 20
        Dim height As Integer = maxY - minY + 20

        Return New Rectangle(minX, minY, width, height)
    End Function

    ''' <summary>
    ''' Integer division truncates, so a rectangle at (0,0) of size 5 by 7 has the center (2,3).
    ''' </summary>
    Protected Function GetCenterPoint(ByVal rect As Rectangle) As Point
        Dim x As Integer = rect.X + (rect.Width \ 2)
        Dim y As Integer = rect.Y + (rect.Height \ 2)
        Return New Point(x, y)
    End Function

    ''' <summary>
    ''' The Doubles are narrowed to Integer with Visual Basic rounding, which goes to the nearest
    ''' even value on halves: 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Protected Function CreateRectangle(x As Double, y As Double, width As Double, height As Double) As Rectangle
        Return New Rectangle With {.Location = New Point(x, y), .Size = New Size(width, height)}
    End Function

    ''' <summary>
    ''' The body assigns no result, so the base version returns an empty Size of 0 by 0.
    ''' </summary>
    Protected Overridable Function CalculateSize() As Size
    End Function

    ''' <summary>
    ''' The differences are signed. A start of (50,40) and an end of (20,60) give Size(-30, 20), so
    ''' a drag up or left yields a negative width or height.
    ''' </summary>
    Protected Overridable Function CalculateSize(ptStart As Point, ptEnd As Point) As Size
        Dim width As Integer = ptEnd.X - ptStart.X
        Dim height As Integer = ptEnd.Y - ptStart.Y
        Return New Size(width, height)
    End Function

    ''' <summary>
    ''' Width comes only from the left and right points' X, and height only from the top and bottom
    ''' points' Y. The differences of integers convert to Size exactly.
    ''' </summary>
    Protected Overridable Function CalculateSize(ptTop As Point, ptBottom As Point, ptLeft As Point, ptRight As Point) As Size
        Dim width As Double = ptRight.X - ptLeft.X
        Dim height As Double = ptBottom.Y - ptTop.Y
        Return New Size(width, height)
    End Function

    ''' <summary>
    ''' Uses floating-point division for the center, so odd sizes keep their halves: a rectangle at
    ''' (0,0) of size 5 by 4 gives (0,2), (2.5,0), (5,2) and (2.5,4).
    ''' </summary>
    Protected Function CalculateEllipseTangentPoints(ByVal rect As Rectangle) As List(Of PointF)
        Dim lst As New List(Of PointF)
        Dim centerX As Single = rect.X + (rect.Width / 2)
        Dim centerY As Single = rect.Y + (rect.Height / 2)

        ' The order is fixed as left, top, right, bottom, which are the midpoints of the
        ' rectangle's sides.
        lst.Add(New PointF(rect.X, centerY))
        lst.Add(New PointF(centerX, rect.Y))
        lst.Add(New PointF(rect.Right, centerY))
        lst.Add(New PointF(centerX, rect.Bottom))

        Return lst
    End Function

    ''' <summary>
    ''' A brute-force search over every pair, so two four-point lists take 16 distance checks.
    ''' </summary>
    Protected Function FindClosestPoints(list1 As List(Of PointF), list2 As List(Of PointF)) As Tuple(Of PointF, PointF)
        If list1.Count = 0 OrElse list2.Count = 0 Then
            Throw New ArgumentException("Both lists must have at least one point.")
        End If

        Dim minDistance As Double = Double.MaxValue
        Dim closestPoint1 As New PointF()
        Dim closestPoint2 As New PointF()

        For Each p1 As PointF In list1
            For Each p2 As PointF In list2
                Dim distance As Double = Sqrt((p2.X - p1.X) * (p2.X - p1.X) + (p2.Y - p1.Y) * (p2.Y - p1.Y))
                ' The strict comparison keeps the first pair found when several pairs lie at the
                ' same distance.
                If distance < minDistance Then
                    minDistance = distance
                    closestPoint1 = p1
                    closestPoint2 = p2
                End If
            Next
        Next

        Return New Tuple(Of PointF, PointF)(closestPoint1, closestPoint2)
    End Function

    Protected Function DistanceBetweenPoints(ByVal point1 As PointF, ByVal point2 As PointF) As Double
        ' The deltas keep their fractions and are squared as Double.
        Dim deltaX As Double = point2.X - point1.X
        Dim deltaY As Double = point2.Y - point1.Y
        ' For (0,0) and (3,4) this gives the square root of 9 + 16, which is 5.
        Return Sqrt(deltaX * deltaX + deltaY * deltaY)
    End Function

    ''' <summary>
    ''' Returns a detached "shape" element built from xmlDoc. The caller must still append it to the
    ''' document.
    ''' </summary>
    Public Function WriteXml(ByVal xmlDoc As XmlDocument) As XmlElement
        Dim xmlShapeName As XmlElement
        xmlShapeName = xmlDoc.CreateElement("shape")
        xmlShapeName.SetAttribute("id", Id)
        xmlShapeName.SetAttribute("parentid", ParentId)
        ' The Integer values for index, start and end are converted to strings implicitly as they
        ' are passed in.
        xmlShapeName.SetAttribute("index", Index)
        xmlShapeName.SetAttribute("type", Me.GetType.Name)
        xmlShapeName.SetAttribute("start", FromSec)
        xmlShapeName.SetAttribute("end", ToSec)

        ' Reflection covers every public property, including those that derived classes add, so a
        ' new property is serialized without any change here.
        For Each objProperty As Reflection.PropertyInfo In Me.GetType().GetProperties()
            Dim strType As String = objProperty.PropertyType.FullName
            Dim xmlItem As XmlElement = xmlDoc.CreateElement("property")

            ' A property whose value is Nothing produces no element at all. The getter runs again
            ' for each later GetValue call.
            If objProperty.GetValue(Me) IsNot Nothing Then
                ' The first nine names are skipped, either because they were already written as
                ' attributes or because they hold runtime-only state.
                Select Case objProperty.Name
                    Case "Id"
                        ' Id
                        Continue For
                    Case "ParentId"
                        ' ParentId
                        Continue For
                    Case "FromSec"
                        ' From
                        Continue For
                    Case "ToSec"
                        ' To
                        Continue For
                    Case "Index"
                        ' Index
                        Continue For
                    Case "Anchor"
                        ' Anchor
                        Continue For
                    Case "Selected"
                        ' Selected
                        Continue For
                    Case "SelectedAnchor"
                        ' SelectedAnchor
                        Continue For
                    Case "AnchorBoundaries"
                        ' AnchorBoundaries
                        Continue For
                    Case "Nodes", "Connections" ' Serializes a network's lists as the other overload does
                        ' The writer appends its output as children of xmlShapeName. The Using
                        ' block closes it, which commits that content before the loop continues.
                        Using writer As XmlWriter = xmlShapeName.CreateNavigator().AppendChild()
                            writer.WriteStartElement(objProperty.Name)
                            ' Each list item is treated as a ShapeBase, and the writer overload
                            ' fills the Node or Connection element with the item's own attributes
                            ' and properties, recursing through nested shapes.
                            For Each objItem As ShapeBase In objProperty.GetValue(Me)
                                writer.WriteStartElement(If(objProperty.Name = "Nodes", "Node", "Connection"))
                                objItem.WriteXml(writer)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                        End Using
                        Continue For
                End Select

                If strType = "System.Drawing.Color" Then
                    xmlItem.SetAttribute("name", objProperty.Name)
                    xmlItem.SetAttribute("value", Utilities.ColorToRgbString(objProperty.GetValue(Me)))
                    xmlShapeName.AppendChild(xmlItem)
                Else
                    xmlItem.SetAttribute("name", objProperty.Name)
                    ' Other values use ToString, so a Size of 30 by 20 is written as "{Width=30,
                    ' Height=20}" and a Point as "{X=5,Y=7}". Reading them back requires parsing
                    ' that text.
                    xmlItem.SetAttribute("value", objProperty.GetValue(Me).ToString())
                    xmlShapeName.AppendChild(xmlItem)
                End If
            End If
        Next

        Return xmlShapeName
    End Function

    ''' <summary>
    ''' The caller must already have opened the enclosing element and written no child content yet,
    ''' because attributes are written first. This overload never closes that element.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter)
        Dim swn As ShapeNetwork = Nothing

        writer.WriteAttributeString("id", Id)
        writer.WriteAttributeString("parentid", ParentId)
        writer.WriteAttributeString("index", Index)
        writer.WriteAttributeString("type", Me.GetType.Name)
        writer.WriteAttributeString("start", FromSec)
        writer.WriteAttributeString("end", ToSec)

        ' The lists are written only when the runtime type name is exactly ShapeNetwork. For any
        ' other type, swn stays Nothing and the Nodes and Connections cases emit nothing.
        If Me.GetType.Name = "ShapeNetwork" Then
            swn = DirectCast(Me, ShapeNetwork)
        End If

        ' Property order, the skip list and the value formatting match the XmlDocument overload,
        ' so both produce the same element shape.
        For Each objProperty As Reflection.PropertyInfo In Me.GetType().GetProperties()
            Dim strType As String = objProperty.PropertyType.FullName

            If objProperty.GetValue(Me) IsNot Nothing Then
                Select Case objProperty.Name
                    Case "Id"
                        ' Id
                        Continue For
                    Case "ParentId"
                        ' ParentId
                        Continue For
                    Case "FromSec"
                        ' From
                        Continue For
                    Case "ToSec"
                        ' To
                        Continue For
                    Case "Index"
                        ' Index
                        Continue For
                    Case "Anchor"
                        ' Anchor
                        Continue For
                    Case "Selected"
                        ' Selected
                        Continue For
                    Case "SelectedAnchor"
                        ' SelectedAnchor
                        Continue For
                    Case "AnchorBoundaries"
                        ' AnchorBoundaries
                        Continue For
                    ' Each Node element wraps a recursive call, so a child network writes its own
                    ' Nodes and Connections in turn.
                    Case "Nodes" ' Serializes the Nodes list
                        If swn IsNot Nothing Then
                            writer.WriteStartElement("Nodes")
                            For i As Integer = 0 To swn.Nodes.Count - 1
                                writer.WriteStartElement("Node")
                                swn.Nodes(i).WriteXml(writer)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                        End If
                        Continue For
                    Case "Connections" ' Serializes the Connections list
                        If swn IsNot Nothing Then
                            writer.WriteStartElement("Connections")
                            For i As Integer = 0 To swn.Connections.Count - 1
                                writer.WriteStartElement("Connection")
                                swn.Connections(i).WriteXml(writer)
                                writer.WriteEndElement()
                            Next
                            writer.WriteEndElement()
                        End If
                        Continue For
                End Select

                ' Colors go through Utilities.ColorToRgbString, and every other type goes through
                ' ToString, as in the other overload.
                If strType = "System.Drawing.Color" Then
                    WriteProperty(writer, objProperty.Name, Utilities.ColorToRgbString(objProperty.GetValue(Me)))
                Else
                    WriteProperty(writer, objProperty.Name, objProperty.GetValue(Me).ToString())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes one empty element of the form property name="..." value="...", and the writer escapes
    ''' any special characters in both values.
    ''' </summary>
    Private Sub WriteProperty(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String)
        writer.WriteStartElement("property")
        writer.WriteAttributeString("name", name)
        writer.WriteAttributeString("value", value)
        writer.WriteEndElement()
    End Sub
#End Region

End Class
End Namespace
