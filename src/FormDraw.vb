Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports NordeNia.NordeNia

''' <summary>
''' The frame editor: shapes drawn on the still of one frame of the video. Shapes live in video
''' pixels; PicDraw stretches the still and reports the mouse in those pixels. Every edit goes into
''' the frame's own Shapes, and Cancel puts back the shapes the frame had when the form opened.
''' </summary>
Public Class FormDraw

    ''' <summary>
    ''' The video this frame comes from. It supplies the still when the frame has none, and the
    ''' frame rate for the window title.
    ''' </summary>
    Private _video As BLL.Video
    Private _frame As BLL.Frame
    ''' <summary>
    ''' The frame's own Shapes collection, edited in place. Its ShapeAdded, ShapeDraw and Refresh
    ''' events keep the list and the picture in step.
    ''' </summary>
    Private WithEvents _shapes As Shapes
    Private _listViewManager As BLL.ListViewManager
    ''' <summary>
    ''' The one shape drawn as selected, which may be a node inside a network. Only SelectShape sets
    ''' it.
    ''' </summary>
    Private _selected As ShapeBase
    ''' <summary>
    ''' The anchor pressed at mouse-down. Type None means a drag moves the shape instead of resizing
    ''' it.
    ''' </summary>
    Private _activeAnchor As Anchor
    ''' <summary>
    ''' The network the Network tool is adding nodes to. Changing tool, closing the network, or
    ''' undo/redo sets it to Nothing, so the next click starts a new network.
    ''' </summary>
    Private _network As ShapeNetwork
    ''' <summary>
    ''' Where the mouse went down, in video pixels. A new shape or node spans from here to the
    ''' release point.
    ''' </summary>
    Private _ptDown As Point
    ''' <summary>
    ''' Set once a drag has moved the selected shape, so MouseUp knows whether a move needs
    ''' recording.
    ''' </summary>
    Private _moved As Boolean
    ''' <summary>
    ''' XML of the frame's shapes as they were at load. Any close other than OK restores it.
    ''' </summary>
    Private _savedShapes As String

    ''' <summary>
    ''' Builds a fresh Frame for the given frame number, sized to the video's frame.
    ''' </summary>
    Public Sub New(ByVal video As BLL.Video, ByVal frameNumber As Integer)
        InitializeComponent()
        _video = video
        _frame = New BLL.Frame(frameNumber, video.VideoPath, video.FrameWidth, video.FrameHeight)
    End Sub

    ''' <summary>
    ''' Edits a Frame that already exists, whose Shapes are changed in place.
    ''' </summary>
    Public Sub New(ByVal video As BLL.Video, ByVal objFrame As BLL.Frame)
        InitializeComponent()
        _video = video
        _frame = objFrame
    End Sub

    ''' <summary>
    ''' After OK the caller reads the edited frame back through this property.
    ''' </summary>
    Public Property Frame As BLL.Frame
        Get
            Return _frame
        End Get
        Set(value As BLL.Frame)
            _frame = value
        End Set
    End Property

    Private Sub FormDraw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' _shapes is set first because ShapesXml reads it. The snapshot is taken before any edit,
        ' so Cancel can go back to it.
        _shapes = _frame.Shapes
        _savedShapes = ShapesXml()
        ' A frame read from a project file has no still yet, so it is read from the video.
        PicDraw.Img = If(_frame.BgImage, _video.ExtractImage(CInt(_frame.FrameNumber)))
        _listViewManager = New BLL.ListViewManager(LstShapes)
        _listViewManager.Refresh(_shapes)
        PicDraw.ReDraw(_shapes)
        ' The title shows the frame's time, worked out from its number and the video's frame rate.
        Me.Text = $"Frame {Utilities.FrameNumber2Time(_frame.FrameNumber, _video.Fps)}"
    End Sub

#Region "Shapes"
    ''' <summary>
    ''' Wraps the shapes' own XML in a "shapes" root. FormClosing selects that same root when it
    ''' parses the snapshot back.
    ''' </summary>
    Private Function ShapesXml() As String
        Dim sb As New System.Text.StringBuilder()
        Using writer As XmlWriter = XmlWriter.Create(sb)
            writer.WriteStartElement("shapes")
            _shapes.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' A new shape of the checked tool in the U_* styles that FormOptions edits; Nothing when the
    ''' text dialog gives no text.
    ''' </summary>
    Private Function NewShape() As ShapeBase
        ' The tool buttons are tested in order, and the first checked one decides the shape.
        ' Select and Network never reach here, because MouseUp handles them first, so falling
        ' through means the Text tool.
        Dim s = My.Settings
        If BtnRectangle.Checked Then Return New ShapeRectangle(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE)
        If BtnEllipse.Checked Then Return New ShapeEllipse(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE)
        If BtnCone.Checked Then Return New ShapeCone(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE)
        If BtnTrapezoid.Checked Then Return New ShapeTrapezoid(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE)
        ' Lines start without caps. The curve adds the shadow colour and opacity to the same line
        ' styles.
        If BtnLine.Checked Then Return New ShapeLine(s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, LineCapStyle.None, LineCapStyle.None, s.U_BORDER_DASH_STYLE)
        If BtnCurve.Checked Then Return New ShapeLineCurve(s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, LineCapStyle.None, LineCapStyle.None, s.U_BORDER_DASH_STYLE, s.U_SHADOW_COLOR, s.U_SHADOW_OPACITY)
        Using dlg As New FormText()
            ' The text dialog opens with empty text and the U_TEXT_* font defaults, centred.
            dlg.Init("", New FontFamily(s.U_TEXT_FONT_NAME), s.U_TEXT_FONT_SIZE, s.U_TEXT_FONT_STYLE, s.U_TEXT_FONT_COLOR, s.U_TEXT_FONT_OPACITY, TextAlign.MIDDLE_CENTER)
            If dlg.ShowDialog() <> DialogResult.OK OrElse String.IsNullOrEmpty(dlg.CurrentText) Then Return Nothing
            ' Font values come from the dialog, while fill, border and dash come from the
            ' settings.
            Return New ShapeText(dlg.CurrentText, s.U_FILL_COLOR, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_FILL_OPACITY, dlg.CurrentFontFamily.Name, dlg.CurrentFontColor,
                                 dlg.CurrentFontSize, dlg.CurrentFontStyle, dlg.CurrentFontOpacity, dlg.CurrentTextAlign, s.U_BORDER_DASH_STYLE)
        End Using
    End Function

    ''' <summary>
    ''' The topmost shape under the point; a network's nodes are found one by one.
    ''' </summary>
    Private Function ShapeAt(ByVal pt As Point) As ShapeBase
        ' The search runs from the end of the list, so a later shape wins over an earlier one it
        ' overlaps.
        For i As Integer = _shapes.Count - 1 To 0 Step -1
            Dim objNetwork = TryCast(_shapes(i), ShapeNetwork)
            If objNetwork IsNot Nothing Then
                ' A network's nodes are tested before the network's own bounds, so a click on a
                ' node gives the node. Where nodes overlap, the later one wins.
                Dim objNode = objNetwork.Nodes.LastOrDefault(Function(n) n.WithinBoundaries(pt))
                If objNode IsNot Nothing Then Return objNode
            End If
            If _shapes(i).WithinBoundaries(pt) Then Return _shapes(i)
        Next
        Return Nothing
    End Function

    Private Sub SelectShape(ByVal objShape As ShapeBase)
        ' Every shape and every network node is cleared, because the previous selection may have
        ' been a node. Passing Nothing leaves nothing selected.
        For Each s As ShapeBase In _shapes
            s.Selected = False
            If TypeOf s Is ShapeNetwork Then CType(s, ShapeNetwork).Nodes.ForEach(Sub(n) n.Selected = False)
        Next
        _selected = objShape
        If _selected IsNot Nothing Then _selected.Selected = True
        PicDraw.ReDraw(_shapes)
    End Sub

    ''' <summary>
    ''' Opens the properties dialog of the selected shape's type (a node's network for a node) and
    ''' applies what it returns.
    ''' </summary>
    Private Sub EditSelected()
        If _selected Is Nothing Then Exit Sub
        ' A node is edited through its parent network. If GetNetwork gives Nothing, the shape
        ' itself is edited.
        Dim objShape As Object = If(_shapes.GetNetwork(_selected.ParentId), _selected)
        Dim dlg As Form
        Dim names As String()
        ' objShape is Object, so the dialogs and property names below are bound late, by name.
        ' Case Else covers every other type, such as rectangles and ellipses.
        Select Case objShape.GetType.Name
            Case "ShapeLine"
                dlg = New FormShapeLineProperties(objShape)
                names = {"BorderColor", "BorderThickness", "BorderOpacity", "BorderDashStyle", "StartCap", "EndCap"}
            Case "ShapeLineCurve"
                dlg = New FormShapeLineCurveProperties(objShape)
                names = {"BorderColor", "BorderThickness", "BorderOpacity", "BorderDashStyle", "StartCap", "EndCap", "ShadowColor", "ShadowOpacity"}
            Case "ShapeNetwork"
                dlg = New FormNetworkProperties(objShape)
                ' Each entry is "dialogProperty:shapeProperty", or one name when both sides share
                ' it. For example, "NodeFillColor:FillColor" copies the dialog's NodeFillColor
                ' into the network's FillColor.
                names = {"NodeFillColor:FillColor", "NodeFillOpacity:FillOpacity", "NodeBorderColor:BorderColor", "NodeBorderThickness:BorderThickness", "NodeBorderOpacity:BorderOpacity",
                         "NodeBorderDashStyle:BorderDashStyle", "ConnectionColor", "ConnectionOpacity", "ConnectionStyle", "ConnectionThickness"}
            Case "ShapeText"
                ' The text dialog is filled from the shape's current text and font values.
                dlg = New FormText(objShape.StringText, New FontFamily(CStr(objShape.FontFamily)), objShape.FontSize, objShape.FontStyle, objShape.FontColor, objShape.FontOpacity, objShape.TextAlign)
                names = {"CurrentText:StringText", "CurrentFontSize:FontSize", "CurrentFontStyle:FontStyle", "CurrentFontColor:FontColor", "CurrentFontOpacity:FontOpacity", "CurrentTextAlign:TextAlign"}
            Case Else
                dlg = New FormShapeProperties(objShape)
                names = {"FillColor", "FillOpacity", "BorderColor", "BorderThickness", "BorderOpacity", "BorderDashStyle"}
        End Select
        Using dlg
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            If TypeOf dlg Is FormText Then
                ' The dialog gives a FontFamily while the shape keeps a name, so this value is
                ' copied apart from the list.
                objShape.FontFamily = CType(dlg, FormText).CurrentFontFamily.Name
            Else
                ' Every dialog except the text dialog also carries the shape's time range:
                ' StartTime becomes FromSec and EndTime becomes ToSec.
                names = names.Concat({"StartTime:FromSec", "EndTime:ToSec"}).ToArray()
            End If
            For Each name As String In names
                Dim pair As String() = name.Split(":"c)
                ' pair.Last() names the shape's property and pair(0) the dialog's. With no colon
                ' they are the same single element, so "FillColor" copies FillColor to FillColor.
                CallByName(objShape, pair.Last(), CallType.Let, CallByName(dlg, pair(0), CallType.Get))
            Next
        End Using
        ' Runs only after OK, so a cancelled dialog records nothing.
        _shapes.Update(objShape)
    End Sub

    Private Sub _shapes_ShapeAdded(objShape As ShapeBase) Handles _shapes.ShapeAdded
        ' A new shape adds one row rather than rebuilding the list.
        _listViewManager.Add(objShape)
        PicDraw.ReDraw(_shapes)
    End Sub

    Private Sub _shapes_ShapeDraw() Handles _shapes.ShapeDraw, _shapes.Refresh
        ' Both a redraw and a full refresh rebuild the list and the picture, since rows may have
        ' changed order or content.
        _listViewManager.Refresh(_shapes)
        PicDraw.ReDraw(_shapes)
    End Sub
