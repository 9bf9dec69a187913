<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogin))
        Me.LblContactUs = New System.Windows.Forms.Label()
        Me.PbLogo = New System.Windows.Forms.PictureBox()
        Me.LblForgotPassword = New System.Windows.Forms.Label()
        Me.LblErrorMessage = New System.Windows.Forms.Label()
        Me.LblRegisterNow = New System.Windows.Forms.Label()
        Me.labelNoAccount = New System.Windows.Forms.Label()
        Me.BtnLogin = New System.Windows.Forms.Button()
        Me.TxtPassword = New System.Windows.Forms.TextBox()
        Me.LblPassword = New System.Windows.Forms.Label()
        Me.TxtUsername = New System.Windows.Forms.TextBox()
        Me.LblUsername = New System.Windows.Forms.Label()
        Me.LoginLabel = New System.Windows.Forms.Label()
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblContactUs
        '
        Me.LblContactUs.AutoSize = True
        Me.LblContactUs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblContactUs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.LblContactUs.Location = New System.Drawing.Point(21, 346)
        Me.LblContactUs.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblContactUs.Name = "LblContactUs"
        Me.LblContactUs.Size = New System.Drawing.Size(210, 13)
        Me.LblContactUs.TabIndex = 25
        Me.LblContactUs.Text = "Need help! Email us at info@support.example"
        '
        'PbLogo
        '
        Me.PbLogo.Image = CType(resources.GetObject("PbLogo.Image"), System.Drawing.Image)
        Me.PbLogo.Location = New System.Drawing.Point(122, 26)
        Me.PbLogo.Margin = New System.Windows.Forms.Padding(2)
        Me.PbLogo.Name = "PbLogo"
        Me.PbLogo.Size = New System.Drawing.Size(181, 51)
        Me.PbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PbLogo.TabIndex = 24
        Me.PbLogo.TabStop = False
        '
        'LblForgotPassword
        '
        Me.LblForgotPassword.AutoSize = True
        Me.LblForgotPassword.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblForgotPassword.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.LblForgotPassword.Location = New System.Drawing.Point(17, 209)
        Me.LblForgotPassword.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblForgotPassword.Name = "LblForgotPassword"
        Me.LblForgotPassword.Size = New System.Drawing.Size(92, 13)
        Me.LblForgotPassword.TabIndex = 22
        Me.LblForgotPassword.Text = "Forget Password?"
        '
        'LblErrorMessage
        '
        Me.LblErrorMessage.ForeColor = System.Drawing.Color.Red
        Me.LblErrorMessage.Location = New System.Drawing.Point(17, 232)
        Me.LblErrorMessage.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblErrorMessage.Name = "LblErrorMessage"
        Me.LblErrorMessage.Size = New System.Drawing.Size(158, 17)
        Me.LblErrorMessage.TabIndex = 21
        Me.LblErrorMessage.Text = "Incorrect username or password"
        Me.LblErrorMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblErrorMessage.Visible = False
        '
        'LblRegisterNow
        '
        Me.LblRegisterNow.AutoSize = True
        Me.LblRegisterNow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblRegisterNow.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRegisterNow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.LblRegisterNow.Location = New System.Drawing.Point(162, 317)
        Me.LblRegisterNow.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblRegisterNow.Name = "LblRegisterNow"
        Me.LblRegisterNow.Size = New System.Drawing.Size(100, 19)
        Me.LblRegisterNow.TabIndex = 20
        Me.LblRegisterNow.Text = "Register Now"
        '
        'labelNoAccount
        '
        Me.labelNoAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelNoAccount.ForeColor = System.Drawing.Color.Black
        Me.labelNoAccount.Location = New System.Drawing.Point(21, 317)
        Me.labelNoAccount.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.labelNoAccount.Name = "labelNoAccount"
        Me.labelNoAccount.Size = New System.Drawing.Size(137, 20)
        Me.labelNoAccount.TabIndex = 19
        Me.labelNoAccount.Text = "Don't have an account?"
        '
        'BtnLogin
        '
        Me.BtnLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.BtnLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnLogin.ForeColor = System.Drawing.Color.White
        Me.BtnLogin.Location = New System.Drawing.Point(11, 261)
        Me.BtnLogin.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnLogin.Name = "BtnLogin"
        Me.BtnLogin.Size = New System.Drawing.Size(368, 42)
        Me.BtnLogin.TabIndex = 18
        Me.BtnLogin.Text = "Login"
        Me.BtnLogin.UseVisualStyleBackColor = False
        '
        'TxtPassword
        '
        Me.TxtPassword.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPassword.ForeColor = System.Drawing.Color.Black
        Me.TxtPassword.Location = New System.Drawing.Point(17, 176)
        Me.TxtPassword.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtPassword.Name = "TxtPassword"
        Me.TxtPassword.Size = New System.Drawing.Size(370, 26)
        Me.TxtPassword.TabIndex = 17
        Me.TxtPassword.UseSystemPasswordChar = True
        '
        'LblPassword
        '
        Me.LblPassword.AutoSize = True
        Me.LblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPassword.Location = New System.Drawing.Point(17, 154)
        Me.LblPassword.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPassword.Name = "LblPassword"
        Me.LblPassword.Size = New System.Drawing.Size(78, 20)
        Me.LblPassword.TabIndex = 16
        Me.LblPassword.Text = "Password"
        '
        'TxtUsername
        '
        Me.TxtUsername.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TxtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtUsername.ForeColor = System.Drawing.Color.Black
        Me.TxtUsername.Location = New System.Drawing.Point(17, 119)
        Me.TxtUsername.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtUsername.Name = "TxtUsername"
        Me.TxtUsername.Size = New System.Drawing.Size(370, 26)
        Me.TxtUsername.TabIndex = 15
        '
        'LblUsername
        '
        Me.LblUsername.AutoSize = True
        Me.LblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUsername.ForeColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.LblUsername.Location = New System.Drawing.Point(17, 93)
        Me.LblUsername.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblUsername.Name = "LblUsername"
        Me.LblUsername.Size = New System.Drawing.Size(83, 20)
        Me.LblUsername.TabIndex = 14
        Me.LblUsername.Text = "Username"
        '
        'LoginLabel
        '
        Me.LoginLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoginLabel.Location = New System.Drawing.Point(158, 26)
        Me.LoginLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LoginLabel.Name = "LoginLabel"
        Me.LoginLabel.Size = New System.Drawing.Size(81, 30)
        Me.LoginLabel.TabIndex = 13
        Me.LoginLabel.Text = "Login"
        Me.LoginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormLogin
        '
        Me.AcceptButton = Me.BtnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(400, 368)
        Me.Controls.Add(Me.LblContactUs)
        Me.Controls.Add(Me.PbLogo)
        Me.Controls.Add(Me.LblForgotPassword)
        Me.Controls.Add(Me.LblErrorMessage)
        Me.Controls.Add(Me.LblRegisterNow)
        Me.Controls.Add(Me.labelNoAccount)
        Me.Controls.Add(Me.BtnLogin)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.LblPassword)
        Me.Controls.Add(Me.TxtUsername)
        Me.Controls.Add(Me.LblUsername)
        Me.Controls.Add(Me.LoginLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogin"
        Me.Text = "Login"
        CType(Me.PbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents LblContactUs As Label
    Private WithEvents PbLogo As PictureBox
    Private WithEvents LblForgotPassword As Label
    Private WithEvents LblErrorMessage As Label
    Private WithEvents LblRegisterNow As Label
    Private WithEvents labelNoAccount As Label
    Private WithEvents BtnLogin As Button
    Private WithEvents TxtPassword As TextBox
    Private WithEvents LblPassword As Label
    Private WithEvents TxtUsername As TextBox
    Private WithEvents LblUsername As Label
    Private WithEvents LoginLabel As Label
End Class
