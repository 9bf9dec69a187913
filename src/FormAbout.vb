Imports NordeNia.BLL
Public Class FormAbout

    Dim _version As BLL.Version
    Dim _user As BLL.User
    Public Sub New()
        Me.InitializeComponent()

        _user = API.GetKSAPI.User
        _version = API.GetKSAPI.Version

        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Text = $"About {My.Application.Info.ProductName}"

        LblVersion.Text = $"{My.Application.Info.ProductName} v{My.Application.Info.Version.ToString()}"
        ' Only the FREE level shows "FREE License"; every other level, whatever its value, shows
        ' "Paid License".
        If _user.UserLevel = Userlevel.FREE Then
            LblLicense.Text = "FREE License"
        Else
            LblLicense.Text = "Paid License"
        End If

        If _user.NvidiaAccelerator Then
            LblHardwareAcceleration.Text = "Hardware Acceleration Enabled"
        Else
            LblHardwareAcceleration.Text = "No Hardware Acceleration Graphic Card found"
        End If

        LblUsername.Text = $"Username: {_user.Username}"
        LblEmail.Text = $"Email: {_user.Email}"
        LblRights.Text = $"{My.Application.Info.Copyright}"

        LblTerms.Text = "No part of this product may be reproduced or distributed without the prior written permission of CyvoLix. CyvoLix retains all proprietary rights, including copyrights, patents, trademarks, and trade secret rights, in and to the product."


    End Sub

#Region "Events"
    Private Sub LblRights_Click(sender As Object, e As EventArgs) Handles LblRights.Click
        ' _version is read once in the constructor, so this opens the download URL that was
        ' reported when the dialog was built, not a fresh one.
        Process.Start(_version.DownloadUrl)
    End Sub


#End Region

End Class
