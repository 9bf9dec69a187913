<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAppVersion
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.LblReleaseDate = New System.Windows.Forms.Label()
        Me.BtnDownload = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Location = New System.Drawing.Point(12, 13)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.TabIndex = 0
        '
        'LblReleaseDate
        '
        Me.LblReleaseDate.AutoSize = True
        Me.LblReleaseDate.Location = New System.Drawing.Point(12, 42)
        Me.LblReleaseDate.Name = "LblReleaseDate"
        Me.LblReleaseDate.TabIndex = 1
        '
        'BtnDownload
        '
        Me.BtnDownload.Location = New System.Drawing.Point(16, 76)
        Me.BtnDownload.Name = "BtnDownload"
        Me.BtnDownload.Size = New System.Drawing.Size(120, 30)
        Me.BtnDownload.TabIndex = 2
        Me.BtnDownload.Text = "Download"
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(146, 76)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(120, 30)
        Me.BtnClose.TabIndex = 3
        Me.BtnClose.Text = "Close"
        '
        'FormAppVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(380, 120)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnDownload)
        Me.Controls.Add(Me.LblReleaseDate)
        Me.Controls.Add(Me.LblVersion)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAppVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Version"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblVersion As Label
    Friend WithEvents LblReleaseDate As Label
    Friend WithEvents BtnDownload As Button
    Friend WithEvents BtnClose As Button
End Class
