<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TrkShadowOpacity = New System.Windows.Forms.TrackBar()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BtnShadowColor = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TrkBorderOpacity = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnBorderColor = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TrkBorderWidth = New System.Windows.Forms.TrackBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CmbBorderStyle = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TrkFillOpacity = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnFillColor = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TrkFontOpacity = New System.Windows.Forms.TrackBar()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.BtnFontColor = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BtnAnchorPointColor = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TrkAnchorPointBorderWidth = New System.Windows.Forms.TrackBar()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TbControl = New System.Windows.Forms.TabControl()
        Me.TbPagesBorder = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CmbFontStyle = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CmbFontSize = New System.Windows.Forms.ComboBox()
        Me.CmbFontName = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ChkGraphicsHardwareAcceleration = New System.Windows.Forms.CheckBox()
        CType(Me.TrkShadowOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBorderOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBorderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkFillOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkFontOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkAnchorPointBorderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbControl.SuspendLayout()
        Me.TbPagesBorder.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrkShadowOpacity
        '
        Me.TrkShadowOpacity.Location = New System.Drawing.Point(179, 47)
        Me.TrkShadowOpacity.Maximum = 255
        Me.TrkShadowOpacity.Name = "TrkShadowOpacity"
        Me.TrkShadowOpacity.Size = New System.Drawing.Size(230, 45)
        Me.TrkShadowOpacity.TabIndex = 43
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(187, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 19)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "Shadow Opacity"
        '
        'BtnShadowColor
        '
        Me.BtnShadowColor.Location = New System.Drawing.Point(19, 47)
        Me.BtnShadowColor.Name = "BtnShadowColor"
        Me.BtnShadowColor.Size = New System.Drawing.Size(121, 23)
        Me.BtnShadowColor.TabIndex = 41
        Me.BtnShadowColor.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(97, 19)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Shadow Color"
        '
        'TrkBorderOpacity
        '
        Me.TrkBorderOpacity.Location = New System.Drawing.Point(179, 123)
        Me.TrkBorderOpacity.Maximum = 255
        Me.TrkBorderOpacity.Name = "TrkBorderOpacity"
        Me.TrkBorderOpacity.Size = New System.Drawing.Size(224, 45)
        Me.TrkBorderOpacity.TabIndex = 39
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(187, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 19)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Border Opacity"
        '
        'BtnBorderColor
        '
        Me.BtnBorderColor.Location = New System.Drawing.Point(19, 123)
        Me.BtnBorderColor.Name = "BtnBorderColor"
        Me.BtnBorderColor.Size = New System.Drawing.Size(121, 31)
        Me.BtnBorderColor.TabIndex = 37
        Me.BtnBorderColor.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 19)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Border Color"
        '
        'TrkBorderWidth
        '
        Me.TrkBorderWidth.Location = New System.Drawing.Point(179, 40)
        Me.TrkBorderWidth.Maximum = 255
        Me.TrkBorderWidth.Name = "TrkBorderWidth"
        Me.TrkBorderWidth.Size = New System.Drawing.Size(224, 45)
        Me.TrkBorderWidth.TabIndex = 35
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(187, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 19)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Border Width"
        '
        'CmbBorderStyle
        '
        Me.CmbBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBorderStyle.FormattingEnabled = True
        Me.CmbBorderStyle.Location = New System.Drawing.Point(19, 40)
        Me.CmbBorderStyle.Name = "CmbBorderStyle"
        Me.CmbBorderStyle.Size = New System.Drawing.Size(121, 27)
        Me.CmbBorderStyle.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 19)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Border Style"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkGreen
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(491, 40)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Customize Styles: General Settings"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrkFillOpacity
        '
        Me.TrkFillOpacity.Location = New System.Drawing.Point(182, 49)
        Me.TrkFillOpacity.Maximum = 255
        Me.TrkFillOpacity.Name = "TrkFillOpacity"
        Me.TrkFillOpacity.Size = New System.Drawing.Size(223, 45)
        Me.TrkFillOpacity.TabIndex = 48
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(188, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 19)
        Me.Label7.TabIndex = 47
        Me.Label7.Text = "Fill Opacity"
        '
        'BtnFillColor
        '
        Me.BtnFillColor.Location = New System.Drawing.Point(22, 49)
        Me.BtnFillColor.Name = "BtnFillColor"
        Me.BtnFillColor.Size = New System.Drawing.Size(124, 23)
        Me.BtnFillColor.TabIndex = 46
        Me.BtnFillColor.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(22, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 19)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "Fill Color"
        '
        'TrkFontOpacity
        '
        Me.TrkFontOpacity.Location = New System.Drawing.Point(177, 55)
        Me.TrkFontOpacity.Maximum = 255
        Me.TrkFontOpacity.Name = "TrkFontOpacity"
        Me.TrkFontOpacity.Size = New System.Drawing.Size(231, 45)
        Me.TrkFontOpacity.TabIndex = 52
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(183, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(91, 19)
        Me.Label9.TabIndex = 51
        Me.Label9.Text = "Font Opacity"
        '
        'BtnFontColor
        '
        Me.BtnFontColor.Location = New System.Drawing.Point(23, 55)
        Me.BtnFontColor.Name = "BtnFontColor"
        Me.BtnFontColor.Size = New System.Drawing.Size(124, 30)
        Me.BtnFontColor.TabIndex = 50
        Me.BtnFontColor.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(23, 33)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(75, 19)
        Me.Label10.TabIndex = 49
        Me.Label10.Text = "Font Color"
        '
        'BtnAnchorPointColor
        '
        Me.BtnAnchorPointColor.Location = New System.Drawing.Point(14, 42)
        Me.BtnAnchorPointColor.Name = "BtnAnchorPointColor"
        Me.BtnAnchorPointColor.Size = New System.Drawing.Size(124, 23)
        Me.BtnAnchorPointColor.TabIndex = 54
        Me.BtnAnchorPointColor.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(14, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(129, 19)
        Me.Label12.TabIndex = 53
        Me.Label12.Text = "Anchor Point Color"
        '
        'TrkAnchorPointBorderWidth
        '
        Me.TrkAnchorPointBorderWidth.Location = New System.Drawing.Point(164, 42)
        Me.TrkAnchorPointBorderWidth.Name = "TrkAnchorPointBorderWidth"
        Me.TrkAnchorPointBorderWidth.Size = New System.Drawing.Size(164, 45)
        Me.TrkAnchorPointBorderWidth.TabIndex = 56
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(172, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 19)
        Me.Label13.TabIndex = 55
        Me.Label13.Text = "Border Width"
        '
        'TbControl
        '
        Me.TbControl.Controls.Add(Me.TbPagesBorder)
        Me.TbControl.Controls.Add(Me.TabPage2)
        Me.TbControl.Controls.Add(Me.TabPage1)
        Me.TbControl.Controls.Add(Me.TabPage3)
        Me.TbControl.Controls.Add(Me.TabPage4)
        Me.TbControl.Controls.Add(Me.TabPage5)
        Me.TbControl.Location = New System.Drawing.Point(28, 59)
        Me.TbControl.Name = "TbControl"
        Me.TbControl.SelectedIndex = 0
        Me.TbControl.Size = New System.Drawing.Size(441, 239)
        Me.TbControl.TabIndex = 57
        '
        'TbPagesBorder
        '
        Me.TbPagesBorder.Controls.Add(Me.TrkBorderOpacity)
        Me.TbPagesBorder.Controls.Add(Me.Label1)
        Me.TbPagesBorder.Controls.Add(Me.CmbBorderStyle)
        Me.TbPagesBorder.Controls.Add(Me.Label2)
        Me.TbPagesBorder.Controls.Add(Me.TrkBorderWidth)
        Me.TbPagesBorder.Controls.Add(Me.Label3)
        Me.TbPagesBorder.Controls.Add(Me.BtnBorderColor)
        Me.TbPagesBorder.Controls.Add(Me.Label4)
        Me.TbPagesBorder.Location = New System.Drawing.Point(4, 28)
        Me.TbPagesBorder.Name = "TbPagesBorder"
        Me.TbPagesBorder.Padding = New System.Windows.Forms.Padding(3)
        Me.TbPagesBorder.Size = New System.Drawing.Size(433, 207)
        Me.TbPagesBorder.TabIndex = 0
        Me.TbPagesBorder.Text = "Borders"
        Me.TbPagesBorder.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TrkFillOpacity)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.BtnFillColor)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 28)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(433, 207)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Fill"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.CmbFontStyle)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.CmbFontSize)
        Me.TabPage1.Controls.Add(Me.CmbFontName)
        Me.TabPage1.Controls.Add(Me.TrkFontOpacity)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.BtnFontColor)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Location = New System.Drawing.Point(4, 28)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(433, 207)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Text"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(283, 108)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 19)
        Me.Label16.TabIndex = 58
        Me.Label16.Text = "Font Style"
        '
        'CmbFontStyle
        '
        Me.CmbFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontStyle.FormattingEnabled = True
        Me.CmbFontStyle.Location = New System.Drawing.Point(287, 130)
        Me.CmbFontStyle.Name = "CmbFontStyle"
        Me.CmbFontStyle.Size = New System.Drawing.Size(121, 27)
        Me.CmbFontStyle.TabIndex = 57
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(183, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 19)
        Me.Label15.TabIndex = 56
        Me.Label15.Text = "Font Size"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(23, 108)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(83, 19)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Font Family"
        '
        'CmbFontSize
        '
        Me.CmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontSize.FormattingEnabled = True
        Me.CmbFontSize.Location = New System.Drawing.Point(187, 130)
        Me.CmbFontSize.Name = "CmbFontSize"
        Me.CmbFontSize.Size = New System.Drawing.Size(87, 27)
        Me.CmbFontSize.TabIndex = 54
        '
        'CmbFontName
        '
        Me.CmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbFontName.FormattingEnabled = True
        Me.CmbFontName.Location = New System.Drawing.Point(27, 130)
        Me.CmbFontName.Name = "CmbFontName"
        Me.CmbFontName.Size = New System.Drawing.Size(121, 27)
        Me.CmbFontName.TabIndex = 53
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TrkShadowOpacity)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.BtnShadowColor)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 28)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(433, 207)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Shadow"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TrkAnchorPointBorderWidth)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Controls.Add(Me.Label13)
        Me.TabPage4.Controls.Add(Me.BtnAnchorPointColor)
        Me.TabPage4.Location = New System.Drawing.Point(4, 28)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(433, 207)
        Me.TabPage4.TabIndex = 4
        Me.TabPage4.Text = "Anchor Points"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.Red
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.White
        Me.BtnClose.Location = New System.Drawing.Point(405, 306)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(64, 33)
        Me.BtnClose.TabIndex = 59
        Me.BtnClose.Text = "Cancel"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.BackColor = System.Drawing.Color.Green
        Me.BtnSave.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BtnSave.Location = New System.Drawing.Point(335, 306)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(64, 33)
        Me.BtnSave.TabIndex = 58
        Me.BtnSave.Text = "Save"
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.ChkGraphicsHardwareAcceleration)
        Me.TabPage5.Location = New System.Drawing.Point(4, 28)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(433, 207)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "Hardware"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'ChkGraphicsHardwareAcceleration
        '
        Me.ChkGraphicsHardwareAcceleration.AutoSize = True
        Me.ChkGraphicsHardwareAcceleration.Location = New System.Drawing.Point(26, 29)
        Me.ChkGraphicsHardwareAcceleration.Name = "ChkGraphicsHardwareAcceleration"
        Me.ChkGraphicsHardwareAcceleration.Size = New System.Drawing.Size(271, 23)
        Me.ChkGraphicsHardwareAcceleration.TabIndex = 0
        Me.ChkGraphicsHardwareAcceleration.Text = "User Graphics Hardware Acceleration"
        Me.ChkGraphicsHardwareAcceleration.UseVisualStyleBackColor = True
        '
        'FormOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(491, 351)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.TbControl)
        Me.Controls.Add(Me.Label5)
        Me.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        CType(Me.TrkShadowOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBorderOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBorderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkFillOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkFontOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkAnchorPointBorderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbControl.ResumeLayout(False)
        Me.TbPagesBorder.ResumeLayout(False)
        Me.TbPagesBorder.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TrkShadowOpacity As Windows.Forms.TrackBar
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents BtnShadowColor As Windows.Forms.Button
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents TrkBorderOpacity As Windows.Forms.TrackBar
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents BtnBorderColor As Windows.Forms.Button
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents TrkBorderWidth As Windows.Forms.TrackBar
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents CmbBorderStyle As Windows.Forms.ComboBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents TrkFillOpacity As Windows.Forms.TrackBar
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents BtnFillColor As Windows.Forms.Button
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents TrkFontOpacity As Windows.Forms.TrackBar
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents BtnFontColor As Windows.Forms.Button
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents BtnAnchorPointColor As Windows.Forms.Button
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents TrkAnchorPointBorderWidth As Windows.Forms.TrackBar
    Friend WithEvents Label13 As Windows.Forms.Label
    Friend WithEvents TbControl As Windows.Forms.TabControl
    Friend WithEvents TbPagesBorder As Windows.Forms.TabPage
    Friend WithEvents TabPage2 As Windows.Forms.TabPage
    Friend WithEvents TabPage1 As Windows.Forms.TabPage
    Friend WithEvents TabPage3 As Windows.Forms.TabPage
    Friend WithEvents TabPage4 As Windows.Forms.TabPage
    Friend WithEvents BtnClose As Windows.Forms.Button
    Friend WithEvents BtnSave As Windows.Forms.Button
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents Label14 As Windows.Forms.Label
    Friend WithEvents CmbFontSize As Windows.Forms.ComboBox
    Friend WithEvents CmbFontName As Windows.Forms.ComboBox
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents CmbFontStyle As Windows.Forms.ComboBox
    Friend WithEvents TabPage5 As Windows.Forms.TabPage
    Friend WithEvents ChkGraphicsHardwareAcceleration As Windows.Forms.CheckBox
End Class
