' Stand-in for Vlc.DotNet.Forms and Vlc.DotNet.Core, which no package registry serves.
' It hands on to LibVLCSharp's MediaPlayer, with the machine's libvlc, and draws the video into
' the control's own window. Only the members the program calls are here.
Imports System.IO
Imports System.Runtime.InteropServices
Imports LibVLCSharp.Shared

Namespace Vlc.DotNet.Core
    Public Class VlcMediaPlayerTimeChangedEventArgs
        Inherits EventArgs

        Public ReadOnly Property NewTime As Long

        Public Sub New(ByVal newTime As Long)
            Me.NewTime = newTime
        End Sub
    End Class

    Public Class VlcAudio
        Private ReadOnly _player As MediaPlayer

        Public Sub New(ByVal player As MediaPlayer)
            _player = player
        End Sub

        Public Property Volume As Integer
            Get
                Return _player.Volume
            End Get
            Set(value As Integer)
                _player.Volume = value
            End Set
        End Property
    End Class

    Public Class VlcMediaPlayer
        Private ReadOnly _player As MediaPlayer

        Public Event TimeChanged As EventHandler(Of VlcMediaPlayerTimeChangedEventArgs)

        Public Sub New(ByVal player As MediaPlayer)
            _player = player
            Audio = New VlcAudio(player)
            AddHandler _player.TimeChanged, Sub(sender, e) RaiseEvent TimeChanged(Me, New VlcMediaPlayerTimeChangedEventArgs(e.Time))
        End Sub

        Public ReadOnly Property Audio As VlcAudio

        Public Property Time As Long
            Get
                Return _player.Time
            End Get
            Set(value As Long)
                _player.Time = value
            End Set
        End Property

        Public Property Position As Single
            Get
                Return _player.Position
            End Get
            Set(value As Single)
                _player.Position = value
            End Set
        End Property

        Public ReadOnly Property Length As Long
            Get
                Return _player.Length
            End Get
        End Property

        Public ReadOnly Property IsPlaying As Boolean
            Get
                Return _player.IsPlaying
            End Get
        End Property

        Public Sub Play()
            If _player.State = VLCState.Ended Then _player.Stop()
            _player.Play()
        End Sub

        Public Sub Pause()
            ' This stub always pauses. The real Pause calls libvlc_media_player_pause, which
            ' toggles, so it resumes a paused player.
            _player.SetPause(True)
        End Sub

        Public Sub NextFrame()
            _player.NextFrame()
        End Sub
    End Class
End Namespace

Namespace Vlc.DotNet.Forms
    Public Class VlcControl
        Inherits Control

        Private _libVlc As LibVLC
        Private _player As MediaPlayer
        Private WithEvents _vlcMediaPlayer As Vlc.DotNet.Core.VlcMediaPlayer

        Public Event TimeChanged As EventHandler(Of Vlc.DotNet.Core.VlcMediaPlayerTimeChangedEventArgs)

        ''' <summary>
        ''' This stub keeps the folder but never reads it, and LibVLC finds libvlc on its own. The
        ''' real control loads libvlc from this folder when EndInit runs.
        ''' </summary>
        Public Property VlcLibDirectory As DirectoryInfo

        Public ReadOnly Property VlcMediaPlayer As Vlc.DotNet.Core.VlcMediaPlayer
            Get
                Return _vlcMediaPlayer
            End Get
        End Property

        Public ReadOnly Property Audio As Vlc.DotNet.Core.VlcAudio
            Get
                Return _vlcMediaPlayer.Audio
            End Get
        End Property

        Public Property Time As Long
            Get
                Return _vlcMediaPlayer.Time
            End Get
            Set(value As Long)
                _vlcMediaPlayer.Time = value
            End Set
        End Property

        Public ReadOnly Property IsPlaying As Boolean
            Get
                Return _vlcMediaPlayer.IsPlaying
            End Get
        End Property

        <DllImport("libdl.so.2")>
        Private Shared Function dlopen(ByVal fileName As String, ByVal flags As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' OpenCvSharp's native library carries its own, newer ffmpeg and Mono loads it into the
        ''' global scope, where libvlc's ffmpeg plugins would bind to it and crash. Loading those
        ''' plugins first, bound at once to their own libraries (RTLD_NOW Or RTLD_DEEPBIND), keeps
        ''' the two apart; libvlc then finds them already loaded.
        ''' </summary>
        Private Shared Sub LoadFFmpegPlugins()
            For Each folder As String In Directory.GetDirectories("/usr/lib", "*-linux-gnu").Select(Function(d) Path.Combine(d, "vlc", "plugins")).Where(AddressOf Directory.Exists)
                For Each plugin As String In {"codec/libavcodec_plugin.so", "demux/libavformat_plugin.so", "access/libavio_plugin.so", "video_chroma/libswscale_plugin.so",
                                              "video_filter/libpostproc_plugin.so", "packetizer/libpacketizer_avparser_plugin.so"}
                    If File.Exists(Path.Combine(folder, plugin)) Then dlopen(Path.Combine(folder, plugin), &H2 Or &H8)
                Next
            Next
        End Sub

        Public Sub EndInit()
            LoadFFmpegPlugins()
            _libVlc = New LibVLC()
            _player = New MediaPlayer(_libVlc)
            _vlcMediaPlayer = New Vlc.DotNet.Core.VlcMediaPlayer(_player)
        End Sub

        Public Sub Play(ByVal uri As Uri)
            _player.XWindow = CUInt(Handle.ToInt64())
            _player.Play(New Media(_libVlc, uri))
        End Sub

        Public Sub Pause()
            _vlcMediaPlayer.Pause()
        End Sub

        Private Sub _vlcMediaPlayer_TimeChanged(sender As Object, e As Vlc.DotNet.Core.VlcMediaPlayerTimeChangedEventArgs) Handles _vlcMediaPlayer.TimeChanged
            RaiseEvent TimeChanged(Me, e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _player IsNot Nothing Then
                _player.Stop()
                _player.Dispose()
                _libVlc.Dispose()
                _player = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
