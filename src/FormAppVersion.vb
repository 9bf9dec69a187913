Imports NordeNia.BLL
''' <summary>
''' Shown by FormLogin when the service's latest version differs from the running one.
''' </summary>
Public Class FormAppVersion

    Dim _version As BLL.Version

    Public Sub New()
        Me.InitializeComponent()

        _version = API.GetKSAPI.Version

        LblVersion.Text = $"Version {_version.LatestVersion} of {My.Application.Info.ProductName} is available"
        LblReleaseDate.Text = $"Released on {_version.ReleaseDate.ToString("yyyy-MM-dd")}"
    End Sub

#Region "Events"
    Private Sub BtnDownload_Click(sender As Object, e As EventArgs) Handles BtnDownload.Click
        Process.Start(_version.DownloadUrl)
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
#End Region

End Class
