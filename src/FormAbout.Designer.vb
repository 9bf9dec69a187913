<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAbout))
        Me.LblRights = New System.Windows.Forms.Label()
        Me.LblUsername = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.LblTerms = New System.Windows.Forms.Label()
        Me.LblHardwareAcceleration = New System.Windows.Forms.Label()
        Me.LblLicense = New System.Windows.Forms.Label()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblRights
        '
        Me.LblRights.BackColor = System.Drawing.Color.FromArgb(CType(CType(44, Byte), Integer), CType(CType(161, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.LblRights.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblRights.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LblRights.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRights.ForeColor = System.Drawing.Color.White
        Me.LblRights.Location = New System.Drawing.Point(0, 317)
        Me.LblRights.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblRights.Name = "LblRights"
        Me.LblRights.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.LblRights.Size = New System.Drawing.Size(525, 34)
        Me.LblRights.TabIndex = 8
        Me.LblRights.Text = "© 2023 CyvoLix. All rights reserved."
        Me.LblRights.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUsername
        '
        Me.LblUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblUsername.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblUsername.ForeColor = System.Drawing.Color.Green
        Me.LblUsername.Location = New System.Drawing.Point(11, 151)
        Me.LblUsername.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblUsername.Name = "LblUsername"
        Me.LblUsername.Size = New System.Drawing.Size(503, 20)
        Me.LblUsername.TabIndex = 7
        Me.LblUsername.Text = "Username"
        '
        'LblVersion
        '
        Me.LblVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblVersion.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersion.ForeColor = System.Drawing.Color.Green
        Me.LblVersion.Location = New System.Drawing.Point(11, 97)
        Me.LblVersion.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(503, 20)
        Me.LblVersion.TabIndex = 6
        Me.LblVersion.Text = "NordeNia"
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
        Me.pictureBox1.Location = New System.Drawing.Point(101, 11)
        Me.pictureBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(323, 60)
        Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBox1.TabIndex = 5
        Me.pictureBox1.TabStop = False
        '
        'LblEmail
        '
        Me.LblEmail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblEmail.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEmail.ForeColor = System.Drawing.Color.Green
        Me.LblEmail.Location = New System.Drawing.Point(11, 178)
        Me.LblEmail.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.Size = New System.Drawing.Size(503, 20)
        Me.LblEmail.TabIndex = 9
        Me.LblEmail.Text = "Username"
        '
        'LblTerms
        '
        Me.LblTerms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTerms.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTerms.ForeColor = System.Drawing.Color.Black
        Me.LblTerms.Location = New System.Drawing.Point(11, 237)
        Me.LblTerms.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblTerms.Name = "LblTerms"
        Me.LblTerms.Size = New System.Drawing.Size(503, 67)
        Me.LblTerms.TabIndex = 10
        Me.LblTerms.Text = resources.GetString("LblTerms.Text")
        '
        'LblHardwareAcceleration
        '
        Me.LblHardwareAcceleration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHardwareAcceleration.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHardwareAcceleration.ForeColor = System.Drawing.Color.Green
        Me.LblHardwareAcceleration.Location = New System.Drawing.Point(11, 205)
        Me.LblHardwareAcceleration.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblHardwareAcceleration.Name = "LblHardwareAcceleration"
        Me.LblHardwareAcceleration.Size = New System.Drawing.Size(503, 20)
        Me.LblHardwareAcceleration.TabIndex = 11
        Me.LblHardwareAcceleration.Text = "Username"
        '
        'LblLicense
        '
        Me.LblLicense.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblLicense.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLicense.ForeColor = System.Drawing.Color.Green
        Me.LblLicense.Location = New System.Drawing.Point(11, 124)
        Me.LblLicense.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblLicense.Name = "LblLicense"
        Me.LblLicense.Size = New System.Drawing.Size(503, 20)
        Me.LblLicense.TabIndex = 12
        Me.LblLicense.Text = "NordeNia"
        '
        'FormAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(525, 351)
        Me.Controls.Add(Me.LblLicense)
        Me.Controls.Add(Me.LblHardwareAcceleration)
        Me.Controls.Add(Me.LblTerms)
        Me.Controls.Add(Me.LblEmail)
        Me.Controls.Add(Me.LblRights)
        Me.Controls.Add(Me.LblUsername)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.pictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbout"
        Me.Text = "About NordeNia"
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#Region "WidgetsInit"
    Private WithEvents LblRights As Label
    Private WithEvents LblUsername As Label
    Private WithEvents LblVersion As Label
    Private WithEvents pictureBox1 As PictureBox
    Private WithEvents LblEmail As Label
    Private WithEvents LblTerms As Label
    Private WithEvents LblHardwareAcceleration As Label
    Private WithEvents LblLicense As Label
#End Region

End Class