#End Region

#Region "Mouse"
    ''' <summary>
    ''' r carries the mouse position in video pixels and e in control pixels. Every tool records the
    ''' press, because MouseUp draws from it.
    ''' </summary>
    Private Sub PicDraw_MouseDownRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs) Handles PicDraw.MouseDownRelative
        _ptDown = r.Location
        _moved = False
        If Not BtnSelect.Checked Then Exit Sub
        ' With nothing selected, an anchor of type None lets the hit test below run.
        _activeAnchor = If(_selected Is Nothing, New Anchor(Nothing, AnchorPointType.None), _selected.GetActiveAnchorPoint(r.Location))
        ' A selected shape stays selected while pressed on, so one picked in the list can be
        ' dragged from under another.
        If _activeAnchor.Type = AnchorPointType.None AndAlso (_selected Is Nothing OrElse Not _selected.WithinBoundaries(r.Location)) Then SelectShape(ShapeAt(r.Location))
    End Sub

    Private Sub PicDraw_MouseMoveRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs) Handles PicDraw.MouseMoveRelative
        ' A drag moves only with the left button, the Select tool, a selected shape and no anchor
        ' pressed. A resize is applied at release instead.
        If e.Button <> MouseButtons.Left OrElse Not BtnSelect.Checked OrElse _selected Is Nothing OrElse _activeAnchor.Type <> AnchorPointType.None Then Exit Sub
        _shapes.MoveShape(_selected, r)
        _moved = True
    End Sub

    Private Sub PicDraw_MouseUpRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs) Handles PicDraw.MouseUpRelative
        If BtnSelect.Checked Then
            If _selected Is Nothing Then Exit Sub
            If _activeAnchor.Type <> AnchorPointType.None Then
                ' ResizeShape gets a Graphics on the shown image, disposed as soon as the resize
                ' is done.
                Using g As Graphics = Graphics.FromImage(PicDraw.Image)
                    _shapes.ResizeShape(_selected, _activeAnchor, g, r)
                End Using
            ElseIf _moved Then
                ' A move records no undo state of its own; Update records it.
                _shapes.Update(_selected)
            End If
        ElseIf BtnNetwork.Checked Then
            Dim s = My.Settings
            ' The first click of the Network tool creates the network and adds it to the shapes.
            ' Later clicks add nodes to that same network.
            If _network Is Nothing Then
                _network = New ShapeNetwork(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE, s.U_BORDER_THICKNESS, s.U_BORDER_COLOR, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE)
                _shapes.AddShape(_network)
            End If
            ' Each node is an ellipse spanning the drag, from the press point to the release
            ' point.
            _network.AddNode(New ShapeEllipse(s.U_FILL_COLOR, s.U_FILL_OPACITY, s.U_BORDER_COLOR, s.U_BORDER_THICKNESS, s.U_BORDER_OPACITY, s.U_BORDER_DASH_STYLE), _ptDown, r.Location)
            _shapes.Update(_network)
        Else
            Dim objShape As ShapeBase = NewShape()
            ' Nothing here means the text dialog was cancelled or left empty, so no shape is
            ' added.
            If objShape Is Nothing Then Exit Sub
            ' The shape is fitted to the drag. A press at (10,20) and release at (110,70) span a
            ' 100×50 box.
            objShape.Apply(_ptDown, r.Location)
            _shapes.AddShape(objShape)
        End If
    End Sub

    Private Sub PicDraw_MouseDoubleClickRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs) Handles PicDraw.MouseDoubleClickRelative
        ' A double-click edits only with the Select tool, so drawing tools ignore it.
        If BtnSelect.Checked Then EditSelected()
    End Sub
