Imports NordeNia.BLL
Imports NordeNia.NordeNia

''' <summary>
''' Drives FormDraw as a user would, through clicks and drags given in video pixels, and checks the
''' frame's shapes, the shape list, undo and redo, and what survives a save and reload; the later
''' tests call shape classes, SystemState and KdPictureBox directly. Mouse scales each point from
''' the video image to the picture box, Drag sends a press, a move and a release, and Draw picks a
''' tool, drags and returns to BtnSelect. A dialog that a step will open is answered beforehand, so
''' AnswerText or AnswerDialog comes before the click that shows it. Every test sits in the xUnit
''' "App" collection, so none of them runs in parallel with another in it.
''' </summary>
<Collection("App")>
Public Class FormDrawTests

#Region "Driving the form as a user does"
    ''' <summary>
    ''' Shows the form and pumps the message queue once, so its load work and layout have run before
    ''' the first simulated input; every test here opens a new frame at number 150.
    ''' </summary>
    Private Shared Function OpenNewFrame(ByVal objProject As Project, ByVal frameNumber As Integer) As FormDraw
        Dim form As New FormDraw(objProject.Video, frameNumber)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' A mouse event on the picture box at a point in video pixels.
    ''' </summary>
    Public Shared Sub Mouse(ByVal form As Form, ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        ' Scales a video-pixel point by the picture box's size over its image's size: with a
        ' 1280-wide image in a 640-wide box, video x 200 becomes box x 100, so the tests'
        ' coordinates do not depend on the window size.
        Dim pic = CType(form.Controls("PicDraw"), PictureBox)
        UserActions.Mouse(pic, kind, CInt(x * pic.Width / pic.Image.Width), CInt(y * pic.Height / pic.Image.Height))
    End Sub

    Public Shared Sub Drag(ByVal form As Form, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' A press, a move and a release in this order make one drag; the release is at the end
        ' point, so the last move and the release agree.
        Mouse(form, "Down", x1, y1)
        Mouse(form, "Move", x2, y2)
        Mouse(form, "Up", x2, y2)
    End Sub

    Public Shared Sub Draw(ByVal form As Form, ByVal tool As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' Ends on BtnSelect, so the next Drag in a test moves or resizes a shape instead of
        ' drawing another.
        Click(form, tool)
        Drag(form, x1, y1, x2, y2)
        Click(form, "BtnSelect")
    End Sub
    ''' <summary>
    ''' Types the text into the next FormText and closes it.
    ''' </summary>
    Private Shared Sub AnswerText(ByVal text As String)
        ' Registered before the click that opens FormText, since that dialog is modal and cannot
        ' be reached once it is showing; Find with True also searches child containers.
        AnswerDialog(Of FormText)(Sub(dlg)
                                      dlg.Controls.Find("TxtMain", True)(0).Text = text
                                      dlg.Close()
                                  End Sub)
    End Sub
#End Region

    ''' <summary>
    ''' One shape of every type, the text from FormText and a closed network of three nodes, then
    ''' OK; the project saved and reopened holds the same shapes.
    ''' </summary>
    <Fact>
    Public Sub AddFrameDrawsEveryShapeTypeAndKeepsThemThroughSaveAndReopen()
        ' Each Draw below uses its own area of the frame, so no drag starts on an earlier shape
        ' and selects it instead of drawing.
        Dim objProject As Project = ProjectTests.MakeProject("drawall")
        Dim form = OpenNewFrame(objProject, 150)
        Draw(form, "BtnRectangle", 20, 20, 120, 90)
        Draw(form, "BtnEllipse", 150, 20, 250, 90)
        Draw(form, "BtnCone", 280, 20, 380, 90)
        Draw(form, "BtnTrapezoid", 410, 20, 510, 90)
        Draw(form, "BtnLine", 20, 150, 200, 250)
        Draw(form, "BtnCurve", 250, 150, 400, 250)
        ' The answer is set up before BtnText's drag, which opens FormText for the box's text.
        AnswerText("Goal")
        Draw(form, "BtnText", 450, 150, 600, 200)
        ' Three nodes drawn with the network tool and then closed give three connections, one for
        ' each neighbouring pair and one back to the first.
        Click(form, "BtnNetwork")
        Drag(form, 40, 280, 70, 310)
        Drag(form, 140, 280, 170, 310)
        Drag(form, 240, 280, 270, 310)
        Click(form, "BtnCloseNetwork")
        Click(form, "BtnOk")

        ' Shapes keep their drawing order, so the type names line up with the Draw calls above,
        ' the whole network counting as one shape.
        Dim types = {"ShapeRectangle", "ShapeEllipse", "ShapeCone", "ShapeTrapezoid", "ShapeLine", "ShapeLineCurve", "ShapeText", "ShapeNetwork"}
        Assert.Equal(DialogResult.OK, form.DialogResult)
        Assert.Equal(types, form.Frame.Shapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(8, CType(form.Controls("LstShapes"), ListView).Items.Count)
        Assert.Equal("Goal", CType(form.Frame.Shapes(6), ShapeText).StringText)
        Dim objNetwork = CType(form.Frame.Shapes(7), ShapeNetwork)
        Assert.Equal(3, objNetwork.Nodes.Count)
        Assert.Equal(3, objNetwork.Connections.Count)
        Assert.NotNull(form.Frame.Image)
        ' (70,55) is the centre of the rectangle drawn from (20,20) to (120,90), so the composed
        ' Image must differ there from the bare background.
        Assert.NotEqual(CType(form.Frame.BgImage, Bitmap).GetPixel(70, 55), CType(form.Frame.Image, Bitmap).GetPixel(70, 55))

        ' Adding the frame to the first scene puts it in the project, so Save writes it and Load
        ' reads it back into a separate Project.
        objProject.Scenes(0).AddFrame(form.Frame)
        objProject.Save()
        Dim objLoaded As New Project()
        objLoaded.Load(objProject.XmlPath, True)
        Dim objShapes As Shapes = objLoaded.Scenes(0).Frames.Single(Function(f) f.FrameNumber = 150).Shapes
        Assert.Equal(types, objShapes.Select(Function(s) s.GetType().Name))
        ' The bottom-left corner, x of the drag's start and y of its end, checks that the geometry
        ' came back and not just the type.
        Assert.Equal(New Point(20, 90), CType(objShapes(0), ShapeRectangle).PtBottomLeft)
        Assert.Equal(3, CType(objShapes(7), ShapeNetwork).Nodes.Count)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SelectedShapeMovesAndResizesByItsHandleWithoutJumpingAfterwards()
        Dim form = OpenNewFrame(ProjectTests.MakeProject("move"), 150)
        ' The rectangle spans (100,80) to (300,200): 200 by 120, centre (200,140).
        Draw(form, "BtnRectangle", 100, 80, 300, 200)
        Dim objRectangle = CType(form.Frame.Shapes(0), ShapeRectangle)

        ' The press at (150,120) is inside the rectangle and selects it; the expected top-left
        ' (150,100) is where a 200 by 120 box sits with its centre at the release point (250,160).
        Drag(form, 150, 120, 250, 160)
        Assert.True(objRectangle.Selected)
        Assert.Equal(New Point(150, 100), objRectangle.PtTopLeft)

        ' (350,220) is the bottom-right corner of the moved box, so this drag resizes: the corner
        ' goes to (400,260) while the top-left stays at (150,100), giving 250 by 160 and centre
        ' (275,180).
        Drag(form, 350, 220, 400, 260)
        Assert.Equal(New Size(250, 160), objRectangle.Size)
        Assert.Equal(New Point(275, 180), objRectangle.PtCenter)

        ' A later move must start from the new size: the centre at (300,200) less half of 250 by
        ' 160 gives a top-left of (175,120).
        Drag(form, 200, 150, 300, 200)
        Assert.Equal(New Point(175, 120), objRectangle.PtTopLeft)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Each type's dialog opens on the selected shape, and what it returns, times included, lands
    ''' on that shape.
    ''' </summary>
    <Fact>
    Public Sub PropertiesDialogOfEveryTypeAppliesWhatItReturns()
        Dim form = OpenNewFrame(ProjectTests.MakeProject("props"), 150)
        Draw(form, "BtnRectangle", 20, 20, 120, 90)
        Draw(form, "BtnLine", 20, 150, 200, 250)
        Draw(form, "BtnCurve", 250, 150, 400, 250)
        Click(form, "BtnNetwork")
        Drag(form, 40, 280, 70, 310)
        Drag(form, 140, 280, 170, 310)
        AnswerText("Goal")
        Draw(form, "BtnText", 450, 150, 600, 200)
        Dim objShapes = form.Frame.Shapes

        ' Each point is the centre of one shape, namely the rectangle, the line from (20,150) to
        ' (200,250), the curve's box from (250,150) to (400,250) and the second network node; a
        ' press and release there selects it before BtnProperties.
        For Each point In {New Point(70, 55), New Point(110, 200), New Point(325, 200), New Point(155, 295)}
            Mouse(form, "Down", point.X, point.Y)
            Mouse(form, "Up", point.X, point.Y)
            ' Queued before BtnProperties opens the type's own dialog; the network's dialog takes
            ' NodeBorderThickness, the others BorderThickness. The start time first gets a number
            ' too large for an Integer and then a valid 2, so the dialog must still save after the
            ' overflowing entry.
            AnswerDialog(Of Form)(Sub(dlg)
                                      CallByName(dlg, If(TypeOf dlg Is FormNetworkProperties, "NodeBorderThickness", "BorderThickness"), CallType.Let, 7)
                                      dlg.Controls.Find("TxtStartTime", True)(0).Text = "99999999999"
                                      dlg.Controls.Find("TxtStartTime", True)(0).Text = "2"
                                      dlg.Controls.Find("TxtEndTime", True)(0).Text = "4"
                                      CType(dlg.Controls.Find("BtnSave", True)(0), Button).PerformClick()
                                  End Sub)
            Click(form, "BtnProperties")
        Next
        ' Indexes 0 to 3 are the rectangle, line, curve and network in drawing order, the text
        ' having been drawn last; the network's BorderThickness must show the 7 set through
        ' NodeBorderThickness.
        For i As Integer = 0 To 3
            Assert.Equal({7, 2, 4}, {objShapes(i).BorderThickness, objShapes(i).FromSec, objShapes(i).ToSec})
        Next

        ' (500,175) is inside the text box drawn from (450,150) to (600,200); the press and
        ' release select it before the double-click below.
        Mouse(form, "Down", 500, 175)
        Mouse(form, "Up", 500, 175)
        ' A custom font size that is not above 0 keeps the size the text has.
        Dim fontSize As Integer = CType(objShapes(4), ShapeText).FontSize
        ' Inside FormText, the last item of the font-size drop-down opens a plain Form for a
        ' custom size; that inner answer is registered first and enters -5, then the text is
        ' changed and FormText is closed.
        AnswerDialog(Of FormText)(Sub(dlg)
                                      AnswerDialog(Of Form)(Sub(box)
                                                                box.Controls.OfType(Of TextBox)().Single().Text = "-5"
                                                                box.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                                            End Sub, "Form")
                                      CType(Member(dlg, "BtnFontSize"), ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)().Last().PerformClick()
                                      dlg.Controls.Find("TxtMain", True)(0).Text = "Offside"
                                      dlg.Close()
                                  End Sub)
        ' The double-click on the selected text shape opens FormText, so both queued answers run
        ' from here.
        Mouse(form, "DoubleClick", 500, 175)
        Assert.Equal("Offside", CType(objShapes(4), ShapeText).StringText)
        Assert.Equal(fontSize, CType(objShapes(4), ShapeText).FontSize)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ShapesAreReorderedAndDeletedWithTheListFollowing()
        Dim form = OpenNewFrame(ProjectTests.MakeProject("order"), 150)
        Draw(form, "BtnRectangle", 20, 20, 120, 90)
        Draw(form, "BtnEllipse", 150, 20, 250, 90)
        Draw(form, "BtnCone", 280, 20, 380, 90)
        Dim objShapes = form.Frame.Shapes
        Dim names = Function() String.Join(",", objShapes.Select(Function(s) s.GetType().Name.Replace("Shape", "")))
        ' Reads the list view's second column row by row, so the list can be compared with the
        ' order of Shapes.
        Dim rows = Function() String.Join(",", CType(form.Controls("LstShapes"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))

        ' (70,55) is the centre of the rectangle, the first shape drawn; the press selects it, so
        ' each order button below acts on it.
        Mouse(form, "Down", 70, 55)
        Click(form, "BtnBringFront")
        Assert.Equal("Ellipse,Cone,Rectangle", names())
        Assert.Equal(names(), rows())
        ' Each single step swaps the rectangle with its neighbour, and the jump to the back puts
        ' it first: E,R,C, then R,E,C, then E,R,C.
        Click(form, "BtnSendBackward")
        Assert.Equal("Ellipse,Rectangle,Cone", names())
        Click(form, "BtnSendToBack")
        Assert.Equal("Rectangle,Ellipse,Cone", names())
        Click(form, "BtnBringForward")
        Assert.Equal("Ellipse,Rectangle,Cone", names())

        ' Delete removes the still-selected rectangle, and the remaining shapes are numbered again
        ' from zero.
        Click(form, "BtnDelete")
        Assert.Equal("Ellipse,Cone", names())
        Assert.Equal(names(), rows())
        Assert.Equal({0, 1}, objShapes.Select(Function(s) s.Index))
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Redo brings back what Undo took, and the restored shapes keep their own places, so a later
    ''' edit lands on the shape that was picked.
    ''' </summary>
    <Fact>
    Public Sub UndoAndRedoRestoreTheShapesAndLaterEditsHitTheRightOne()
        Dim form = OpenNewFrame(ProjectTests.MakeProject("undo"), 150)
        Draw(form, "BtnRectangle", 20, 20, 120, 90)
        Draw(form, "BtnEllipse", 150, 20, 250, 90)
        ' Moves the ellipse from centre (200,55) down by 100; together with the two draws this
        ' gives three steps to undo.
        Drag(form, 200, 55, 200, 155)
        ' This same collection is read after every undo and redo, so it is expected to reflect
        ' them.
        Dim objShapes = form.Frame.Shapes

        Click(form, "BtnUndo")
        Assert.Equal(New Point(200, 55), objShapes(1).PtCenter)
        Click(form, "BtnUndo")
        Assert.Equal(1, objShapes.Count)
        Click(form, "BtnRedo")
        Click(form, "BtnRedo")
        Assert.Equal(New Point(200, 155), objShapes(1).PtCenter)

        ' Pressed at the redone ellipse's centre, the drag must move that ellipse and not the
        ' rectangle, and leave the order alone.
        Drag(form, 200, 155, 200, 255)
        Assert.Equal({"ShapeRectangle", "ShapeEllipse"}, objShapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(New Point(200, 255), objShapes(1).PtCenter)

        ' A new edit after an undo leaves nothing to redo.
        Click(form, "BtnUndo")
        ' Drawing the cone after an undo is a new edit, so the redo below finds nothing and the
        ' ellipse stays at (200,155).
        Draw(form, "BtnCone", 280, 20, 380, 90)
        Click(form, "BtnRedo")
        Assert.Equal({"ShapeRectangle", "ShapeEllipse", "ShapeCone"}, objShapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(New Point(200, 155), objShapes(1).PtCenter)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub UndoKeepsAtMostAHundredStatesThroughRedo()
        ' Adds 101 states, runs five undo-redo pairs, then adds one more: 102 in all. Undo returns
        ' Nothing after 99 steps, matching a hundred kept states with the newest as the one undone
        ' from; the pairs in between must not raise that count.
        Dim objState As New SystemState()
        For i As Integer = 1 To 101
            objState.AddCurrentState(New List(Of ShapeBase))
        Next
        For i As Integer = 1 To 5
            objState.Undo()
            objState.Redo()
        Next
        objState.AddCurrentState(New List(Of ShapeBase))
        Dim undone As Integer = 0
        Do While objState.Undo() IsNot Nothing
            undone += 1
        Loop
        Assert.Equal(99, undone)
    End Sub

    <Fact>
    Public Sub NetworkNodesAreSelectedMovedResizedAndDeletedOneByOne()
        Dim form = OpenNewFrame(ProjectTests.MakeProject("network"), 150)
        Click(form, "BtnNetwork")
        ' Three 30-pixel nodes on one row, centres (55,295), (155,295) and (255,295); left open,
        ' the network has two connections.
        Drag(form, 40, 280, 70, 310)
        Drag(form, 140, 280, 170, 310)
        Drag(form, 240, 280, 270, 310)
        Click(form, "BtnSelect")
        Dim objNetwork = CType(form.Frame.Shapes.Single(), ShapeNetwork)

        ' A press at the middle node's centre picks that node alone, so only it moves and both
        ' connections stay.
        Drag(form, 155, 295, 155, 355)
        Assert.Equal(New Point(155, 355), objNetwork.Nodes(1).PtCenter)
        Assert.Equal(2, objNetwork.Connections.Count)
        Dim width As Integer = objNetwork.Nodes(1).ShapeBoundary.Width
        ' (170,355) is the right edge of the moved node, centre 155 plus 15, so dragging right
        ' widens it.
        Drag(form, 170, 355, 190, 355)
        Assert.True(objNetwork.Nodes(1).ShapeBoundary.Width > width)

        ' Undo restores from clones, so the network is fetched from the frame again; only the
        ' resize is undone and the node keeps its moved centre.
        Click(form, "BtnUndo")
        objNetwork = CType(form.Frame.Shapes.Single(), ShapeNetwork)
        Assert.Equal(width, objNetwork.Nodes(1).ShapeBoundary.Width)
        Assert.Equal(New Point(155, 355), objNetwork.Nodes(1).PtCenter)
        ' (255,295) is the third node's centre; deleting it leaves two nodes and the one
        ' connection between them.
        Mouse(form, "Down", 255, 295)
        Click(form, "BtnDelete")
        Assert.Equal(2, objNetwork.Nodes.Count)
        Assert.Equal(1, objNetwork.Connections.Count)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' An edited frame is the same object with the same Shapes; Cancel puts its shapes back and a
    ''' change made with OK stays, with the tile image redrawn.
    ''' </summary>
    <Fact>
    Public Sub EditFrameKeepsAChangeOnOkAndNothingOnCancel()
        Dim objProject As Project = ProjectTests.MakeProject("edit")
        Dim objFrame As Frame = objProject.Scenes(0).Frames(0)
        Dim objShapes As Shapes = objFrame.Shapes

        ' The form edits an existing frame, Frame being set to that same object, whose first
        ' shapes are a rectangle and a line.
        Dim form As New FormDraw(objProject.Video, objFrame) With {.Frame = objFrame}
        form.Show()
        Application.DoEvents()
        Draw(form, "BtnEllipse", 400, 20, 500, 90)
        Drag(form, 150, 120, 250, 160)
        ' Closing without OK cancels: the ellipse and the move must be undone in the same Shapes
        ' object, not by putting another in its place.
        form.Close()
        Assert.Same(objShapes, objFrame.Shapes)
        Assert.Equal({"ShapeRectangle", "ShapeLine"}, objShapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(New Point(100, 80), CType(objShapes(0), ShapeRectangle).PtTopLeft)

        form = New FormDraw(objProject.Video, objFrame) With {.Frame = objFrame}
        form.Show()
        Application.DoEvents()
        ' The rectangle is selected through the list rather than on the picture before the drag
        ' from inside it.
        CType(form.Controls("LstShapes"), ListView).Items(0).Selected = True
        ' As in the move test, the centre goes to the release point (250,160), so the expected
        ' top-left of (150,100) means the rectangle is 200 by 120.
        Drag(form, 150, 120, 250, 160)
        Click(form, "BtnOk")
        form.Close()
        Assert.Same(objFrame, form.Frame)
        Assert.Equal(New Point(150, 100), CType(objFrame.Shapes(0), ShapeRectangle).PtTopLeft)
        ' (320,210) lies inside the moved rectangle, now spanning (150,100) to (350,220), so the
        ' redrawn tile image differs from the background there.
        Assert.NotEqual(CType(objFrame.BgImage, Bitmap).GetPixel(320, 210), CType(objFrame.Image, Bitmap).GetPixel(320, 210))
    End Sub

    ''' <summary>
    ''' Undo works on clones, so a clone must keep what the editor relies on.
    ''' </summary>
    <Fact>
    Public Sub ClonesKeepTimesOpacityAndTheNetworkId()
        ' Start, end and border opacity are set after construction, so the clone must copy them.
        Dim objText As New ShapeText("Goal", Color.White, Color.Black, 1, 255, "DejaVu Sans", Color.Black, 12, FontStyle.Regular, 255, TextAlign.MIDDLE_CENTER, Drawing2D.DashStyle.Solid) With {.FromSec = 2, .ToSec = 9, .BorderOpacity = 40}
        Dim objClone = CType(objText.Clone(), ShapeText)
        Assert.Equal({2, 9, 40}, {objClone.FromSec, objClone.ToSec, objClone.BorderOpacity})

        Dim objNetwork As New ShapeNetwork(Color.White, 255, Color.Black, 1, 255, Drawing2D.DashStyle.Solid, 1, Color.Black, 255, Drawing2D.DashStyle.Solid)
        ' Three 20-pixel nodes at x 0, 100 and 200, closed into a ring of three connections.
        For Each x As Integer In {0, 100, 200}
            objNetwork.AddNode(New ShapeEllipse(Color.White, 255, Color.Black, 1, 255, Drawing2D.DashStyle.Solid), New Point(x, 0), New Point(x + 20, 20))
        Next
        objNetwork.CloseNetwork()
        Dim objNetworkClone = CType(objNetwork.Clone(), ShapeNetwork)
        ' The original's node points at the clone's Id, so Clone keeps the network's Id.
        Assert.Equal(objNetwork.Nodes(0).ParentId, objNetworkClone.Id)

        ' A clone has nodes, connections and handles of its own: changing it leaves the original
        ' as it was, and a closed network stays closed.
        objNetworkClone.UpdateNodeLocation(objNetworkClone.Nodes(1), New Point(110, 200))
        ' Node 1 of the original keeps the centre (110,10) of its (100,0)-(120,20) box after the
        ' clone's node 1 has moved to (110,200).
        Assert.Equal(New Point(110, 10), objNetwork.Nodes(1).PtCenter)
        Assert.Equal(3, objNetworkClone.Connections.Count)
        ' For each shape, the handles recorded after Apply must stay put when a clone is applied
        ' to another box, so the clone's handles are its own.
        For Each objShape As ShapeBase In {New ShapeRectangle(), New ShapeCone(), New ShapeLineCurve()}
            objShape.Apply(New Point(10, 10), New Point(110, 60))
            Dim objHandles = objShape.Anchor.ToArray()
            CType(objShape.Clone(), ShapeBase).Apply(New Point(200, 200), New Point(300, 260))
            Assert.Equal(objHandles, objShape.Anchor)
        Next
    End Sub

    ''' <summary>
    ''' Where shapes are hit, drawn and written: a rectangle dragged upward, its corners, a trapezoid
    ''' moved by its centre and its dashed border, a text box with no border and top alignment, and
    ''' a network's handle area and its XML.
    ''' </summary>
    <Fact>
    Public Sub ShapesHitDrawAndWriteWhereTheyAre()
        Dim objRectangle As New ShapeRectangle(Color.White, 255, Color.Black, 1, 255, Drawing2D.DashStyle.Solid)
        ' The end lies above the start: (100,200) to (300,80) gives a top-left of (100,80) and a
        ' size of 200 by 120, and (295,85), near the top-right corner, is inside.
        objRectangle.Apply(New Point(100, 200), New Point(300, 80))
        Assert.Equal({New Point(100, 80), New Point(200, 120)}, {objRectangle.PtTopLeft, CType(objRectangle.Size, Point)})
        Assert.True(objRectangle.ContainsPoint(New Point(295, 85)))

        ' Fill opacity 0 and a dashed border, so the fill adds nothing to the top edge.
        Dim objTrapezoid As New ShapeTrapezoid(Color.White, 0, Color.Black, 1, 255, Drawing2D.DashStyle.Dash)
        objTrapezoid.Apply(New Point(10, 10), New Point(190, 90))
        ' Setting the centre to (100,50), already the centre of (10,10)-(190,90), must leave the
        ' top-left where it was.
        objTrapezoid.CalculateAnchorPointFromNewCenterPoint(New Point(100, 50))
        Assert.Equal(New Point(10, 10), objTrapezoid.PtTopLeft)
        Using bmp As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            objTrapezoid.Draw(g)
            ' Along row 10, the top of the box, at least one pixel from x 20 to 179 must stay
            ' white, as the fill is transparent and the border dashed.
            Assert.Contains(Enumerable.Range(20, 160), Function(x) bmp.GetPixel(x, 10).ToArgb() = Color.White.ToArgb())
        End Using

        ' Red fill, border width 0 and top-centre alignment.
        Dim objText As New ShapeText("Goal", Color.Red, Color.Black, 0, 255, "DejaVu Sans", Color.Black, 12, FontStyle.Regular, 255, TextAlign.TOP_CENTER, Drawing2D.DashStyle.Solid)
        objText.Apply(New Point(10, 10), New Point(190, 90))
        Using bmp As New Bitmap(200, 100), g As Graphics = Graphics.FromImage(bmp)
            objText.Draw(g)
            ' (15,85) is inside the box near its bottom-left, away from the text, so it shows the
            ' red fill.
            Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(15, 85).ToArgb())
        End Using
        ' GetTextStartPoint is private, so it is reached by reflection; for each top alignment, a
        ' 40 by 20 text must start at y 10, the box's top.
        Dim textStart = GetType(ShapeText).GetMethod("GetTextStartPoint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        For Each align In {TextAlign.TOP_LEFT, TextAlign.TOP_CENTER, TextAlign.TOP_RIGHT}
            objText.TextAlign = align
            Assert.Equal(10, CType(textStart.Invoke(objText, {New SizeF(40, 20)}), Point).Y)
        Next

        Dim objNetwork As New ShapeNetwork(Color.White, 255, Color.Black, 1, 255, Drawing2D.DashStyle.Solid, 1, Color.Black, 255, Drawing2D.DashStyle.Solid)
        objNetwork.AddNode(New ShapeEllipse(), New Point(0, 0), New Point(20, 20))
        objNetwork.AddNode(New ShapeEllipse(), New Point(100, 50), New Point(120, 70))
        ' The two nodes span (0,0) to (120,70); the handle hit at (5,5) is the one at the
        ' boundary's top-left.
        Assert.Equal(objNetwork.ShapeBoundary.Location, objNetwork.GetActiveAnchorPoint(New Point(5, 5)).objRectangle.Location)
        Dim objParsed As New ShapeNetwork()
        ' A round trip through WriteXml and Parse into an empty network; node 1's box
        ' (100,50)-(120,70) must come back with centre (110,60).
        objParsed.Parse(objNetwork.WriteXml(New Xml.XmlDocument()).CreateNavigator())
        Assert.Equal(New Point(110, 60), objParsed.Nodes(1).PtCenter)
    End Sub

    <Fact>
    Public Sub PictureFromAFileKeepsItsBaseImageThroughRedraws()
        ' A 100 by 60 all-green PNG becomes the picture box's base image.
        Dim file As String = Path.Combine(AppFixture.Folder, "base.png")
        Using bmp As New Bitmap(100, 60)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Green)
            End Using
            bmp.Save(file)
        End Using
        Using pic As New KdPictureBox(file)
            Dim objRectangle As New ShapeRectangle(Color.Red, 255, Color.Red, 1, 255, Drawing2D.DashStyle.Solid)
            objRectangle.Apply(New Point(10, 10), New Point(50, 50))
            ' The red rectangle covers (30,30); a second ReDraw with no shapes must show green
            ' there again, so each redraw starts from the file's image and not from the last
            ' drawing.
            pic.ReDraw(New List(Of ShapeBase) From {objRectangle})
            Assert.Equal(Color.Red.ToArgb(), CType(pic.Image, Bitmap).GetPixel(30, 30).ToArgb())
            pic.ReDraw(New List(Of ShapeBase))
            Assert.Equal(Color.Green.ToArgb(), CType(pic.Image, Bitmap).GetPixel(30, 30).ToArgb())
        End Using
    End Sub
End Class
