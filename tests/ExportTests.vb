Imports NordeNia.BLL

<Collection("App")>
Public Class ExportTests

    ''' <summary>
    ''' Each scene gives a 2 s clip before its frame, the frame's 3 s clip and a 6 s tail: 22 s.
    ''' </summary>
    <Fact>
    Public Sub GenerateVideoJoinsEveryClipAndTheWatermarkPass()
        AppFixture.SignInTestUser(Userlevel.FREE)
        Dim output As String = Path.Combine(AppFixture.Folder, "video.mp4")
        File.Delete(output)

        Dim objExport As New Export(ProjectTests.MakeProject("exportvideo"))
        Dim completed As String = Nothing
        AddHandler objExport.Completed, Sub(file) completed = file
        objExport.Generate(output)

        Assert.Equal(output, completed)
        Assert.InRange(AppFixture.Duration(output), 21.0, 23.0)

        ' A scene added after another was removed has clips of its own: a 4 s scene before the
        ' 11 s of the other.
        AppFixture.SignInTestUser(Userlevel.PAID)
        Dim objProject = ProjectTests.MakeProject("exportreplaced")
        objProject.Scenes.RemoveScene(objProject.Scenes(0))
        objProject.Scenes.AddScene(New Scene("Late", 0, 4))
        Call New Export(objProject).Generate(output)
        Assert.InRange(AppFixture.Duration(output), 14.5, 15.5)

        ' An ffmpeg run that fails, here on a folder that is not there, stops the export, which
        ' says so and does not complete.
        objExport = New Export(ProjectTests.MakeProject("exportfails"))
        completed = Nothing
        AddHandler objExport.Completed, Sub(file) completed = file
        Dim said = AnswerMessage(DialogResult.OK)
        objExport.Generate(Path.Combine(AppFixture.Folder, "missing", "failed.mp4"))
        Assert.Contains("ffmpeg failed", said())
        Assert.Null(completed)
    End Sub

    ''' <summary>
    ''' A story is the frames' clips alone: two of 3 s.
    ''' </summary>
    <Fact>
    Public Sub GenerateStoryJoinsTheFrameClips()
        AppFixture.SignInTestUser(Userlevel.PAID)
        Dim output As String = Path.Combine(AppFixture.Folder, "story.mp4")
        File.Delete(output)

        Dim objExport As New ExportStory(ProjectTests.MakeProject("exportstory"))
        objExport.Generate(output)

        Assert.InRange(AppFixture.Duration(output), 5.5, 6.5)
    End Sub
End Class
