' Turns a project into one video file by running a series of ffmpeg commands inside a per-project
' temporary folder. The constructor prepares the folder, asks the scenes for one command per part
' and sizes the progress total. Generate then renders each part and joins the parts with a concat
' filter; for users not on the paid level, it runs an extra pass that adds overlay text. Progress
' and completion are raised through base-class events, and intermediate files are deleted after
' the run whether it succeeds or fails.
Namespace BLL
Public Class Export
    Inherits ExportBase

    Public Sub New(ByVal objProject As Project)
        Try
            _project = objProject
            _tmpDirectory = $"{Utilities.CreateTempPath()}\{_project.Name}"
            If Not System.IO.Directory.Exists(_tmpDirectory) Then
                System.IO.Directory.CreateDirectory(_tmpDirectory)
            End If

            _logFile = $"{_tmpDirectory}\log.txt"
            DeleteFiles("*")
            ' Each command's OutputFile later becomes an input of the concat step.
            _commands = _project.Scenes.GenerateFFMPEG(_project)
            _totalFilesToExport = _commands.Count()
            ' Adds the concat step, plus the overlay step for free users: 4 parts give a total of
            ' 6 for a free user and 5 otherwise.
            If API.GetKSAPI.User.UserLevel = Userlevel.FREE Then
                _totalFilesToExport += 2
            Else
                _totalFilesToExport += 1
            End If

            DeleteFiles("mp4", "txt")
        Catch ex As Exception
            ' Errors go to the global handler, leaving the object partly set up.
            GlobalExceptionHandler.HandleException(ex, Me.GetType().Name())
        End Try
    End Sub

    Private Sub ExportParts()
        Dim progressPercentage As Integer
        For i As Integer = 0 To _commands.Count() - 1
            ' Progress is raised before each part runs: with 4 parts and a total of 6, part 1
            ' reports 17 (16.67 rounded by CInt) and part 4 reports 67.
            progressPercentage = (CInt((((i + 1) / _totalFilesToExport) * 100)))
            RaiseEventProgress(progressPercentage)
            Dim commandArguments As String = _commands(i).Command
            ' Lets the window process pending messages between commands so the progress can be
            ' shown.
            System.Windows.Forms.Application.DoEvents()
            Execute(commandArguments)
        Next
    End Sub

    Private Sub ExecPaidUser()
        Dim commandArguments As String = ""
        ' Part outputs in command order, which fixes the scene order of the final video.
        Dim concatenatedFiles() As String = (From x In _commands Select x.OutputFile).ToArray()
        commandArguments = GenerateFfmpegConcatCommand(concatenatedFiles, _outputFile)
        Execute(commandArguments)
        RaiseEventProgress(CSng(_totalFilesToExport / _totalFilesToExport * 100))
        RaiseEventCompleted(_outputFile)
    End Sub

    Private Sub ExecFreeUser()
        Dim commandArguments As String = ""
        ' Intermediate joined video in the temp folder; the overlay pass reads it and writes the
        ' final output, and the later mp4 cleanup removes it.
        Dim videoNoAddOverlayText = $"{_tmpDirectory}\{_project.Name}.mp4"
        Dim concatenatedFiles() As String = (From x In _commands Select x.OutputFile).ToArray()
        commandArguments = GenerateFfmpegConcatCommand(concatenatedFiles, videoNoAddOverlayText)
        Execute(commandArguments)
        ' With a total of 6, this reports about 83 (5/6 × 100) before the overlay pass.
        RaiseEventProgress(CSng((_totalFilesToExport - 1) / _totalFilesToExport * 100))
        commandArguments = GeneratedFFmpeg2AddOverlayText(videoNoAddOverlayText, _outputFile)
        Execute(commandArguments)
        RaiseEventProgress(CSng(_totalFilesToExport / _totalFilesToExport * 100))
        RaiseEventCompleted(_outputFile)
    End Sub

    Public Overrides Sub Generate(ByVal output As String)
        Try
            _outputFile = output
            ExportParts()
            ' Only PAID skips the overlay; every other level takes the free path.
            If API.GetKSAPI.User.UserLevel = Userlevel.PAID Then
                ExecPaidUser()
            Else
                ExecFreeUser()
            End If
            DeleteFiles("mp4", "png", "txt")
        Catch ex As Exception
            GlobalExceptionHandler.HandleException(ex, Me.GetType().Name())
            DeleteFiles("mp4", "png")
        End Try
    End Sub

    ''' <summary>
    ''' For inputs a.mp4 and b.mp4, the filter is [0:v:0][1:v:0]concat=n=2:v=1[outv], so only the
    ''' first video stream of each input is joined and no audio is mapped; -y overwrites an existing
    ''' output and -vsync 2 keeps variable frame timing.
    ''' </summary>
    Private Function GenerateFfmpegConcatCommand(ByVal filePaths As String(), ByVal outputFile As String) As String
        ' Create the input file arguments
        Dim inputFileArgs As String = String.Join(" ", filePaths.Select(Function(path, index) $"-i {Utilities.Quote(path)}"))
        ' Create the filter complex argument for concatenation
        Dim concatFilter As String = $"{String.Join("", filePaths.Select(Function(path, index) $"[{index}:v:0]"))}concat=n={filePaths.Length}:v=1[outv]"

        ' Combine everything into the final FFMPEG command
        Return $"ffmpeg -y {inputFileArgs} -filter_complex ""{concatFilter}"" -map ""[outv]"" -vsync 2 {Utilities.Quote(outputFile)}"
    End Function

End Class
End Namespace
