Imports NordeNia.BLL
Imports NordeNia.NordeNia

''' <summary>
''' FormMain's jobs, done as a user does them: its buttons, menus, timeline and frame tiles.
''' </summary>
<Collection("App")>
Public Class FormMainTests

    ''' <summary>
    ''' Constructs FormMain on the project, shows it and pumps messages once, so its load work has
    ''' run before the test acts.
    ''' </summary>
    Private Shared Function OpenMain(ByVal objProject As Project) As FormMain
        Dim form As New FormMain(objProject)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' A click on the timeline at a time in seconds, on the scene bar.
    ''' </summary>
    Private Shared Sub TimelineClick(ByVal form As FormMain, ByVal seconds As Double, Optional ByVal button As MouseButtons = MouseButtons.Left)
        ' The timeline is a private field, read through Member.
        Dim objTimeline = CType(Member(form, "_objTimeline"), Timeline)
        Dim width As Integer = objTimeline.Canvas.Width
        ' Follows the timeline's layout, a 3% margin on the left and the visible seconds spread
        ' over 94% of the width: with a 1000-pixel canvas showing 0 to 20 s, 5 s gives 30 + 5 ×
        ' 940 / 20 = 265.
        Dim x As Integer = CInt(0.03 * width + (seconds - objTimeline.StartSec) * width * 0.94 / (objTimeline.EndSec - objTimeline.StartSec))
        ' Eight pixels above the canvas bottom is on the scene bar; the tests pass a right click
        ' to pick a scene for the timeline menu.
        Mouse(objTimeline.Canvas, "Down", x, objTimeline.Canvas.Height - 8, button)
    End Sub

    Private Shared Function Tiles(ByVal form As FormMain) As List(Of PictureBoxOverlay)
        ' Frame tiles are the PictureBoxOverlay controls in PnlFrames, each carrying its Frame in
        ' Tag.
        Return CType(Member(form, "PnlFrames"), Panel).Controls.OfType(Of PictureBoxOverlay)().ToList()
    End Function

    <Fact>
    Public Sub PlaybackControlsDriveThePlayer()
        AppFixture.SignInTestUser()
        Dim form = OpenMain(ProjectTests.MakeProject("playback"))
        Dim player = CType(Member(form, "_vlcPlayer"), Vlc.DotNet.Forms.VlcControl).VlcMediaPlayer
        ' The project's video is expected to start playing on its own once the form is shown.
        Assert.True(WaitFor(Function() player.IsPlaying))
        ' The player's ticks reach the time label through the form's own thread.
        Dim label = CType(Member(form, "LblVideoCurrent"), Label)
        Dim shown As String = label.Text
        ' With cross-thread checks on, a label update made directly from the player's thread would
        ' throw, so a changed text shows that the update reached the form's thread; Finally turns
        ' the check off again for the other tests.
        Control.CheckForIllegalCrossThreadCalls = True
        Try
            Assert.True(WaitFor(Function() label.Text <> shown))
        Finally
            Control.CheckForIllegalCrossThreadCalls = False
        End Try

        Click(form, "BtnPlayPause")
        Assert.True(WaitFor(Function() Not player.IsPlaying))
        Click(form, "BtnPlayPause")
        Assert.True(WaitFor(Function() player.IsPlaying))

        Dim trackBar = CType(Member(form, "TrkVideo"), TrackBar)
        ' Setting Value does not raise Scroll, so OnScroll is raised by hand; a value of 12 must
        ' seek to at least 12000 ms, one step per second.
        trackBar.Value = 12
        Raise(trackBar, "OnScroll")
        Assert.True(WaitFor(Function() player.Time >= 12000))
        Click(form, "BtnPlayPause")
        Assert.True(WaitFor(Function() Not player.IsPlaying))
        ' While paused, one frame step keeps the player paused and puts the form's frame at the
        ' player's time at 25 frames per second, within one frame.
        Click(form, "BtnNextFrame")
        Assert.False(player.IsPlaying)
        Assert.Equal(Utilities.TimeToFrameNumber(player.Time, 25), CInt(Member(form, "_currentTimelineFrame")), 1)
        Click(form, "BtnFirstFrame")
        Assert.True(WaitFor(Function() player.Time < 5000))

        ' Volume toggles: the first press sets 100, the second 0.
        Click(form, "BtnVolume")
        Assert.True(WaitFor(Function() player.Audio.Volume = 100))
        Click(form, "BtnVolume")
        Assert.True(WaitFor(Function() player.Audio.Volume = 0))
        ' Playback resumes before the jump to the last frame, which must end at the video's length
        ' and stop; Play/Pause then starts it again.
        Click(form, "BtnPlayPause")
        Click(form, "BtnLastFrame")
        Assert.True(WaitFor(Function() player.Time >= player.Length AndAlso Not player.IsPlaying))
        Click(form, "BtnPlayPause")
        Assert.True(WaitFor(Function() player.IsPlaying))
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' Scenes and frames are drawn where their times fall, a click in a scene seeks there and
    ''' allows a frame, and zoom and scroll change the visible seconds.
    ''' </summary>
    <Fact>
    Public Sub TimelineShowsScenesAndFramesAndClicksSeek()
        AppFixture.SignInTestUser()
        Dim objProject = ProjectTests.MakeProject("timeline")
        Dim form = OpenMain(objProject)
        Dim objTimeline = CType(Member(form, "_objTimeline"), Timeline)
        Dim canvas = CType(objTimeline.Canvas.Image, Bitmap)
        ' The same layout as TimelineClick for the opening 0 to 20 s view.
        Dim xAt = Function(sec As Double) CInt(0.03 * canvas.Width + sec * canvas.Width * 0.94 / 20)
        Assert.Equal(xAt(0), objProject.Scenes(0).FromPoint.X, 1)
        Assert.Equal(xAt(10), objProject.Scenes(1).FromPoint.X, 1)
        ' Three pixels above the bottom, at 12 s inside the second scene, the scene bar is beige.
        Assert.Equal(Color.Beige.ToArgb(), canvas.GetPixel(xAt(12), canvas.Height - 3).ToArgb())

        ' 5 s lies in the first scene: a frame may be added, the current frame is 125 (5 s × 25
        ' fps) within two, and the player seeks to within a second of 5000 ms.
        TimelineClick(form, 5)
        Assert.True(CBool(Member(form, "_boolCanAddFrame")))
        Assert.Equal(125, CInt(Member(form, "_currentTimelineFrame")), 2)
        Dim player = CType(Member(form, "_vlcPlayer"), Vlc.DotNet.Forms.VlcControl).VlcMediaPlayer
        Assert.True(WaitFor(Function() Math.Abs(player.Time - 5000) < 1000))
        ' 9 s lies past the first scene and before the second at 10 s, so no frame may be added.
        TimelineClick(form, 9)
        Assert.False(CBool(Member(form, "_boolCanAddFrame")))

        ' One zoom in shows 0 to 18 s, and one zoom out shows 0 to 20 s again.
        Raise(CType(Member(form, "BtnZoomIn"), Control), "OnClick")
        Assert.Equal(18, objTimeline.EndSec)
        Raise(CType(Member(form, "BtnZoomOut"), Control), "OnClick")
        Assert.Equal(20, objTimeline.EndSec)
        ' Scrolling to 4 shifts the 20 s window to 4 to 24 s.
        CType(Member(form, "HScrollTimeline"), HScrollBar).Value = 4
        Application.DoEvents()
        Assert.Equal({4, 24}, {objTimeline.StartSec, objTimeline.EndSec})
        ' Kept to check that redrawing released the old canvas: reading Width of a disposed GDI+
        ' image throws ArgumentException.
        Dim drawn As Image = objTimeline.Canvas.Image
        ' Twenty zoom-ins must stop with the end still between 5 and 9 s.
        For i As Integer = 1 To 20
            Raise(CType(Member(form, "BtnZoomIn"), Control), "OnClick")
        Next
        Assert.InRange(objTimeline.EndSec, 5, 9)
        Assert.Throws(Of ArgumentException)(Function() drawn.Width)
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' A scene must last two seconds, must not collide with another, and a free user stops at
    ''' the allowed number of scenes.
    ''' </summary>
    <Fact>
    Public Sub AddSceneChecksLengthCollisionAndTheFreeLimit()
        Dim objUser = AppFixture.SignInTestUser()
        ' Three scenes allowed, one more than the two the project starts with.
        objUser.ScenesAllowed = 3
        Dim objProject = ProjectTests.MakeProject("addscene")
        Dim form = OpenMain(objProject)
        Dim said As Func(Of String) = Nothing
        ' Registered before BtnAddScene opens the dialog; 18 to 19 s lasts one second and is
        ' refused with a message, then the end is moved to 20 s and the same dialog adds the
        ' scene.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneName", True)(0).Text = "Corner"
                                          dlg.Controls.Find("TxtSceneFrom", True)(0).Text = "00:00:18"
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:19"
                                          ' The message answer is set inside the dialog's handler,
                                          ' just before the click that shows the message.
                                          said = AnswerMessage(DialogResult.OK)
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:20"
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                      End Sub)
        Click(form, "BtnAddScene")
        Assert.Equal("Scene must be at least two seconds length", said())
        Assert.Equal({"Scene 0", "Scene 10", "Corner"}, objProject.Scenes.Select(Function(s) s.Name))
        ' Times typed as hh:mm:ss arrive as seconds, 18 and 20.
        Assert.Equal({18.0F, 20.0F}, {objProject.Scenes(2).FromSec, objProject.Scenes(2).ToSec})

        objUser.ScenesAllowed = 4
        ' 9 to 18 s overlaps the scene starting at 10 s; after the collision message the dialog
        ' shows again and is answered with Cancel, so nothing is added.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneFrom", True)(0).Text = "00:00:09"
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:18"
                                          said = AnswerMessage(DialogResult.OK)
                                          AnswerDialog(Of FormAddScene)(Sub(again) again.DialogResult = DialogResult.Cancel)
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                      End Sub)
        Click(form, "BtnAddScene")
        Assert.StartsWith("Scene collides", said())
        Assert.Equal(3, objProject.Scenes.Count)

        objUser.ScenesAllowed = 3
        ' With the allowance back at three and three scenes present, BtnAddScene refuses before
        ' any dialog, and its message is answered No.
        said = AnswerMessage(DialogResult.No)
        Click(form, "BtnAddScene")
        Assert.StartsWith("You have reached the maximum limit of FREE scenes", said())
        Assert.Equal(3, objProject.Scenes.Count)
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' A dialog that showed a message and was cancelled is let go; collecting it does not end
    ''' the program.
    ''' </summary>
    <Fact>
    Public Sub AnsweredDialogsAreCollectedSafely()
        AppFixture.SignInTestUser().ScenesAllowed = 3
        Dim objProject = ProjectTests.MakeProject("collect")
        Dim form = OpenMain(objProject)
        ' The dialog shows the too-short message and is then cancelled; the three rounds of
        ' collection and finalizers below run once nothing refers to it, and the scene count must
        ' stay 2.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneFrom", True)(0).Text = "00:00:18"
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:19"
                                          AnswerMessage(DialogResult.OK)
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                          dlg.DialogResult = DialogResult.Cancel
                                      End Sub)
        Click(form, "BtnAddScene")
        For i As Integer = 1 To 3
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Next
        Assert.Equal(2, objProject.Scenes.Count)
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' A right click picks the scene; editing keeps its frames inside it and clear of the other
    ''' scene, and deleting takes the scene and its frame tiles away. A right click off every scene
    ''' offers no scene to delete; the scene left keeps its frame tiles working.
    ''' </summary>
    <Fact>
    Public Sub EditSceneAndDeleteScene()
        AppFixture.SignInTestUser()
        Dim objProject = ProjectTests.MakeProject("editscene")
        Dim form = OpenMain(objProject)
        ' A right click at 5 s picks the first scene for the timeline menu's edit and delete
        ' items.
        TimelineClick(form, 5, MouseButtons.Right)

        Dim said As Func(Of String) = Nothing
        ' A start at 3 s would leave the scene's frame 50, at 2 s, outside it, so the edit is
        ' refused and the start stays 0.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneFrom", True)(0).Text = "00:00:03"
                                          said = AnswerMessage(DialogResult.OK)
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                      End Sub)
        MenuClick(form, "EditSceneToolStripMenuItem")
        Assert.Contains("outside the scene's time range", said())
        Assert.Equal(0.0F, objProject.Scenes(0).FromSec)

        ' An end at 12 s runs into the scene at 10 s; the dialog shown again is cancelled and the
        ' end stays 8.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:12"
                                          said = AnswerMessage(DialogResult.OK)
                                          AnswerDialog(Of FormAddScene)(Sub(again) again.DialogResult = DialogResult.Cancel)
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                      End Sub)
        MenuClick(form, "EditSceneToolStripMenuItem")
        Assert.StartsWith("Scene collides", said())
        Assert.Equal(8.0F, objProject.Scenes(0).ToSec)

        ' The new name and a 9 s end are accepted together.
        AnswerDialog(Of FormAddScene)(Sub(dlg)
                                          dlg.Controls.Find("TxtSceneName", True)(0).Text = "First half"
                                          dlg.Controls.Find("TxtSceneEnd", True)(0).Text = "00:00:09"
                                          CType(dlg.Controls.Find("BtnAddScene", True)(0), Button).PerformClick()
                                      End Sub)
        MenuClick(form, "EditSceneToolStripMenuItem")
        Assert.Equal({"First half", "9"}, {objProject.Scenes(0).Name, CStr(objProject.Scenes(0).ToSec)})

        Dim deleteScene = CType(Member(form, "DeleteSceneMnuTimeline"), ToolStripMenuItem)
        ' 9.5 s is after the edited first scene and before the second, so there is no scene to
        ' delete.
        TimelineClick(form, 9.5, MouseButtons.Right)
        Assert.False(deleteScene.Available)
        TimelineClick(form, 5, MouseButtons.Right)
        Assert.True(deleteScene.Available)
        ' The delete confirmation is answered Yes; the first scene and its frame tile go, leaving
        ' the second scene's frame 300, at 12 s.
        AnswerMessage(DialogResult.Yes)
        MenuClick(form, "DeleteSceneMnuTimeline")
        Assert.Equal({"Scene 10"}, objProject.Scenes.Select(Function(s) s.Name))
        Assert.Equal({300.0F}, Tiles(form).Select(Function(t) CType(t.Tag, Frame).FrameNumber))

        ' Hovering the tile picks it for the delete-frame menu item.
        Mouse(Tiles(form).Single(), "Enter", 5, 5)
        MenuClick(form, "DeleteFrameToolStripMenuItem")
        Assert.Empty(objProject.Scenes(0).Frames)
        Assert.Empty(Tiles(form))
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' A frame added inside a scene gets a tile showing the drawing; editing it from its tile
    ''' keeps the change in the scene's frame; deleting it takes tile and frame away.
    ''' </summary>
    <Fact>
    Public Sub AddEditAndDeleteAFrameFromItsTile()
        AppFixture.SignInTestUser()
        Dim objProject = ProjectTests.MakeProject("addframe")
        Dim form = OpenMain(objProject)
        ' 5 s is frame 125 in the first scene; the FormDraw answer draws an ellipse centred at
        ' (400,200) and clicks OK.
        TimelineClick(form, 5)
        AnswerDialog(Of FormDraw)(Sub(dlg)
                                      FormDrawTests.Draw(dlg, "BtnEllipse", 300, 100, 500, 300)
                                      Click(dlg, "BtnOk")
                                  End Sub)
        Click(form, "BtnAddFrame")
        Dim objScene As Scene = objProject.Scenes(0)
        Assert.Equal({50.0F, 125.0F}, objScene.Frames.Select(Function(f) f.FrameNumber))
        ' Three tiles: the project's two frames and the new one.
        Assert.Equal(3, Tiles(form).Count)
        Dim tile = Tiles(form).Single(Function(t) CType(t.Tag, Frame).FrameNumber = 125)
        ' The tile shows the drawing, so at the ellipse's centre it differs from the frame's
        ' background.
        Assert.NotEqual(CType(objScene.Frames(1).BgImage, Bitmap).GetPixel(400, 200), CType(tile.Image, Bitmap).GetPixel(400, 200))

        AnswerDialog(Of FormDraw)(Sub(dlg)
                                      FormDrawTests.Drag(dlg, 400, 200, 200, 200)
                                      Click(dlg, "BtnOk")
                                  End Sub)
        ' A double-click on the tile opens FormDraw on its frame; the ellipse dragged from
        ' (400,200) must end at (200,200) in the scene's frame, which keeps its Id.
        Raise(tile, "OnDoubleClick")
        Assert.Equal(New Point(200, 200), objScene.Frames(1).Shapes(0).PtCenter)
        Assert.Equal(objScene.Frames(1).Id, CType(tile.Tag, Frame).Id)

        Mouse(tile, "Enter", 5, 5)
        ' A hovered tile narrower than 17 pixels still paints its text.
        tile.Width = 16
        Using bmp As New Bitmap(16, tile.Height), g = Graphics.FromImage(bmp)
            Raise(tile, "OnPaint", New PaintEventArgs(g, tile.ClientRectangle))
        End Using
        ' The hovered tile's frame is deleted from the scene and its tile removed.
        MenuClick(form, "DeleteFrameToolStripMenuItem")
        Assert.Equal({50.0F}, objScene.Frames.Select(Function(f) f.FrameNumber))
        Assert.Equal(2, Tiles(form).Count)

        ' A frame stepped to past the scene's end lies in no scene, and is refused.
        Dim trackBar = CType(Member(form, "TrkVideo"), TrackBar)
        ' Seeking to 9 s and stepping one frame lands between the first scene and the second at 10
        ' s; FormDraw still opens and is accepted, and only then is the frame refused.
        trackBar.Value = 9
        Raise(trackBar, "OnScroll")
        Click(form, "BtnNextFrame")
        AnswerDialog(Of FormDraw)(Sub(dlg) Click(dlg, "BtnOk"))
        Dim said = AnswerMessage(DialogResult.OK)
        Click(form, "BtnAddFrame")
        Assert.StartsWith("The frame is outside every scene", said())
        Assert.Equal(2, Tiles(form).Count)
        CloseMain(form)
    End Sub

    <Fact>
    Public Sub FreeUserStopsAtTheAllowedFrames()
        ' One frame allowed while the first scene already holds one, so adding at 5 s is refused
        ' with no FormDraw; the message is answered No.
        AppFixture.SignInTestUser().FramesAllowed = 1
        Dim objProject = ProjectTests.MakeProject("framelimit")
        Dim form = OpenMain(objProject)
        TimelineClick(form, 5)
        Dim said = AnswerMessage(DialogResult.No)
        Click(form, "BtnAddFrame")
        Assert.StartsWith("You have reached the maximum limit", said())
        Assert.Equal(1, objProject.Scenes(0).Frames.Count)
        CloseMain(form)
    End Sub

    ''' <summary>
    ''' Save writes the project to its file; Save As writes it to the file the user picks, under
    ''' that file's name, and the window goes on with it.
    ''' </summary>
    <Fact>
    Public Sub SaveAndSaveAsWriteTheProjectThatReopens()
        AppFixture.SignInTestUser()
        Dim objProject = ProjectTests.MakeProject("save")
        Dim saved As String = objProject.XmlPath
        ' The project file is deleted first, so the later load proves that Save wrote it.
        File.Delete(saved)
        Dim form = OpenMain(objProject)
        AnswerMessage(DialogResult.OK)
        MenuClick(form, "SaveMnuMain")

        Dim copy As String = Path.Combine(AppFixture.Folder, "save copy.kd")
        File.Delete(copy)
        ' The file dialog is answered by typing the copy's path; the answer for the message the
        ' save shows is registered first, inside that handler.
        AnswerDialog(Of Form)(Sub(dlg)
                                  AnswerMessage(DialogResult.OK)
                                  TypeFile(dlg, copy)
                              End Sub)
        MenuClick(form, "SaveAsMnuMain")
        CloseMain(form)
        Assert.Equal(copy, objProject.XmlPath)

        For Each file As String In {saved, copy}
            Dim objLoaded As New Project()
            objLoaded.Load(file, True)
            ' The loaded name follows the file name: "save" and "save copy".
            Assert.Equal(Path.GetFileNameWithoutExtension(file), objLoaded.Name)
            Assert.Equal(2, objLoaded.Scenes.Count)
            Assert.Equal({"ShapeRectangle", "ShapeLine"}, objLoaded.Scenes(0).Frames(0).Shapes.Select(Function(s) s.GetType().Name))
        Next
    End Sub

    ''' <summary>
    ''' What FormOptions saves is the style FormDraw gives a new shape; a saved font size that the
    ''' list does not hold stays as it is.
    ''' </summary>
    <Fact>
    Public Sub OptionsSetTheStyleOfNewShapes()
        AppFixture.SignInTestUser()
        ' A size the font-size list is taken not to hold; saving the options must keep it.
        AppFixture.Settings("U_TEXT_FONT_SIZE") = 13
        Dim form = OpenMain(ProjectTests.MakeProject("options"))
        AnswerDialog(Of FormOptions)(Sub(dlg)
                                         CType(dlg.Controls.Find("TrkFillOpacity", True)(0), TrackBar).Value = 77
                                         CType(dlg.Controls.Find("TrkBorderWidth", True)(0), TrackBar).Value = 6
                                         Click(dlg, "BtnSave")
                                     End Sub)
        MenuClick(form, "OptionsMnuMain")
        CloseMain(form)
        Assert.Equal(13, AppFixture.Settings("U_TEXT_FONT_SIZE"))

        ' A fresh FormDraw reads the saved style: fill opacity 77 and border width 6 from the
        ' trackbars.
        Dim draw As New FormDraw(ProjectTests.MakeProject("options").Video, 150)
        draw.Show()
        FormDrawTests.Draw(draw, "BtnRectangle", 20, 20, 120, 90)
        Assert.Equal({77, 6}, {draw.Frame.Shapes(0).FillOpacity, draw.Frame.Shapes(0).BorderThickness})
        draw.Dispose()
    End Sub

    <Fact>
    Public Sub AboutShowsTheSignedInUserAndLicence()
        API.Initialize()
        Dim objUser = AppFixture.SignInTestUser()
        objUser.Username = "coach"
        Using form As New FormAbout()
            form.Show()
            Application.DoEvents()
            Assert.Equal("Username: coach", form.Controls.Find("LblUsername", True)(0).Text)
            Assert.Equal("FREE License", form.Controls.Find("LblLicense", True)(0).Text)
        End Using
        ' The second form is never shown, so its licence text must already be set when it is
        ' constructed.
        objUser.UserLevel = Userlevel.PAID
        Using form As New FormAbout()
            Assert.Equal("Paid License", form.Controls.Find("LblLicense", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub GlobalExceptionHandlerReportsAndShowsTheError()
        AppFixture.SignInTestUser()
        Dim said = AnswerMessage(DialogResult.OK)
        ' The exception is thrown and caught for real, so it carries a stack trace; the handler's
        ' message box is answered OK, and both the message and the report file must hold its text.
        Try
            Throw New IOException("tape jammed")
        Catch ex As IOException
            GlobalExceptionHandler.HandleException(ex, "Thread Exception")
        End Try
        Assert.Contains("tape jammed", said())
        Assert.Contains("tape jammed", File.ReadAllText(AppFixture.ReportsPath))
    End Sub
End Class
