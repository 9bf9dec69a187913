<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShapeLineProperties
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbBorderStyle = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TrkBorderWidth = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnBorderColor = New System.Windows.Forms.Button()
        Me.TrkBorderOpacity = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmbStartCap = New System.Windows.Forms.ComboBox()
        Me.CmbEndCap = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.TxtStartTime = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtEndTime = New System.Windows.Forms.TextBox()
        Me.PicPreview = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ErrProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.TrkBorderWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkBorderOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Border Style"
        '
        'CmbBorderStyle
        '
        Me.CmbBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBorderStyle.FormattingEnabled = True
        Me.CmbBorderStyle.Location = New System.Drawing.Point(36, 75)
        Me.CmbBorderStyle.Name = "CmbBorderStyle"
        Me.CmbBorderStyle.Size = New System.Drawing.Size(121, 23)
        Me.CmbBorderStyle.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(220, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Border Width"
        '
        'TrkBorderWidth
        '
        Me.TrkBorderWidth.Location = New System.Drawing.Point(212, 75)
        Me.TrkBorderWidth.Name = "TrkBorderWidth"
        Me.TrkBorderWidth.Size = New System.Drawing.Size(164, 45)
        Me.TrkBorderWidth.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Border Color"
        '
        'BtnBorderColor
        '
        Me.BtnBorderColor.Location = New System.Drawing.Point(36, 131)
        Me.BtnBorderColor.Name = "BtnBorderColor"
        Me.BtnBorderColor.Size = New System.Drawing.Size(121, 23)
        Me.BtnBorderColor.TabIndex = 7
        Me.BtnBorderColor.UseVisualStyleBackColor = True
        '
        'TrkBorderOpacity
        '
        Me.TrkBorderOpacity.Location = New System.Drawing.Point(212, 136)
        Me.TrkBorderOpacity.Name = "TrkBorderOpacity"
        Me.TrkBorderOpacity.Size = New System.Drawing.Size(164, 45)
        Me.TrkBorderOpacity.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(220, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Border Opacity"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(36, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 15)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Start Cap"
        '
        'CmbStartCap
        '
        Me.CmbStartCap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStartCap.FormattingEnabled = True
        Me.CmbStartCap.Location = New System.Drawing.Point(39, 207)
        Me.CmbStartCap.Name = "CmbStartCap"
        Me.CmbStartCap.Size = New System.Drawing.Size(121, 23)
        Me.CmbStartCap.TabIndex = 16
        '
        'CmbEndCap
        '
        Me.CmbEndCap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEndCap.FormattingEnabled = True
        Me.CmbEndCap.Location = New System.Drawing.Point(39, 263)
        Me.CmbEndCap.Name = "CmbEndCap"
        Me.CmbEndCap.Size = New System.Drawing.Size(121, 23)
        Me.CmbEndCap.TabIndex = 18
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(36, 245)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 15)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "End Cap"
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.Red
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.White
        Me.BtnClose.Location = New System.Drawing.Point(312, 425)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(64, 33)
        Me.BtnClose.TabIndex = 21
        Me.BtnClose.Text = "Cancel"
        Me.BtnClose.UseVisualStyleBackColor = False
        '
        'BtnSave
        '
        Me.BtnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSave.BackColor = System.Drawing.Color.Green
        Me.BtnSave.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnSave.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.BtnSave.Location = New System.Drawing.Point(249, 425)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(64, 33)
        Me.BtnSave.TabIndex = 20
        Me.BtnSave.Text = "Save"
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'TxtStartTime
        '
        Me.TxtStartTime.Location = New System.Drawing.Point(223, 207)
        Me.TxtStartTime.Name = "TxtStartTime"
        Me.TxtStartTime.Size = New System.Drawing.Size(118, 23)
        Me.TxtStartTime.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(220, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Start Time (Second)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(220, 245)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 15)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "End Time (Second)"
        '
        'TxtEndTime
        '
        Me.TxtEndTime.Location = New System.Drawing.Point(223, 263)
        Me.TxtEndTime.Name = "TxtEndTime"
        Me.TxtEndTime.Size = New System.Drawing.Size(118, 23)
        Me.TxtEndTime.TabIndex = 24
        '
        'PicPreview
        '
        Me.PicPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicPreview.Location = New System.Drawing.Point(39, 303)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(334, 116)
        Me.PicPreview.TabIndex = 19
        Me.PicPreview.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.DarkGreen
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label5.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(402, 40)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Node Properties"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ErrProvider
        '
        Me.ErrProvider.ContainerControl = Me
        '
        'FormShapeLineProperties
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(402, 470)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TxtEndTime)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtStartTime)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.PicPreview)
        Me.Controls.Add(Me.CmbEndCap)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CmbStartCap)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TrkBorderOpacity)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.BtnBorderColor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TrkBorderWidth)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbBorderStyle)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormShapeLineProperties"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Line Properties"
        CType(Me.TrkBorderWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkBorderOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents CmbBorderStyle As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TrkBorderWidth As TrackBar
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnBorderColor As Button
    Friend WithEvents TrkBorderOpacity As TrackBar
    Friend WithEvents Label4 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents CmbStartCap As ComboBox
    Friend WithEvents CmbEndCap As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents PicPreview As PictureBox
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnSave As Button
    Friend WithEvents TxtStartTime As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtEndTime As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ErrProvider As ErrorProvider
End Class
