' Turns a whole project into one video. The constructor makes a temp folder named after the
' project, empties it, and builds one command per frame of every scene, which also writes each
' frame's PNG inputs. Generate then renders the frame clips and joins them in order. For any level
' other than PAID it adds a watermark pass through an intermediate file. Intermediate files are
' removed at the end, and errors go to GlobalExceptionHandler instead of reaching the caller.
Namespace BLL
Public Class ExportStory
    Inherits ExportBase

    Public Sub New(ByVal objProject As Project)
        Try
            _project = objProject

            _tmpDirectory = $"{Utilities.CreateTempPath()}\{_project.Name}"
            If Not IO.Directory.Exists(_tmpDirectory) Then
                IO.Directory.CreateDirectory(TmpDirectory)
            End If

            _logFile = $"{TmpDirectory}\log.txt"

            DeleteFiles("*")

            _commands.Clear()
            ' Counts across all scenes, so clip names stay unique: after a first scene of 3
            ' frames, the next scene starts at Frame__4.
            Dim frameCount As Integer = 0
            For Each objScene As Scene In _project.Scenes
                For Each objFrame As Frame In objScene.Frames
                    frameCount += 1
                    Dim objCmd As FFMPEGCommand = objFrame.GenerateFFmpegCommand(_tmpDirectory, $"Frame__{frameCount}.mp4")
                    _commands.Add(objCmd)
                Next
            Next

            ' With 10 frame commands this gives 12 for a FREE user (join plus watermark) and 11
            ' for any other level.
            _totalFilesToExport = _commands.Count
            If API.GetKSAPI.User.UserLevel = Userlevel.FREE Then
                _totalFilesToExport += 2
            Else
                _totalFilesToExport += 1
            End If

            ' The PNG inputs just written are kept; only video and text files are cleared.
            DeleteFiles("mp4", "txt")
        Catch ex As Exception
            GlobalExceptionHandler.HandleException(ex, Me.GetType().Name)
        End Try
    End Sub

    Private Sub ExportParts()
        Dim numFrames As Integer = _commands.Count

        Dim progressPercentage As Integer
        For i As Integer = 0 To _commands.Count - 1
            ' Counts only frame commands and is raised before each run: 4 commands report 25, 50,
            ' 75 and 100.
            progressPercentage = CInt(((i + 1) / numFrames) * 100)
            RaiseEventProgress(progressPercentage)

            Dim cmd = _commands(i).Command
            ' Execute blocks until ffmpeg exits, so the message queue is pumped here to let the UI
            ' handle the progress event.
            System.Windows.Forms.Application.DoEvents()
            Execute(cmd)
        Next
    End Sub

    Private Sub ExecPaidUser()
        Dim sCmd = ""
        Dim arrFiles() As String = (From x In _commands Select x.OutputFile).ToArray()
        sCmd = GenerateFfmpegConcatCommand(arrFiles, _outputFile)
        Execute(sCmd)

        RaiseEventProgress(CSng((_totalFilesToExport / _totalFilesToExport) * 100.0))

        RaiseEventCompleted(_outputFile)
    End Sub

    Private Sub ExecFreeUser()
        Dim sCmd = ""

        Dim tempOutput = $"{_tmpDirectory}\{_project.Name}.mp4"
        Dim arrFiles() As String = (From x In _commands Select x.OutputFile).ToArray()
        sCmd = GenerateFfmpegConcatCommand(arrFiles, tempOutput)
        Execute(sCmd)
        ' After the join, with 12 steps this reports 11/12, about 91.7.
        RaiseEventProgress(CSng(((_totalFilesToExport - 1) / _totalFilesToExport) * 100.0))

        sCmd = GeneratedFFmpeg2AddOverlayText(tempOutput, _outputFile)
        Execute(sCmd)

        RaiseEventProgress(CSng((_totalFilesToExport / _totalFilesToExport) * 100.0))

        RaiseEventCompleted(_outputFile)
    End Sub

#Region " Methods "

    Public Overrides Sub Generate(ByVal output As String)
        Try
            _outputFile = output

            ExportParts()

            If API.GetKSAPI.User.UserLevel = Userlevel.PAID Then
                ExecPaidUser()
            Else
                ExecFreeUser()
            End If

            DeleteFiles("mp4", "png", "txt")
        Catch ex As Exception
            GlobalExceptionHandler.HandleException(ex, Me.GetType().Name)
            ' The failure path keeps text files, so log.txt with the commands already run remains.
            DeleteFiles("mp4", "png")
        End Try
    End Sub

    Private Function GenerateFfmpegConcatCommand(filePaths As String(), outputFile As String) As String
        Dim sInputs = String.Join(" ", filePaths.Select(Function(path, index) $"-i {Utilities.Quote(path)}"))
        ' Two clips give -i "a" -i "b" and [0:v:0][1:v:0]concat=n=2:v=1[outv]; only the joined
        ' video stream is mapped to the output.
        Dim sFilters = String.Join("", filePaths.Select(Function(path, index) $"[{index}:v:0]")) & $"concat=n={filePaths.Length}:v=1[outv]"

        Return $"ffmpeg -y {sInputs} -filter_complex ""{sFilters}"" -map ""[outv]"" -vsync 2 {Utilities.Quote(outputFile)}"
    End Function

#End Region
End Class
End Namespace
