Imports NordeNia.BLL

''' <summary>
''' FormProject's jobs after sign-in: the project list and its refresh, opening a project from the
''' list or the Open dialog, and a new project from a video.
''' </summary>
<Collection("App")>
Public Class FormProjectTests

    ''' <summary>
    ''' Shared by both tests, under AppFixture.Folder; FormProject lists the .kd files found here,
    ''' and the first test empties it before use.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.Combine(AppFixture.Folder, "projects")

    ''' <summary>
    ''' FormProject as it is once sign-in returned OK: its Initialize has run on the project folder.
    ''' </summary>
    Private Shared Function OpenProjects() As FormProject
        ' Set before FormProject is built and initialized, because the list is expected to come
        ' from this folder.
        AppFixture.Settings("APP_PROJECT") = Folder
        Dim form As New FormProject()
        ' Initialize is non-public and takes no arguments, so it is invoked by reflection rather
        ' than by showing the form.
        form.GetType().GetMethod("Initialize", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
        Return form
    End Function

    Private Shared Function ProjectLinks(ByVal form As FormProject) As List(Of Label)
        ' Find searches nested controls; only labels named LblProject inside PnlProjects count as
        ' project links. Index 0 throws if PnlProjects is missing.
        Return form.Controls.Find("PnlProjects", True)(0).Controls.OfType(Of Label)().Where(Function(l) l.Name = "LblProject").ToList()
    End Function

    ''' <summary>
    ''' Closes the FormMain the project list opened, answering No to saving.
    ''' </summary>
    Private Shared Function CloseOpened(ByVal form As FormProject) As Project
        ' The FormMain that the list opened and its loaded project are read from private fields
        ' before closing, so the project can still be checked afterwards.
        Dim main = CType(Member(form, "_objFrmMain"), FormMain)
        Dim objProject = CType(Member(main, "_project"), Project)
        ' CloseMain answers No to the save prompt, so closing writes nothing back to the .kd file.
        CloseMain(main)
        Return objProject
    End Function

    <Fact>
    Public Sub ListShowsTheProjectFilesAndRefreshFindsNewOnes()
        ' Starting from an empty folder makes the expected list exactly the files this test
        ' writes.
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        Dim objProject = ProjectTests.MakeProject("listed")
        objProject.XmlPath = Path.Combine(Folder, "listed.kd")
        objProject.Save()
        File.WriteAllText(Path.Combine(Folder, "notes.txt"), "not a project")

        Dim form = OpenProjects()
        ' Link text is the full path, and only listed.kd appears, so notes.txt is not listed.
        Assert.Equal({Path.Combine(Folder, "listed.kd")}, ProjectLinks(form).Select(Function(l) l.Text))

        ' second.kd is written after the list was built; the count reaches 2 only after the
        ' Refresh click.
        objProject.XmlPath = Path.Combine(Folder, "second.kd")
        objProject.Save()
        Raise(form.Controls.Find("BtnRefresh", True)(0), "OnClick")
        Assert.Equal(2, ProjectLinks(form).Count)

        ' Clicking a link opens that project in FormMain; MakeProject's scenes are named "Scene 0"
        ' and "Scene 10", with two shapes in each frame.
        Raise(ProjectLinks(form).First(Function(l) l.Text.EndsWith("listed.kd")), "OnClick")
        Dim objOpened = CloseOpened(form)
        Assert.Equal({"Scene 0", "Scene 10"}, objOpened.Scenes.Select(Function(s) s.Name))
        Assert.Equal(2, objOpened.Scenes(1).Frames(0).Shapes.Count)
        form.Dispose()
    End Sub

    <Fact>
    Public Sub NewProjectFromTheMenuAndOpenProjectFromTheDialog()
        Directory.CreateDirectory(Folder)
        Dim kd As String = Path.Combine(Folder, "fresh.kd")
        ' Deleted first so that File.Exists below shows the new-project path wrote it.
        File.Delete(kd)
        Dim form = OpenProjects()

        ' Runs once the new-project dialog is modal. The file answer is queued before TypeFile
        ' accepts the video, so the next modal dialog receives kd.
        AnswerDialog(Of Form)(Sub(dlg)
                                  AnswerFile(kd)
                                  TypeFile(dlg, AppFixture.VideoPath)
                              End Sub)
        ' The menu item is reached by its field name through Member, then clicked.
        MenuClick(form, "NewProjectMenuItem")
        Dim objNew = CloseOpened(form)
        Assert.Equal("fresh", objNew.Name)
        Assert.Equal(500, objNew.Video.FrameCount)
        Assert.True(File.Exists(kd))

        Dim objProject = ProjectTests.MakeProject("opened")
        objProject.Save()
        AnswerFile(objProject.XmlPath)
        Raise(form.Controls.Find("BtnOpenProject", True)(0), "OnClick")
        Assert.Equal(2, CloseOpened(form).Scenes.Count)
        form.Dispose()
    End Sub
End Class
