Imports System.Timers
Imports NordeNia.BLL.API

Public Class FormLogin

    ''' <summary>
    ''' Holds the result of the latest connectivity check. Both the load handler and the timer write
    ''' it.
    ''' </summary>
    Private _bInternetConnected As Boolean = False

    ''' <summary>
    ''' Checks connectivity every 1000 ms until the first check that finds a connection stops it.
    ''' </summary>
    Private WithEvents _tmr As New System.Timers.Timer(1000)

    ''' <summary>
    ''' Set when the running version differs from the latest version reported by the API.
    ''' </summary>
    Private _bCheckVersion As Boolean = False

    Sub New()

        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False

        ' Cette méthode d'appel est requise par le concepteur.
        InitializeComponent()

        ' Setting Enabled to true already starts the timer, so polling begins before the form
        ' loads.
        Me._tmr.Enabled = True
        Me._tmr.Start()
        ' Ajoutez une initialisation quelconque après l'appel de InitializeComponent().

    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load


        Me.TxtUsername.Text = My.Settings.USERNAME
        Me.TxtPassword.Text = My.Settings.PASSWORD

        Me._bInternetConnected = Utilities.IsConnectedToInternet()

        ' When offline at load, the version check and the title and contact text are skipped. The
        ' timer later re-enables login once a connection appears.
        If (Not Me._bInternetConnected) Then
            Me.LblErrorMessage.Text = $"Please connect to the internet"
            Me.LblErrorMessage.Visible = True
            Exit Sub
        End If

        ' This is a plain string comparison, so any difference counts, including a newer local
        ' build. The version dialog is modal, so loading waits until it closes.
        If My.Application.Info.Version.ToString() <> GetKSAPI.Version.LatestVersion Then

            Me._bCheckVersion = True

            Using objFormVersion As FormAppVersion = New FormAppVersion()
                objFormVersion.ShowDialog()
            End Using

        End If

        Me.Text = $"{My.Application.Info.Title} v{ My.Application.Info.Version.ToString()} - Login"
        Me.LblContactUs.Text = $"Contact us: { My.Settings.CONTACT_EMAIL}"
    End Sub

    ''' <summary>
    ''' Only the username, this device's address and the timestamp are sent. Any exception is shown
    ''' in a message box and counts as a failed login.
    ''' </summary>
    Private Function Login(ByVal strUsername As String, ByVal dtDateTime As String) As Boolean
        Try
            Return GetKSAPI.Authenticate(strUsername, Utilities.GetUniqueDeviceAddress(), dtDateTime)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Sub BtnLogin_Click(sender As Object, e As EventArgs) Handles BtnLogin.Click

        My.Settings.PASSWORD = Me.TxtPassword.Text

        ' The UTC time is formatted with a 24-hour clock and seconds, with no zone suffix.
        Dim dtDateTime As DateTime = DateTime.UtcNow

        If (Me.Login(Me.TxtUsername.Text, dtDateTime.ToString("yyyy-MM-dd HH:mm:ss"))) Then
            ' Setting DialogResult closes the modal form. A failed login leaves the form open for
            ' another try.
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub LblRegisterNow_Click(sender As Object, e As EventArgs) Handles LblRegisterNow.Click

        Dim strUniqueDeviceID As String = Utilities.GetUniqueDeviceAddress()
        ' The device ID is appended with "&", so it joins a query string that API_REGISTER is
        ' expected to have started.
        Process.Start($"{My.Settings.API_URL}/{My.Settings.API_REGISTER}&unique_id={strUniqueDeviceID}")
    End Sub

    Private Sub LblForgotPassword_Click(sender As Object, e As EventArgs) Handles LblForgotPassword.Click
        Process.Start(My.Settings.API_FORGET_PASS)
    End Sub

    ''' <summary>
    ''' While the check fails, login stays disabled and the timer keeps firing. The first successful
    ''' check re-enables login and stops polling for good.
    ''' </summary>
    Private Sub _tmr_Elapsed(sender As Object, e As ElapsedEventArgs) Handles _tmr.Elapsed

        Me._bInternetConnected = Utilities.IsConnectedToInternet()

        ' The ping runs on the timer's thread; the controls are changed on the form's own.
        Me.Invoke(Sub()
                      If (Not Me._bInternetConnected) Then
                          Me.LblErrorMessage.Text = $"Check your internet connection"
                          Me.LblErrorMessage.Visible = True
                          Me.BtnLogin.Enabled = False
                          Exit Sub
                      End If

                      Me.BtnLogin.Enabled = True
                      Me.LblErrorMessage.Visible = False
                      Me.LblErrorMessage.Text = ""

                      Me._tmr.Stop()
                  End Sub)

    End Sub

    Private Sub FormRegisteration_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        My.Settings.USERNAME = Me.TxtUsername.Text
        ' The password is not kept in the settings file on disk.
        My.Settings.PASSWORD = ""
        ' LASTLOGIN records the closing time in UTC, whether or not a login succeeded.
        My.Settings.LASTLOGIN = DateTime.UtcNow
        My.Settings.Save()

    End Sub
End Class
