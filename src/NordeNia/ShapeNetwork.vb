Imports System.ComponentModel
Imports System.Xml.XPath
Imports System.Drawing.Drawing2D

Namespace NordeNia
''' <summary>
''' A network is an ordered chain of ShapeEllipse nodes. Its connector ShapeLines are derived from
''' node order and are rebuilt rather than edited.
''' </summary>
Public Class ShapeNetwork
    Inherits ShapeBase
    Private _nodes As List(Of ShapeEllipse)
    Private _connections As List(Of ShapeLine)
    Private _closeNetwork As Boolean = False

    <Browsable(False)>
    Public Overrides ReadOnly Property ShapeBoundary() As Rectangle
        Get
            ' Recomputes the rectangle from the nodes on every read. This also refreshes the
            ' cached value that WithinBoundaries uses.
            CalculateBoundaries()
            Return _anchorBoundaries
        End Get
    End Property
    <Browsable(False)>
    Public Property Nodes As List(Of ShapeEllipse)
        Get
            Return _nodes
        End Get
        Set(value As List(Of ShapeEllipse))
            _nodes = value
        End Set
    End Property
    <Browsable(False)>
    Public Property Connections As List(Of ShapeLine)
        Get
            Return _connections
        End Get
        Set(value As List(Of ShapeLine))
            _connections = value
        End Set
    End Property

    <Browsable(False)>
    Public Overrides Property FillColor As Color
        Get
            Return MyBase.FillColor
        End Get
        Set(value As Color)
            MyBase.FillColor = value
            ' Pushes the new value to every node, so _nodes must already exist. The parameterless
            ' constructor leaves it unset until Parse assigns it.
            UpdateNodesStyles()
        End Set
    End Property

    <Browsable(False)>
    Public Overrides Property BorderColor As Color
        Get
            Return MyBase.BorderColor
        End Get
        Set(value As Color)
            MyBase.BorderColor = value
            UpdateNodesStyles()
        End Set
    End Property

    <Browsable(False)>
    Public Overrides Property BorderThickness As Integer
        Get
            Return MyBase.BorderThickness
        End Get
        Set(value As Integer)
            MyBase.BorderThickness = value
            UpdateNodesStyles()
        End Set
    End Property

    <Browsable(False)>
    Public Overrides Property FillOpacity As Integer
        Get
            Return MyBase.FillOpacity
        End Get
        Set(value As Integer)
            MyBase.FillOpacity = value
            UpdateNodesStyles()
        End Set
    End Property

    Private _connectionOpacity As Integer
    Private _connectionColor As Color
    Private _connectionStyle As DashStyle
    Private _connectionThickness As Integer

    Public Property ConnectionOpacity() As Integer
        Get
            Return _connectionOpacity
        End Get
        Set(ByVal value As Integer)
            _connectionOpacity = value
            UpdateConnectionLinesStyles()
        End Set
    End Property

    Public Property ConnectionColor() As Color
        Get
            Return _connectionColor
        End Get
        Set(ByVal value As Color)
            _connectionColor = value
            UpdateConnectionLinesStyles()
        End Set
    End Property

    Public Property ConnectionStyle() As DashStyle
        Get
            Return _connectionStyle
        End Get
        Set(ByVal value As DashStyle)
            _connectionStyle = value
            UpdateConnectionLinesStyles()
        End Set
    End Property

    <Browsable(False)>
    Public Property ConnectionThickness() As Integer
        Get
            Return _connectionThickness
        End Get
        Set(ByVal value As Integer)
            _connectionThickness = value
            UpdateConnectionLinesStyles()
        End Set
    End Property

    Public Property NetworkClosed As Boolean
        Get
            Return _closeNetwork
        End Get
        Set(value As Boolean)
            _closeNetwork = value
        End Set
    End Property
    Public Sub New()
        _closeNetwork = False
    End Sub
    ''' <summary>
    ''' Only this constructor creates the lists and an id. FromSec and ToSec default to 0 and 5.
    ''' </summary>
    Public Sub New(ByVal nFillColor As Color, ByVal nFillOpacity As Integer, ByVal nBorderColor As Color, ByVal nBorderThickness As Integer, ByVal nBorderOpacity As Integer, ByVal nBorderStyle As DashStyle, ByVal cThickness As Integer, ByVal cColor As Color, ByVal cOpacity As Integer, ByVal cStyle As DashStyle)
        _closeNetwork = False
        _id = Guid.NewGuid.ToString()
        _nodes = New List(Of ShapeEllipse)()
        _connections = New List(Of ShapeLine)()
        Me._fillColor = nFillColor
        Me._fillOpacity = nFillOpacity
        Me._borderColor = nBorderColor
        Me._borderDashStyle = nBorderStyle
        Me._borderThickness = nBorderThickness
        Me._borderOpacity = nBorderOpacity

        Me._connectionColor = cColor
        Me._connectionOpacity = cOpacity
        Me._connectionStyle = cStyle
        Me._connectionThickness = cThickness
        Me.FromSec = 0
        Me.ToSec = 5
    End Sub

    Public Overrides Sub Apply(ptStart As Point, ptEnd As Point)

    End Sub
    ''' <summary>
    ''' Draws the network on the specified graphics surface, taking into account the nodes and connections between them.
    ''' </summary>
    ''' <param name="g">The graphics object to draw on.</param>
    ''' <param name="zoomFactor">The zoom factor to apply when drawing.</param>
    Public Overrides Sub Draw(g As Graphics, Optional zoomFactor As Single = 1.0)
        If My.Settings.DEBUG_MODE Then
            Dim p As New Pen(Color.Blue, 2)
            g.DrawRectangle(p, Me.ShapeBoundary)
        End If

        ' Draw network nodes
        If Me._nodes IsNot Nothing Then
            ' Node styles are reapplied on every draw, so changes made directly on a node do not
            ' survive the next paint.
            For Each node As ShapeEllipse In Me._nodes
                ' Draw node
                node.BorderColor = Me._borderColor
                node.BorderOpacity = Me._borderOpacity
                node.BorderThickness = Me._borderThickness
                node.FillColor = Me._fillColor
                node.FillOpacity = Me._fillOpacity
                node.Draw(g)
            Next
        End If

        ' Draw network connections
        If Me._connections IsNot Nothing Then
            For Each line As ShapeLine In Me._connections
                line.BorderOpacity = Me._connectionOpacity
                line.BorderColor = Me._connectionColor
                line.BorderThickness = Me._connectionThickness
                line.BorderDashStyle = Me._connectionStyle
                ' Draw connection
                line.Draw(g)
            Next
        End If

    End Sub

    Private Sub UpdateNodesStyles()
        ' Update the styles of all nodes in the network.
        For Each node As ShapeEllipse In _nodes
            node.FillColor = _fillColor
            node.FillOpacity = _fillOpacity
            node.BorderColor = _borderColor
            node.BorderThickness = _borderThickness
            node.BorderDashStyle = _borderDashStyle
            node.BorderOpacity = _borderOpacity
        Next
    End Sub

    Private Sub UpdateConnectionLinesStyles()
        ' Update the styles of all connections between nodes in the network.
        For Each connection As ShapeLine In _connections
            connection.BorderColor = _connectionColor
            connection.BorderThickness = _connectionThickness
            connection.BorderDashStyle = _connectionStyle
            connection.BorderOpacity = _connectionOpacity
        Next
    End Sub
    ''' <summary>
    ''' Adds a new node to the network.
    ''' </summary>
    ''' <param name="objShape">The ShapeEllipse object representing the new node.</param>
    ''' <param name="ptStart">The starting point of the new node.</param>
    ''' <param name="ptEnd">The ending point of the new node.</param>
    Public Sub AddNode(objShape As ShapeEllipse, ptStart As Point, ptEnd As Point)
        ' Add a new node to the network
        objShape.FillColor = _fillColor
        objShape.BorderColor = _borderColor
        objShape.FillOpacity = _fillOpacity

        ' Index is the count before the add, so it equals the node's position in _nodes.
        ' UpdateNodeLocation looks nodes up by this value.
        objShape.Index = _nodes.Count
        objShape.Apply(ptStart, ptEnd)
        objShape.ParentId = _id
        _nodes.Add(objShape)
        ' Connections are rebuilt from scratch on each add, so earlier connector styling changes
        ' are replaced by the current connection settings.
        RefreshConnections()
        CalculateBoundaries()
    End Sub

    ''' <summary>
    ''' Removes the specified node from the network and updates the connections and indexes of the remaining nodes.
    ''' </summary>
    ''' <param name="node">The ShapeEllipse object representing the node to be removed.</param>
    Public Sub RemoveNode(node As ShapeEllipse)
        ' Remove the specified node from the network
        _nodes.Remove(node)

        ' Update the indexes of the remaining nodes
        For i As Integer = 0 To _nodes.Count - 1
            ' Renumbers the remaining nodes so Index again matches list position after the
            ' removal.
            _nodes(i).Index = i
        Next

        ' Update the connections between nodes
        RefreshConnections()
    End Sub
    ''' <summary>
    ''' Updates the location of the specified node in the network.
    ''' </summary>
    ''' <param name="objShape">The ShapeEllipse object representing the node to be updated.</param>
    ''' <param name="ptPoint">The new location for the node.</param>
    Public Sub UpdateNodeLocation(objShape As ShapeEllipse, ptPoint As Point)
        ' Relies on Index matching the node's position in _nodes. A node from another network, or
        ' one with a stale index, moves whichever node sits at that position.
        Dim iIndex As Integer = objShape.Index
        _nodes(iIndex).MoveTo(ptPoint)
        RefreshConnections()
        CalculateBoundaries()
    End Sub

    ''' <summary>
    ''' Finds the connector endpoints by brute force: each ellipse is sampled every r degrees and
    ''' every pair of samples is compared. With r = 5 that is 72 × 72 = 5184 distance checks per
    ''' connection, and the result is only as close as the sampling allows.
    ''' </summary>
    Private Function ShortestLineBetweenEllipses(rect1 As RectangleF, rect2 As RectangleF) As Tuple(Of PointF, PointF)
        Dim shortestDistance As Single = Single.MaxValue
        Dim closestPoints As Tuple(Of PointF, PointF) = Nothing

        Dim r As Single = 5
        Dim truncatedAngle As Single = 360 - r
        For angle1 As Single = 0 To truncatedAngle Step r
            Dim point1 As PointF = PointOnEllipse(rect1, angle1)

            For angle2 As Single = 0 To 360 - r Step r
                Dim point2 As PointF = PointOnEllipse(rect2, angle2)

                Dim distance As Single = CSng(Math.Sqrt((point2.X - point1.X) ^ 2 + (point2.Y - point1.Y) ^ 2))
                ' The strict comparison keeps the first pair found when several pairs are equally
                ' close.
                If distance < shortestDistance Then
                    shortestDistance = distance
                    closestPoints = Tuple.Create(point1, point2)
                End If
            Next
        Next

        Return closestPoints
    End Function
    ''' <summary>
    ''' The angle is the parametric angle of the ellipse, not the polar angle of the returned point,
    ''' so equal steps are not evenly spaced along the outline unless the rectangle is square.
    ''' </summary>
    Private Function PointOnEllipse(rect As RectangleF, angle As Single) As PointF
        Dim centerX As Single = rect.Left + rect.Width / 2
        Dim centerY As Single = rect.Top + rect.Height / 2

        Dim semiAxisX As Single = rect.Width / 2
        Dim semiAxisY As Single = rect.Height / 2

        Dim angleRad As Single = CSng(Math.PI * angle / 180)

        ' GDI+ has Y pointing down, so 90 degrees is the bottom of the ellipse. For rect (0, 0,
        ' 100, 50) at 90 degrees: X = 50 + 50 × 0 = 50 and Y = 25 + 25 × 1 = 50.
        Dim pointX As Single = centerX + semiAxisX * CSng(Math.Cos(angleRad))
        Dim pointY As Single = centerY + semiAxisY * CSng(Math.Sin(angleRad))

        Return New PointF(pointX, pointY)
    End Function

    ''' <summary>
    ''' Refreshes the connections between nodes by recalculating the shortest line between each pair of adjacent nodes
    ''' and creating a new ShapeLine object for each connection.
    ''' </summary>
    Public Sub RefreshConnections()
        ' Refresh the connections between nodes
        _connections.Clear()

        ' Connections join consecutive nodes only, so n nodes give n - 1 lines, plus one closing
        ' line when closed. With fewer than two nodes there are no connections, even when
        ' NetworkClosed is set.
        If _nodes.Count >= 2 Then
            For i As Integer = 0 To _nodes.Count - 2
                ' Draw a line connecting each pair of nodes
                Dim node1 As ShapeEllipse = _nodes(i)
                Dim node2 As ShapeEllipse = _nodes(i + 1)
                Dim tuple = ShortestLineBetweenEllipses(Utilities.ConvertToRectangleF(node1.ShapeBoundary), Utilities.ConvertToRectangleF(node2.ShapeBoundary))
                Dim line As New ShapeLine(_connectionColor, _connectionThickness, _connectionOpacity, LineCapStyle.None, LineCapStyle.None, _connectionStyle)
                line.Apply(Utilities.PointFToPoint(tuple.Item1), Utilities.PointFToPoint(tuple.Item2))
                _connections.Add(line)
            Next

            ' The closing line is added last, after the chain has been rebuilt.
            If _closeNetwork Then
                CloseNetwork()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the network by drawing a line connecting the first and last nodes in the network.
    ''' </summary>
    Public Sub CloseNetwork()
        ' Draw a line connecting the first and last nodes to close the network
        _closeNetwork = True
        ' Appends without clearing. Calling this outside RefreshConnections adds another closing
        ' line each time, while a refresh rebuilds the list with a single one.
        Dim index As Integer = _nodes.Count - 1
        Dim node1 As ShapeEllipse = _nodes(0)
        Dim node2 As ShapeEllipse = _nodes(index)
        Dim tuple = ShortestLineBetweenEllipses(Utilities.ConvertToRectangleF(node1.ShapeBoundary), Utilities.ConvertToRectangleF(node2.ShapeBoundary))
        Dim line As New ShapeLine(_connectionColor, _connectionThickness, _connectionOpacity, LineCapStyle.None, LineCapStyle.None, _connectionStyle)
        line.Apply(Utilities.PointFToPoint(tuple.Item1), Utilities.PointFToPoint(tuple.Item2))
        _connections.Add(line)
    End Sub
    ''' <summary>
    ''' Nodes are tested before connections, and the first hit returns.
    ''' </summary>
    Public Overrides Function ContainsPoint(point As Point) As Boolean
        ' Check if the point is contained within any of the nodes
        For Each node As ShapeEllipse In _nodes
            If node.ContainsPoint(point) Then
                Return True
            End If
        Next

        ' Check if the point is contained within any of the connections
        For Each line As ShapeLine In _connections
            If line.ContainsPoint(point) Then
                Return True
            End If
        Next

        ' The point is not contained within the network
        Return False
    End Function
    ''' <summary>
    ''' The bounds come from the four extreme points of each node, so connector lines never widen
    ''' the rectangle.
    ''' </summary>
    Private Sub CalculateBoundaries()

        Dim ptPoints As New List(Of Point)
        For Each objShape As ShapeEllipse In _nodes
            ptPoints.Add(objShape.PtTop)
            ptPoints.Add(objShape.PtBottom)
            ptPoints.Add(objShape.PtLeft)
            ptPoints.Add(objShape.PtRight)
        Next

        ' Find the minimum and maximum x and y coordinates among all points
        Dim ptMin As Point = GetMinPoint(ptPoints.ToArray)
        Dim ptMax As Point = GetMaxPoint(ptPoints.ToArray)

        ' Create a new rectangle based on the minimum and maximum points
        Dim boundaries As Rectangle = New Rectangle(ptMin, CalculateSize(ptMin, ptMax))

        ' Set the anchor point boundaries based on the rectangle
        _anchorBoundaries = boundaries
    End Sub

    Public Overrides Function GetActiveAnchorPoint(point As Point) As Anchor
        Dim ptPoints As New List(Of Point)
        For Each objShape As ShapeEllipse In _nodes
            ptPoints.Add(objShape.PtTop)
            ptPoints.Add(objShape.PtBottom)
            ptPoints.Add(objShape.PtLeft)
            ptPoints.Add(objShape.PtRight)
        Next

        ' Find the minimum and maximum x and y coordinates among all points
        Dim ptMin As Point = GetMinPoint(ptPoints.ToArray)
        Dim ptMax As Point = GetMaxPoint(ptPoints.ToArray)

        ' Create a new rectangle based on the minimum and maximum points
        Dim boundaries As Rectangle = New Rectangle(ptMin, CalculateSize(ptMin, ptMax))

        Return New Anchor(boundaries, AnchorPointType.None)

    End Function

    Public Overrides Sub Resize(point As Point, whichPoint As AnchorPointType, ByVal g As System.Drawing.Graphics)

    End Sub

    Public Overrides Sub CalculateAnchorPointFromNewCenterPoint(pt As Point)

    End Sub

    ''' <summary>
    ''' Tests against the last computed rectangle. It is current only after AddNode,
    ''' UpdateNodeLocation, Parse or a read of ShapeBoundary.
    ''' </summary>
    Public Overrides Function WithinBoundaries(point As Point) As Boolean

        ' Check if the point is within the anchor point boundaries
        If _anchorBoundaries.Contains(point) Then
            Return True
        End If

        Return False
    End Function

    Public Overrides Sub MoveTo(newLocation As Point)

    End Sub

    Public Overrides Function Clone() As Object
        ' Nodes and Connections are copied, so a change to the clone leaves the original as it is.
        ' The clone keeps the id, which its nodes hold as ParentId, and each node keeps its id and
        ' index.
        Dim newClone As New ShapeNetwork(_fillColor, _fillOpacity, _borderColor, _borderThickness, _borderOpacity, _borderDashStyle, _connectionThickness, _connectionColor, _connectionOpacity, _connectionStyle) With {
            .Id = _id,
            .Connections = _connections.Select(Function(c) CType(c.Clone(), ShapeLine)).ToList(),
            .NetworkClosed = _closeNetwork,
            .FromSec = FromSec,
            .ToSec = ToSec
        }
        For Each node As ShapeEllipse In _nodes
            Dim objNode = CType(node.Clone(), ShapeEllipse)
            objNode.Id = node.Id
            objNode.ParentId = _id
            objNode.Index = node.Index
            newClone.Nodes.Add(objNode)
        Next
        Return newClone
    End Function

    Public Overrides Sub Parse(objNav As System.Xml.XPath.XPathNavigator)

        _id = objNav.GetAttribute("id", "")
        _parentId = objNav.GetAttribute("parentid", "")
        ' GetAttribute returns an empty string for a missing attribute. CInt then throws, so
        ' index, start and end must be present.
        _index = CInt(objNav.GetAttribute("index", ""))
        FromSec = CInt(objNav.GetAttribute("start", ""))
        ToSec = CInt(objNav.GetAttribute("end", ""))

        ' Get all property nodes and set their values based on the property name
        Dim objProperties As XPathNodeIterator = objNav.Select("property")
        While objProperties.MoveNext()
            Dim objNavProperty As XPathNavigator = objProperties.Current

            ' Loop through each property node and set the corresponding object field 
            Dim strName As String = objNavProperty.GetAttribute("name", "")
            Dim strValue As String = objNavProperty.GetAttribute("value", "")

            ' Names not listed here are ignored. Values are written to fields directly, bypassing
            ' the property setters, so nothing is pushed to nodes or lines at this point.
            ' Integer.Parse, Boolean.Parse and Enum.Parse throw on malformed values.
            Select Case strName
                Case "Size" : _size = Utilities.ParseSize(strValue)
                Case "BorderOpacity" : _borderOpacity = Integer.Parse(strValue)
                Case "BorderThickness" : _borderThickness = Integer.Parse(strValue)
                Case "BorderColor" : _borderColor = Utilities.ParseColor(strValue)
                Case "BorderDashStyle" : _borderDashStyle = CType([Enum].Parse(GetType(DashStyle), strValue), DashStyle)
                Case "FillColor" : _fillColor = Utilities.ParseColor(strValue)
                Case "FillOpacity" : _fillOpacity = Integer.Parse(strValue)
                Case "ConnectionColor" : _connectionColor = Utilities.ParseColor(strValue)
                Case "ConnectionOpacity" : _connectionOpacity = Integer.Parse(strValue)
                Case "ConnectionStyle" : _connectionStyle = CType([Enum].Parse(GetType(DashStyle), strValue), DashStyle)
                Case "ConnectionThickness" : _connectionThickness = Integer.Parse(strValue)
                Case "NetworkClosed" : _closeNetwork = Boolean.Parse(strValue)
            End Select
        End While

        ' Get all network node elements and create objects for them
        Dim navNetworkNodes As XPathNodeIterator = objNav.Select("Nodes/Node")

        ' Both lists must exist before RefreshConnections runs, because it clears _connections.
        Nodes = New List(Of ShapeEllipse)
        Connections = New List(Of ShapeLine)

        While navNetworkNodes.MoveNext()

            Dim myNodeShape As New ShapeEllipse
            ' pass the nav node to each object, and have it parse itself
            myNodeShape.Parse(navNetworkNodes.Current)

            Me.Nodes.Add(myNodeShape)

        End While

        ' This runs after the property loop, so the rebuilt connections use the parsed connection
        ' style and the saved NetworkClosed flag.
        RefreshConnections()
        CalculateBoundaries()
    End Sub

End Class
End Namespace
