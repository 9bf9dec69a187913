Imports NordeNia.BLL

<Collection("App")>
Public Class ServiceTests

    <Fact>
    Public Sub GetVersionReturnsTheServiceVersion()
        ' Initialize runs first; GetVersion returns True on success and fills Version, which the
        ' checks below read.
        API.Initialize()
        Assert.True(API.GetKSAPI.GetVersion())
        Assert.Equal(AppFixture.ServiceVersion, API.GetKSAPI.Version.LatestVersion)
        Assert.Equal(New Date(2026, 12, 1), API.GetKSAPI.Version.ReleaseDate)
        Assert.Equal("http://127.0.0.1:8751/x64", API.GetKSAPI.Version.DownloadUrl)
    End Sub

    <Fact>
    Public Sub AuthenticateSendsThisMachinesDeviceIdAndThrowsTheRefusal()
        ' Compared with the MD5 of an empty input, so a device id built from nothing fails the
        ' test.
        Dim deviceId As String = Utilities.GetUniqueDeviceAddress()
        Assert.NotEqual(Utilities.CreateMD5(""), deviceId)

        ' The refusal surfaces as a plain Exception whose message names the user and the device;
        ' User stays Nothing afterwards.
        Dim ex = Assert.Throws(Of Exception)(Function() API.Initialize().Authenticate("bob", deviceId, "2026-12-15 10:00:00"))
        Assert.Contains($"bob on device {deviceId}", ex.Message)
        Assert.Null(API.GetKSAPI.User)
    End Sub

    <Fact>
    Public Sub ReportExceptionReachesTheService()
        ' ReportException is called after a test user has signed in.
        AppFixture.SignInTestUser()
        Try
            ' Thrown and caught so that the reported exception carries a stack trace.
            Throw New InvalidOperationException("disk on fire")
        Catch ex As InvalidOperationException
            Assert.True(API.GetKSAPI.ReportException(ex))
        End Try
        Assert.Contains("disk on fire", File.ReadAllText(AppFixture.ReportsPath))
    End Sub

    <Fact>
    Public Sub FormAppVersionShowsTheServiceVersion()
        API.Initialize()
        Using form As New FormAppVersion()
            ' Show and DoEvents let the form's load handlers fill its labels before they are read.
            form.Show()
            Application.DoEvents()
            Assert.Contains(AppFixture.ServiceVersion, form.Controls("LblVersion").Text)
            Assert.Contains("2026-12-01", form.Controls("LblReleaseDate").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Without internet the window says so; a sign-in reaches the stand-in and its refusal is shown.
    ''' The password is not kept on disk.
    ''' </summary>
    <Fact>
    Public Sub SignInWindowShowsTheServiceRefusal()
        API.Initialize()
        Using form As New FormLogin()
            form.Show()
            Application.DoEvents()
            Assert.Equal("Please connect to the internet", form.Controls.Find("LblErrorMessage", True)(0).Text)
            form.Controls.Find("TxtUsername", True)(0).Text = "bob"
            form.Controls.Find("TxtPassword", True)(0).Text = "secret"
            ' Queued before the click; said() returns Nothing until the message box has been
            ' answered with OK.
            Dim said = AnswerMessage(DialogResult.OK)
            Raise(form.Controls.Find("BtnLogin", True)(0), "OnClick")
            Assert.StartsWith("Sign-in refused for bob on device", said())
            ' DialogResult stays None, so a refused sign-in does not close the window.
            Assert.Equal(DialogResult.None, form.DialogResult)
            form.Close()
        End Using
        ' Read after the form closes: the username is stored, while the password is stored as
        ' empty.
        Assert.Equal("", AppFixture.Settings("PASSWORD"))
        Assert.Equal("bob", AppFixture.Settings("USERNAME"))
    End Sub
End Class
