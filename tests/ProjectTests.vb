Imports System.Drawing.Drawing2D
Imports NordeNia.BLL
Imports NordeNia.NordeNia

''' <summary>
''' Shares the "App" collection with the other test classes, so their tests share its fixture and do
''' not run in parallel.
''' </summary>
<Collection("App")>
Public Class ProjectTests

    ''' <summary>
    ''' A 20-second project with scenes 0-8 s and 10-18 s, a frame at 2 s in the first and at 12 s
    ''' in the second, each holding a rectangle (0-3 s) and a line (1-3 s).
    ''' </summary>
    Public Shared Function MakeProject(ByVal name As String) As Project
        ' XmlPath becomes AppFixture.Folder/name.kd, which is where Save writes unless XmlPath is
        ' changed.
        Dim objProject As New Project(Path.Combine(AppFixture.Folder, $"{name}.kd"))
        objProject.VideoPath = AppFixture.VideoPath
        objProject.Name = name
        ' Each array holds {FromSec, ToSec, FrameNumber}, giving scenes 0-8 and 10-18 with frames
        ' 50 and 300.
        For Each range In {({0, 8, 50}), ({10, 18, 300})}
            ' The name carries the start second, which FormProjectTests checks as "Scene 0" and
            ' "Scene 10".
            Dim objScene As New Scene($"Scene {range(0)}", range(0), range(1))
            objProject.Scenes.AddScene(objScene)
            Dim objFrame As New Frame(range(2), AppFixture.VideoPath, 640, 360)
            ' Only ToSec is set, so FromSec keeps its default.
            Dim objRectangle As New ShapeRectangle(Color.Yellow, 200, Color.Black, 2, 255, DashStyle.Solid) With {.ToSec = 3}
            ' Corners (100,80) and (300,200); the round trip expects PtBottomLeft (100,200), the x
            ' of the first corner and the y of the second.
            objRectangle.Apply(New Point(100, 80), New Point(300, 200))
            objFrame.Shapes.AddShape(objRectangle)
            Dim objLine As New ShapeLine(Color.Red, 3, 255, LineCapStyle.None, LineCapStyle.Arrow, DashStyle.Solid) With {.FromSec = 1, .ToSec = 3}
            objLine.Apply(New Point(20, 20), New Point(400, 300))
            objFrame.Shapes.AddShape(objLine)
            objScene.AddFrame(objFrame)
        Next
        Return objProject
    End Function

    <Fact>
    Public Sub SavedProjectLoadsBackWithItsScenesFramesAndShapes()
        Dim objProject As Project = MakeProject("roundtrip")
        objProject.Save()

        Dim objLoaded As New Project()
        ' A fresh Project is used so every value checked comes from the file, not from objProject.
        objLoaded.Load(objProject.XmlPath, True)

        Assert.Equal("roundtrip", objLoaded.Name)
        Assert.Equal({0.0F, 10.0F}, objLoaded.Scenes.Select(Function(s) s.FromSec))
        Assert.Equal({8.0F, 18.0F}, objLoaded.Scenes.Select(Function(s) s.ToSec))
        ' FrameNumber is compared as Single, so 50 and 300 come back as 50.0 and 300.0.
        Assert.Equal({50.0F, 300.0F}, objLoaded.Scenes.Select(Function(s) s.Frames.Single().FrameNumber))
        Dim objShapes As Shapes = objLoaded.Scenes(1).Frames(0).Shapes
        ' Shape order and concrete types survive the save: the rectangle first, then the line.
        Assert.Equal({"ShapeRectangle", "ShapeLine"}, objShapes.Select(Function(s) s.GetType().Name))
        Dim objRectangle = CType(objShapes(0), ShapeRectangle)
        Assert.Equal(New Point(100, 200), objRectangle.PtBottomLeft)
        ' Compared through ToArgb, because Color equality also compares names and a loaded color
        ' may lack Color.Yellow's name.
        Assert.Equal(Color.Yellow.ToArgb(), objRectangle.FillColor.ToArgb())
        Assert.Equal(New Point(400, 300), CType(objShapes(1), ShapeLine).PtEnd)
        Assert.Equal(1, objShapes(1).FromSec)
    End Sub

    ''' <summary>
    ''' Each frame's still is read from the video, which is let go at once.
    ''' </summary>
    <Fact>
    Public Sub FrameStillsLetTheVideoGo()
        ' Counts the entries of this process's /proc fd listing that end with the video path, run
        ' through ls.
        Dim openVideo = Function() AppFixture.Run("ls", $"-l /proc/{Process.GetCurrentProcess().Id}/fd").Split(ControlChars.Lf).Count(Function(l) l.EndsWith(AppFixture.VideoPath))
        ' Earlier tests' objects are finalized first, so their handles do not enter the baseline.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim before As Integer = openVideo()
        For i As Integer = 1 To 3
            ' Frames 25, 50 and 75 each build a still that must be non-null.
            Assert.NotNull(New Frame(25 * i, AppFixture.VideoPath, 640, 360).BgImage)
        Next
        ' An equal count shows that the three frames left no handle to the video open.
        Assert.Equal(before, openVideo())
    End Sub
End Class