#End Region

#Region "Events"
    Private Sub Tool_Click(sender As Object, e As EventArgs) Handles BtnSelect.Click, BtnRectangle.Click, BtnEllipse.Click, BtnCone.Click, BtnTrapezoid.Click, BtnLine.Click, BtnCurve.Click, BtnText.Click, BtnNetwork.Click
        ' Only the clicked tool stays checked, like a radio group.
        For Each tool As ToolStripButton In {BtnSelect, BtnRectangle, BtnEllipse, BtnCone, BtnTrapezoid, BtnLine, BtnCurve, BtnText, BtnNetwork}
            tool.Checked = tool Is sender
        Next
        ' Changing tool ends any network in progress and drops the selection.
        _network = Nothing
        SelectShape(Nothing)
    End Sub

    Private Sub BtnCloseNetwork_Click(sender As Object, e As EventArgs) Handles BtnCloseNetwork.Click
        ' A network with fewer than two nodes is left open and unchanged.
        If _network Is Nothing OrElse _network.Nodes.Count < 2 Then Exit Sub
        _network.CloseNetwork()
        _shapes.Update(_network)
        _network = Nothing
    End Sub

    Private Sub BtnProperties_Click(sender As Object, e As EventArgs) Handles BtnProperties.Click
        EditSelected()
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        ' The selected shape is removed, then the selection is cleared, since _selected no longer
        ' belongs to the list.
        _shapes.DeleteShape(_selected)
        SelectShape(Nothing)
    End Sub

    Private Sub Order_Click(sender As Object, e As EventArgs) Handles BtnSendToBack.Click, BtnSendBackward.Click, BtnBringForward.Click, BtnBringFront.Click
        ' Each order button reorders only the selected shape.
        If sender Is BtnSendToBack Then _shapes.SendToBack(_selected)
        If sender Is BtnSendBackward Then _shapes.SendBackward(_selected)
        If sender Is BtnBringForward Then _shapes.BringForward(_selected)
        If sender Is BtnBringFront Then _shapes.BringFront(_selected)
    End Sub

    Private Sub UndoRedo_Click(sender As Object, e As EventArgs) Handles BtnUndo.Click, BtnRedo.Click
        If sender Is BtnUndo Then _shapes.Undo() Else _shapes.Redo()
        ' The list now holds copies, so nothing held from before stays selected.
        _network = Nothing
        SelectShape(Nothing)
    End Sub

    Private Sub LstShapes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstShapes.SelectedIndexChanged
        ' Only a single selected row changes the selection. An emptied selection or a multi-row
        ' selection leaves the canvas as it is. Each row's Tag holds its shape.
        If LstShapes.SelectedItems.Count = 1 Then SelectShape(CType(LstShapes.SelectedItems(0).Tag, ShapeBase))
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' The selection is cleared first, so no shape is flagged Selected when the frame's image
        ' is rendered.
        SelectShape(Nothing)
        _frame.Image = _frame.GetImage()
        ' Setting DialogResult closes the form and tells FormClosing to keep the edits.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub FormDraw_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel, the close box and any other close empty the shapes, then read them back from the
        ' "shapes" root written at load.
        If Me.DialogResult <> DialogResult.OK Then
            _shapes.ClearShapes()
            _shapes.Parse(New XPathDocument(New StringReader(_savedShapes)).CreateNavigator().SelectSingleNode("shapes"))
        End If
        ' The frame's Shapes outlive this form, so their events are let go.
        _shapes = Nothing
    End Sub
#End Region

End Class
