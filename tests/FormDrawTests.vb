Imports System.Reflection
Imports NordeNia.BLL
Imports NordeNia.NordeNia

<Collection("App")>
Public Class FormDrawTests

#Region "Driving the form as a user does"
    Private Shared Function OpenNewFrame(ByVal objProject As Project, ByVal frameNumber As Integer) As FormDraw
        Dim form As New FormDraw(objProject.Video, frameNumber)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Sub Click(ByVal form As Form, ByVal button As String)
        CType(form.Controls("ToolDraw"), ToolStrip).Items(button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A mouse event on the picture box at a point in video pixels.
    ''' </summary>
    Private Shared Sub Mouse(ByVal form As Form, ByVal kind As String, ByVal x As Integer, ByVal y As Integer)
        Dim pic = CType(form.Controls("PicDraw"), PictureBox)
        Dim pt As New Point(CInt(x * pic.Width / pic.Image.Width), CInt(y * pic.Height / pic.Image.Height))
        Dim args As New MouseEventArgs(MouseButtons.Left, If(kind = "DoubleClick", 2, 1), pt.X, pt.Y, 0)
        GetType(Control).GetMethod($"OnMouse{kind}", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pic, {args})
        Application.DoEvents()
    End Sub

    Private Shared Sub Drag(ByVal form As Form, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Mouse(form, "Down", x1, y1)
        Mouse(form, "Move", x2, y2)
        Mouse(form, "Up", x2, y2)
    End Sub

    Private Shared Sub Draw(ByVal form As Form, ByVal tool As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Click(form, tool)
        Drag(form, x1, y1, x2, y2)
        Click(form, "BtnSelect")
    End Sub

    ''' <summary>
    ''' Answers the next dialog of type T once it is open, as a user would.
    ''' </summary>
    Private Shared Sub AnswerDialog(Of T As Form)(ByVal answer As Action(Of T))
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      Dim dlg = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                      If dlg Is Nothing OrElse Not dlg.Visible Then Exit Sub
                      RemoveHandler Application.Idle, handler
                      answer(dlg)
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    Private Shared Function Field(Of T)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.GetType().GetField($"_{name}", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.IgnoreCase).GetValue(form), T)
    End Function
#End Region

    ''' <summary>
    ''' One shape of every type, the text from FormText and a closed network of three nodes, then
    ''' OK; the project saved and reopened holds the same shapes.
    ''' </summary>
    <Fact>
    Public Sub AddFrameDrawsEveryShapeTypeAndKeepsThemThroughSaveAndReopen()
        Dim objProject As Project = ProjectTests.MakeProject("drawall")
        Dim form = OpenNewFrame(objProject, 150)
        Draw(form, "BtnRectangle", 20, 20, 120, 90)
        Draw(form, "BtnEllipse", 150, 20, 250, 90)
        Draw(form, "BtnCone", 280, 20, 380, 90)
        Draw(form, "BtnTrapezoid", 410, 20, 510, 90)
        Draw(form, "BtnLine", 20, 150, 200, 250)
        Draw(form, "BtnCurve", 250, 150, 400, 250)
        AnswerDialog(Of FormText)(Sub(dlg)
                                      dlg.Controls.Find("TxtMain", True)(0).Text = "Goal"
                                      dlg.Close()
                                  End Sub)
        Draw(form, "BtnText", 450, 150, 600, 200)
        Click(form, "BtnNetwork")
        Drag(form, 40, 280, 70, 310)
        Drag(form, 140, 280, 170, 310)
        Drag(form, 240, 280, 270, 310)
        Click(form, "BtnCloseNetwork")
        CType(form.Controls.Find("BtnOk", True)(0), Button).PerformClick()

        Dim types = {"ShapeRectangle", "ShapeEllipse", "ShapeCone", "ShapeTrapezoid", "ShapeLine", "ShapeLineCurve", "ShapeText", "ShapeNetwork"}
        Assert.Equal(DialogResult.OK, form.DialogResult)
        Assert.Equal(types, form.Frame.Shapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(8, CType(form.Controls("LstShapes"), ListView).Items.Count)
        Assert.Equal("Goal", CType(form.Frame.Shapes(6), ShapeText).StringText)
        Dim objNetwork = CType(form.Frame.Shapes(7), ShapeNetwork)
        Assert.Equal(3, objNetwork.Nodes.Count)
        Assert.Equal(3, objNetwork.Connections.Count)
        Assert.NotNull(form.Frame.Image)
        Assert.NotEqual(CType(form.Frame.BgImage, Bitmap).GetPixel(70, 55), CType(form.Frame.Image, Bitmap).GetPixel(70, 55))

        objProject.Scenes(0).AddFrame(form.Frame)
        objProject.Save()
        Dim objLoaded As New Project()
        objLoaded.Load(objProject.XmlPath, True)
        Dim objShapes As Shapes = objLoaded.Scenes(0).Frames.Single(Function(f) f.FrameNumber = 150).Shapes
        Assert.Equal(types, objShapes.Select(Function(s) s.GetType().Name))
        Assert.Equal(New Point(20, 90), CType(objShapes(0), ShapeRectangle).PtBottomLeft)
        Assert.Equal(3, CType(objShapes(7), ShapeNetwork).Nodes.Count)
        form.Dispose()
    End Sub
End Class
