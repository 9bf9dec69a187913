<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormText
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
        Me.TbMain = New System.Windows.Forms.ToolStrip()
        Me.TxtMain = New System.Windows.Forms.TextBox()
        Me.BtnFont = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnFontSize = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnFontStyle = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BtnFontColor = New System.Windows.Forms.ToolStripButton()
        Me.BtnOpacity = New System.Windows.Forms.ToolStripButton()
        Me.BtnFontAlign = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'TbMain
        '
        Me.TbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnFont, Me.BtnFontSize, Me.BtnFontStyle, Me.BtnFontColor, Me.BtnOpacity, Me.BtnFontAlign})
        Me.TbMain.Location = New System.Drawing.Point(0, 0)
        Me.TbMain.Name = "TbMain"
        Me.TbMain.Size = New System.Drawing.Size(648, 25)
        Me.TbMain.TabIndex = 0
        Me.TbMain.Text = "ToolStrip1"
        '
        'TxtMain
        '
        Me.TxtMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtMain.Location = New System.Drawing.Point(0, 25)
        Me.TxtMain.Multiline = True
        Me.TxtMain.Name = "TxtMain"
        Me.TxtMain.Size = New System.Drawing.Size(648, 137)
        Me.TxtMain.TabIndex = 1
        '
        'BtnFont
        '
        Me.BtnFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFont.Image = My.Resources.Resources.FontFamily
        Me.BtnFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFont.Name = "BtnFont"
        Me.BtnFont.Size = New System.Drawing.Size(29, 22)
        Me.BtnFont.Text = "Font Family"
        '
        'BtnFontSize
        '
        Me.BtnFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFontSize.Image = My.Resources.Resources.FontSize
        Me.BtnFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFontSize.Name = "BtnFontSize"
        Me.BtnFontSize.Size = New System.Drawing.Size(29, 22)
        Me.BtnFontSize.Text = "Font Size"
        '
        'BtnFontStyle
        '
        Me.BtnFontStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFontStyle.Image = My.Resources.Resources.FontStyle
        Me.BtnFontStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFontStyle.Name = "BtnFontStyle"
        Me.BtnFontStyle.Size = New System.Drawing.Size(29, 22)
        Me.BtnFontStyle.Text = "Font Style"
        '
        'BtnFontColor
        '
        Me.BtnFontColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFontColor.Image = My.Resources.Resources.FontColor
        Me.BtnFontColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFontColor.Name = "BtnFontColor"
        Me.BtnFontColor.Size = New System.Drawing.Size(23, 22)
        Me.BtnFontColor.Text = "Font Color"
        '
        'BtnOpacity
        '
        Me.BtnOpacity.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnOpacity.Image = My.Resources.Resources.Opacity
        Me.BtnOpacity.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnOpacity.Name = "BtnOpacity"
        Me.BtnOpacity.Size = New System.Drawing.Size(23, 22)
        Me.BtnOpacity.Text = "Opacity"
        Me.BtnOpacity.ToolTipText = "Font Opacity"
        '
        'BtnFontAlign
        '
        Me.BtnFontAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnFontAlign.Image = My.Resources.Resources.FontAlign
        Me.BtnFontAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnFontAlign.Name = "BtnFontAlign"
        Me.BtnFontAlign.Size = New System.Drawing.Size(29, 22)
        Me.BtnFontAlign.Text = "ToolStripButton1"
        '
        'FormText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(648, 162)
        Me.Controls.Add(Me.TxtMain)
        Me.Controls.Add(Me.TbMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Text Format"
        Me.TbMain.ResumeLayout(False)
        Me.TbMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TbMain As ToolStrip
    Friend WithEvents BtnFont As ToolStripDropDownButton
    Friend WithEvents TxtMain As TextBox
    Friend WithEvents BtnFontSize As ToolStripDropDownButton
    Friend WithEvents BtnFontStyle As ToolStripDropDownButton
    Friend WithEvents BtnFontColor As ToolStripButton
    Friend WithEvents BtnOpacity As ToolStripButton
    Friend WithEvents BtnFontAlign As ToolStripDropDownButton
End Class
