' Shared base for exporters that drive the external ffmpeg program. A derived exporter sets the
' project, temp directory and log file, fills Commands, and implements Generate to run each
' command through Execute. Execute writes every command line to LogFile and waits for ffmpeg to
' finish. DeleteFiles clears intermediate files from the temp directory. CreateWatermark renders a
' transparent PNG there, and GeneratedFFmpeg2AddOverlayText lays that PNG over a finished video.
Imports System.IO

Namespace BLL
Public MustInherit Class ExportBase

    Public Event Progress(ByVal percent As Single)
    Public Event Completed(ByVal outputFile As String)
    Public MustOverride Sub Generate(ByVal filename As String)

    ''' <summary>
    ''' Visual Basic lets only the declaring class raise its events, so derived exporters signal
    ''' Progress and Completed through these wrappers.
    ''' </summary>
    Public Sub RaiseEventProgress(ByVal percent As Single)
        RaiseEvent Progress(percent)
    End Sub

    Public Sub RaiseEventCompleted(ByVal outputFile As String)
        RaiseEvent Completed(outputFile)
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Created empty so a derived constructor can Clear and refill it at once; each entry holds a
    ''' command line and the file that command writes.
    ''' </summary>
    Protected _commands As New List(Of FFMPEGCommand)
    Public Property Commands() As List(Of FFMPEGCommand)
        Get
            Return _commands
        End Get
        Set(ByVal value As List(Of FFMPEGCommand))
            _commands = value
        End Set
    End Property

    Protected _project As Project
    Public Property Project() As Project
        Get
            Return _project
        End Get
        Set(ByVal value As Project)
            _project = value
        End Set
    End Property

    Protected _logFile As String
    Public Property LogFile() As String
        Get
            Return _logFile
        End Get
        Set(ByVal value As String)
            _logFile = value
        End Set
    End Property

    Protected _tmpDirectory As String
    Public Property TmpDirectory() As String
        Get
            Return _tmpDirectory
        End Get
        Set(ByVal value As String)
            _tmpDirectory = value
        End Set
    End Property

    Protected _outputFile As String
    Public Property OutputFile() As String
        Get
            Return _outputFile
        End Get
        Set(ByVal value As String)
            _outputFile = value
        End Set
    End Property

    ''' <summary>
    ''' Progress denominator: the number of ffmpeg runs an export performs, as counted by the
    ''' derived class.
    ''' </summary>
    Protected _totalFilesToExport As Integer
    Public Property TotalFilesToExport() As Integer
        Get
            Return _totalFilesToExport
        End Get
        Set(ByVal value As Integer)
            _totalFilesToExport = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The value "*" takes every file in the temp directory; any other value is an extension
    ''' without its dot, so "mp4" becomes the pattern *.mp4. Only the top level is searched, so
    ''' subfolders stay.
    ''' </summary>
    Protected Sub DeleteFiles(ByVal ParamArray extensions() As String)
        For Each ext In extensions
            Dim arrFiles() As String
            If ext = "*" Then
                arrFiles = Directory.GetFiles(_tmpDirectory)
            Else
                arrFiles = Directory.GetFiles(_tmpDirectory, $"*.{ext}")
            End If
            ' The first file that cannot be deleted stops the whole call. Files before it are
            ' already gone, and files after it and later extensions are not tried. The in-use
            ' message is thrown for any delete failure.
            For i As Integer = 0 To arrFiles.Count - 1
                Try
                    File.Delete(arrFiles(i))
                Catch ex As System.Exception
                    Throw New System.Exception($"File in use {vbNewLine}{arrFiles(i)}{vbNewLine}Close the file and try again. If the problem still exists reboot your operating system.")
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' CreateWatermark writes watermark.png into the temp directory when the command is built,
    ''' before it runs. The image has the frame's full size, so placing it at 0,0 covers the whole
    ''' picture. The -y flag lets ffmpeg overwrite an existing output.
    ''' </summary>
    Protected Function GeneratedFFmpeg2AddOverlayText(ByVal inputVideo As String, ByVal output As String) As String
        Dim overlayImage = CreateWatermark()
        Return $"ffmpeg -y -i {Utilities.Quote(inputVideo)} -i {Utilities.Quote(overlayImage)} -filter_complex ""overlay=x=0:y=0"" {Utilities.Quote(output)}"
    End Function

    ''' <summary>
    ''' The full command is logged first. Then the leading "ffmpeg " is removed, so the same string
    ''' serves as log text and as process arguments. The executable is found by name, so ffmpeg must
    ''' be reachable from the process environment. This call blocks until ffmpeg exits, and a
    ''' failed run throws, so no later step runs on its missing output.
    ''' </summary>
    Protected Sub Execute(ByVal cmd As String)
        ' Logging comes before the run, so a command that fails is still recorded.
        Write2LogFile(cmd)
        Const ffmpegExe As String = "ffmpeg"
        Dim args As String = cmd
        ' A command lacking this exact prefix is passed whole as the argument string.
        If args.StartsWith(ffmpegExe & " ", StringComparison.Ordinal) Then
            args = args.Substring(ffmpegExe.Length + 1)
        End If
        Dim psi As Diagnostics.ProcessStartInfo = New Diagnostics.ProcessStartInfo(ffmpegExe)
        psi.FileName = ffmpegExe
        psi.Arguments = args
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.CreateNoWindow = True
        Using p As Diagnostics.Process = Diagnostics.Process.Start(psi)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception($"ffmpeg failed with exit code {p.ExitCode}: {cmd}")
        End Using
    End Sub

    ''' <summary>
    ''' Opens in append mode, creating the file if missing, and closes after each line so every
    ''' entry is on disk before ffmpeg starts.
    ''' </summary>
    Protected Sub Write2LogFile(ByVal strLogText As String)
        Dim writer As StreamWriter = New StreamWriter(_logFile, True)
        writer.WriteLine(strLogText)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Needs _project and _tmpDirectory set. The bitmap matches the project's frame size and stays
    ''' transparent except for the half-opacity white text.
    ''' </summary>
    Protected Function CreateWatermark() As String
        Dim t As String = "Created By NordeNia"
        Dim fontS As Integer = 20
        Dim f As Drawing.Font = New Drawing.Font("calibri", fontS, Drawing.FontStyle.Italic Or FontStyle.Bold)
        Dim br As Drawing.SolidBrush = New Drawing.SolidBrush(Drawing.Color.FromArgb(128, Drawing.Color.White))

        Dim bmp As Bitmap = New Bitmap(_project.Video.FrameWidth, _project.Video.FrameHeight)
        Dim g As Graphics = Nothing
        Dim s As SizeF

        Try
            ' Create Graphics object for measuring text
            '  via a Bitmap object.
            g = Graphics.FromImage(bmp)

            g.Clear(Drawing.Color.Transparent)

            ' Measure string.
            s = g.MeasureString(t, f)

            ' The text box starts 20 pixels from the left and ends 5 pixels above the bottom.
            ' Example: a 720-pixel frame with text 32 pixels tall gives y = 720 - 32 - 5 = 683.
            Dim point As Drawing.PointF = New Drawing.PointF(20, _project.Video.FrameHeight - s.Height - 5)
            g.DrawString(t, f, br, point)

        Finally
            If g IsNot Nothing Then
                g.Dispose()
            End If
        End Try

        ' A fixed name, so each call overwrites the previous watermark.
        Dim watermarkPath = $"{_tmpDirectory}\watermark.png"
        bmp.Save(watermarkPath, Drawing.Imaging.ImageFormat.Png)

        Return watermarkPath
    End Function


#End Region
End Class
End Namespace
