Imports System.Runtime.Serialization
Imports NordeNia.BLL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by every test: Windows Forms is started before OpenCvSharp is first used, a 20-second
''' test video is made with ffmpeg, and the service stand-in runs on 127.0.0.1:8751, where the
''' API_URL setting is pointed, answering version 2.0.0.0.
''' </summary>
Public Class AppFixture
    Implements IDisposable

    Public Const ServiceVersion As String = "2.0.0.0"
    Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "nordenia-tests")
    Public Shared ReadOnly VideoPath As String = Path.Combine(Folder, "t.mp4")
    Public Shared ReadOnly ReportsPath As String = Path.Combine(Folder, "reports.log")
    Private ReadOnly _server As Process

    ''' <summary>
    ''' The program's My.Settings, which is Friend to it.
    ''' </summary>
    Public Shared ReadOnly Property Settings As System.Configuration.ApplicationSettingsBase
        Get
            Return CType(Type.GetType("NordeNia.My.MySettings, NordeNia").GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
        End Get
    End Property

    Public Sub New()
        Using form As New Form()
            form.Show()
            Application.DoEvents()
        End Using
        Directory.CreateDirectory(Folder)
        File.Delete(ReportsPath)
        If Not File.Exists(VideoPath) Then
            Run("ffmpeg", $"-loglevel error -y -f lavfi -i testsrc=duration=20:size=640x360:rate=25 -f lavfi -i sine=duration=20 -c:v libx264 -pix_fmt yuv420p -c:a aac -shortest {VideoPath}")
        End If
        Dim server As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ApiServer.exe")
        _server = Process.Start(New ProcessStartInfo("mono", $"{server} 8751 {ServiceVersion} 2026-12-01 false http://127.0.0.1:8751/x64 http://127.0.0.1:8751/x86 {ReportsPath}") With {.UseShellExecute = False})
        ' Every user setting starts from its shipped default, whatever an earlier run saved.
        For Each setting As System.Configuration.SettingsProperty In Settings.Properties
            If setting.Attributes.ContainsKey(GetType(System.Configuration.UserScopedSettingAttribute)) AndAlso CStr(setting.DefaultValue) <> "" Then
                Settings(setting.Name) = ComponentModel.TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(CStr(setting.DefaultValue))
            End If
        Next
        Settings("API_URL") = "http://127.0.0.1:8751/"
        Threading.Thread.Sleep(1500)
    End Sub

    Public Shared Function Run(ByVal exe As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    ''' <summary>
    ''' Seconds of a media file, as ffprobe reads them.
    ''' </summary>
    Public Shared Function Duration(ByVal file As String) As Double
        Return Double.Parse(Run("ffprobe", $"-v error -show_entries format=duration -of csv=p=0 ""{file}""").Trim(), Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Puts a user behind the licence check, as only a test may: made without its constructor.
    ''' </summary>
    Public Shared Function SignInTestUser(Optional ByVal level As Userlevel = Userlevel.FREE) As User
        Dim objUser = CType(FormatterServices.GetUninitializedObject(GetType(User)), User)
        objUser.UserLevel = level
        objUser.ScenesAllowed = 2
        objUser.FramesAllowed = 2
        objUser.UserId = "7"
        API.GetKSAPI.User = objUser
        Return objUser
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Kill()
    End Sub
End Class

<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppFixture)
End Class
