' Shows a login dialog when the form loads and, once login succeeds, lists each file in the
' configured project folder that passes the XML check as a clickable link in a panel. Each link
' carries its already loaded project in its Tag, so a click only parses that project and opens it
' in a main window. The New and Open actions build or load a project through file dialogs and open
' the same kind of main window. Refresh removes the links and rebuilds them through the same
' Initialize routine that the load path uses.
Imports System.IO
Imports System.Management
Imports System.Resources
Imports System.Security
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Public Class FormProject

    ''' <summary>
    ''' Holds the project opened most recently; the link click, New and Open handlers each overwrite
    ''' it.
    ''' </summary>
    Private _project As BLL.Project
    Private _FormLogin As New FormLogin
    ''' <summary>
    ''' Refers only to the last main window opened, since each open replaces it; windows opened
    ''' earlier stay open.
    ''' </summary>
    Private _objFrmMain As FormMain

	Public Sub New()
        InitializeComponent()
        GlobalExceptionHandler.Attach()
    End Sub

    Private Sub FormProject_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' Initialize runs only after an OK result; any other result closes the form and exits the
		' application.
		If (_FormLogin.ShowDialog() = DialogResult.OK) Then
			' Login successful
			Initialize()
		Else
			' Login failed or canceled
			MessageBox.Show("Could not login, Exiting now", "Error", MessageBoxButtons.OK)
			Me.Close()
            Application.Exit()
        End If
        ' Runs after either branch because the login form is shown only once.
        _FormLogin.Dispose()
    End Sub

	''' <summary>
	''' Appends the bundled FFmpeg folder to the machine-level PATH when ffmpeg.exe is present
	''' there. A SecurityException while writing PATH ends the process, while a missing executable
	''' only shows a message.
	''' </summary>
	Private Sub AddFFmpegToEnvironmentPath()
		Dim ffmpegFolder As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FFmpeg")
		If File.Exists(IO.Path.Combine(ffmpegFolder, "ffmpeg.exe")) Then
			Dim envPath As String = Environment.GetEnvironmentVariable("PATH", EnvironmentVariableTarget.Machine)
			' This is a case-insensitive substring test, so the folder counts as present whenever
			' its path text appears anywhere in PATH.
			If envPath.IndexOf(ffmpegFolder, StringComparison.OrdinalIgnoreCase) < 0 Then
				Dim newEnvPath As String = envPath & ";" & ffmpegFolder
				Try
					Environment.SetEnvironmentVariable("PATH", newEnvPath, EnvironmentVariableTarget.Machine)
				Catch ex As SecurityException
					MessageBox.Show("Failed to update the environment path. Please run the application with administrative privileges.")
					End
				End Try
			End If
		Else
			MessageBox.Show("FFmpeg executable not found. Please make sure it's properly added to the project.")
		End If
	End Sub
    Private Sub Initialize()
        ' On first run the empty setting becomes MyDocuments\projects\, and that folder is created
        ' and saved before anything reads it.
        If My.Settings.APP_PROJECT = "" Then
            Dim defaultProjectFolder As String = $"{System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)}\projects\"
            System.IO.Directory.CreateDirectory(defaultProjectFolder)

            My.Settings.APP_PROJECT = defaultProjectFolder
            My.Settings.Save()
        End If
        ' Check app project folder
        If Not Directory.Exists(My.Settings.APP_PROJECT) Then Directory.CreateDirectory(My.Settings.APP_PROJECT)


        Me.Text = $"{My.Application.Info.Title} v{My.Application.Info.Version.ToString()} - Projects"
        ' Takes every file whatever its extension, so IsValidXmlFile is the only filter on what
        ' gets listed.
        Dim xmlFiles = Directory.GetFiles(My.Settings.APP_PROJECT)

        Dim projects As New List(Of BLL.Project)

        ' Counts valid files only; a count of zero shows the no-projects notice.
        Dim i As Integer = 0

        For Each xmlFile In xmlFiles

            Debug.Print(i)

            If Utilities.IsValidXmlFile(xmlFile) Then
                Dim project As New BLL.Project()
                ' Loads with False as the second argument, while the Open path passes True for an
                ' explicitly chosen file.
                project.Load(xmlFile, False)

                Dim label As New Label With {
                .Name = "LblProject",
                .Text = xmlFile,
                .Tag = project
                }
                label.Dock = DockStyle.Top
                label.Font = New Font("Calibri", 12, FontStyle.Italic Or FontStyle.Underline)
                label.Padding = New Padding(10, 0, 0, 0)
                label.AutoSize = True
                label.ForeColor = Color.Blue
                label.Cursor = Cursors.Hand

                PnlProjects.Controls.Add(label)
                ' Wired here for each new link and removed again in BtnRefresh_Click before the
                ' links are disposed.
                AddHandler label.Click, AddressOf LblProject_Click
                i += 1
            Else
                Debug.Print("{0} is not valid KD file!", Path.GetFileName(xmlFile))

            End If
        Next

        ' The notice shows when no file in the folder passed the XML check.
        If i = 0 Then
            LblNoProjects.Visible = True
        Else
            LblNoProjects.Visible = False
        End If
    End Sub

    Private Sub LblProject_Click(sender As Object, e As EventArgs)

        ' Late-bound access on sender; the caption is saved so it can be restored once the main
        ' window is shown.
        Dim text As String = sender.text
        _project = sender.tag

        sender.text = $"Please wait while loading {_project.Name}"
        ' Lets the label repaint the wait text before Parse runs on the UI thread and blocks it.
        My.Application.DoEvents()
        _project.Parse()
        _objFrmMain = New FormMain(_project)
        _objFrmMain.Show()
        sender.text = text
       
    End Sub

    Private Sub ExitMenuItem_Click(sender As Object, e As EventArgs) Handles ExitMenuItem.Click
        ExitApplication()
    End Sub
    Private Sub AboutMenuItem_Click(sender As Object, e As EventArgs) Handles AboutMenuItem.Click

        Using frmAbout As New FormAbout
            frmAbout.ShowDialog()
        End Using
    End Sub
    Private Sub ExitApplication()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Handles both the button and the menu item.
    ''' </summary>
    Private Sub BtnNewProject_Click(sender As Object, e As EventArgs) Handles BtnNewProject.Click, NewProjectMenuItem.Click

        Dim video As String

        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "Video files (*.mp4;*.mkv;*.avi;*.mov;*.wmv)|*.mp4;*.mkv;*.avi;*.mov;*.wmv"
            openFileDialog.Title = "Select Video"

            If openFileDialog.ShowDialog() = DialogResult.OK Then
                video = openFileDialog.FileName
            Else
                ' Cancelling the video choice stops here, before any project is created.
                MessageBox.Show("You need to select a video file", "Error")
                Exit Sub
            End If
        End Using

        LblNoProjects.Text = "Creating project, please wait ..."
        Using saveFileDialog As New SaveFileDialog()
            saveFileDialog.Filter = "NordeNia (*.kd)|*.kd"
            saveFileDialog.InitialDirectory = My.Settings.APP_PROJECT


            saveFileDialog.Title = "Save NordeNia Project"

            If saveFileDialog.ShowDialog() = DialogResult.OK Then
                ' The name comes from the chosen file, so C:\p\demo.kd gives the name demo; the
                ' project is saved before its window opens, and cancelling this dialog creates
                ' nothing.
                _project = New BLL.Project(saveFileDialog.FileName)
                _project.VideoPath = video
                _project.Name = IO.Path.GetFileNameWithoutExtension(saveFileDialog.FileName)
                _project.Save()
                _objFrmMain = New FormMain(_project)
                _objFrmMain.Show()
            End If
        End Using
    End Sub
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        ' Each panel control is cast to Label here, which would fail if the panel held any other
        ' control type.
        For Each ctl As Label In PnlProjects.Controls
            RemoveHandler ctl.Click, AddressOf LblProject_Click
        Next
        ' Clear also removes LblNoProjects, so it is added back before Initialize sets its
        ' visibility and rebuilds the links. The old links and their fonts are let go.
        Dim lstOldLinks = PnlProjects.Controls.Cast(Of Control)().Where(Function(c) c IsNot LblNoProjects).ToList()
        PnlProjects.Controls.Clear()
        PnlProjects.Controls.Add(LblNoProjects)
        For Each ctl In lstOldLinks
            ctl.Font.Dispose()
            ctl.Dispose()
        Next
        Initialize()
    End Sub

	Private Sub OpenProjectMenuItem_Click(sender As Object, e As EventArgs) Handles BtnOpenProject.Click, OpenProjectMenuItem.Click
		Using openFileDialog As New OpenFileDialog()
			openFileDialog.Filter = "NordeNia (*.kd)|*.kd"
            openFileDialog.InitialDirectory = My.Settings.APP_PROJECT

            openFileDialog.Title = "Open NordeNia Project"

			If openFileDialog.ShowDialog() = DialogResult.OK Then
				' The file is checked before loading, so an invalid one shows an error and nothing
				' is opened.
				If Not Utilities.IsValidXmlFile(openFileDialog.FileName) Then
					MessageBox.Show("Invalid Project File", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
					Exit Sub
				End If

				_project = New BLL.Project()
				_project.Load(openFileDialog.FileName, True)

                _objFrmMain = New FormMain(_project)
                _objFrmMain.Show()

			End If
		End Using
	End Sub
End Class
