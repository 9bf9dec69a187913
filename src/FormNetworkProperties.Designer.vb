<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormNetworkProperties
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbNodeBorderStyle = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TrkNodeBorderThickness = New System.Windows.Forms.TrackBar()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnNodeBorderColor = New System.Windows.Forms.Button()
        Me.TrkNodeBorderOpacity = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TrkNodeFillOpacity = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.BtnNodeFillColor = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Canvas = New System.Windows.Forms.PictureBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.TxtStartTime = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtEndTime = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CmbConnectionStyle = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.BtnConnectionColor = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TrkConnectionOpacity = New System.Windows.Forms.TrackBar()
        Me.TrkConnectionThickness = New System.Windows.Forms.TrackBar()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ErrProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.TrkNodeBorderThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkNodeBorderOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkNodeFillOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Canvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TrkConnectionOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrkConnectionThickness, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.ErrProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Border Style"
        '
        'CmbNodeBorderStyle
        '
        Me.CmbNodeBorderStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbNodeBorderStyle.FormattingEnabled = True
        Me.CmbNodeBorderStyle.Location = New System.Drawing.Point(23, 98)
        Me.CmbNodeBorderStyle.Name = "CmbNodeBorderStyle"
        Me.CmbNodeBorderStyle.Size = New System.Drawing.Size(121, 23)
        Me.CmbNodeBorderStyle.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(186, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Border Thickness"
        '
        'TrkNodeBorderThickness
        '
        Me.TrkNodeBorderThickness.Location = New System.Drawing.Point(186, 98)
        Me.TrkNodeBorderThickness.Name = "TrkNodeBorderThickness"
        Me.TrkNodeBorderThickness.Size = New System.Drawing.Size(188, 45)
        Me.TrkNodeBorderThickness.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 146)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Border Color"
        '
        'BtnNodeBorderColor
        '
        Me.BtnNodeBorderColor.Location = New System.Drawing.Point(23, 166)
        Me.BtnNodeBorderColor.Name = "BtnNodeBorderColor"
        Me.BtnNodeBorderColor.Size = New System.Drawing.Size(121, 23)
        Me.BtnNodeBorderColor.TabIndex = 7
        Me.BtnNodeBorderColor.UseVisualStyleBackColor = True
        '
        'TrkNodeBorderOpacity
        '
        Me.TrkNodeBorderOpacity.Location = New System.Drawing.Point(186, 166)
        Me.TrkNodeBorderOpacity.Name = "TrkNodeBorderOpacity"
        Me.TrkNodeBorderOpacity.Size = New System.Drawing.Size(188, 45)
        Me.TrkNodeBorderOpacity.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(186, 146)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Border Opacity"
        '
        'TrkNodeFillOpacity
        '
        Me.TrkNodeFillOpacity.Location = New System.Drawing.Point(186, 34)
        Me.TrkNodeFillOpacity.Name = "TrkNodeFillOpacity"
        Me.TrkNodeFillOpacity.Size = New System.Drawing.Size(188, 45)
        Me.TrkNodeFillOpacity.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(186, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 15)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Fill Opacity"
        '
        'BtnNodeFillColor
        '
        Me.BtnNodeFillColor.Location = New System.Drawing.Point(23, 37)
        Me.BtnNodeFillColor.Name = "BtnNodeFillColor"
        Me.BtnNodeFillColor.Size = New System.Drawing.Size(124, 23)
        Me.BtnNodeFillColor.TabIndex = 11
        Me.BtnNodeFillColor.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(58, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Fill Color"
        '
        'Canvas
        '
        Me.Canvas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Canvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Canvas.Location = New System.Drawing.Point(26, 544)
        Me.Canvas.Name = "Canvas"
        Me.Canvas.Size = New System.Drawing.Size(364, 103)
        Me.Canvas.TabIndex = 19
        Me.Canvas.TabStop = False
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.BackColor = System.Drawing.Color.Red
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnClose.ForeColor = System.Drawing.Color.White
        Me.BtnClose.Location = New System.Drawing.Point(326, 658)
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
        Me.BtnSave.Location = New System.Drawing.Point(256, 658)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(64, 33)
        Me.BtnSave.TabIndex = 20
        Me.BtnSave.Text = "Save"
        Me.BtnSave.UseVisualStyleBackColor = False
        '
        'TxtStartTime
        '
        Me.TxtStartTime.Location = New System.Drawing.Point(29, 34)
        Me.TxtStartTime.Name = "TxtStartTime"
        Me.TxtStartTime.Size = New System.Drawing.Size(118, 23)
        Me.TxtStartTime.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 15)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Start Time (Second)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(192, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 15)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "End Time (Second)"
        '
        'TxtEndTime
        '
        Me.TxtEndTime.Location = New System.Drawing.Point(189, 34)
        Me.TxtEndTime.Name = "TxtEndTime"
        Me.TxtEndTime.Size = New System.Drawing.Size(118, 23)
        Me.TxtEndTime.TabIndex = 24
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.DarkGreen
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(402, 25)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Node Properties"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CmbNodeBorderStyle)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.BtnNodeBorderColor)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.TrkNodeBorderOpacity)
        Me.Panel1.Controls.Add(Me.TrkNodeFillOpacity)
        Me.Panel1.Controls.Add(Me.BtnNodeFillColor)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.TrkNodeBorderThickness)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(402, 222)
        Me.Panel1.TabIndex = 27
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.DarkGreen
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(0, 247)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(402, 26)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Connection Properties"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.CmbConnectionStyle)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.BtnConnectionColor)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.TrkConnectionOpacity)
        Me.Panel2.Controls.Add(Me.TrkConnectionThickness)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 273)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(402, 146)
        Me.Panel2.TabIndex = 29
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(58, 15)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Line Style"
        '
        'CmbConnectionStyle
        '
        Me.CmbConnectionStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbConnectionStyle.FormattingEnabled = True
        Me.CmbConnectionStyle.Location = New System.Drawing.Point(29, 34)
        Me.CmbConnectionStyle.Name = "CmbConnectionStyle"
        Me.CmbConnectionStyle.Size = New System.Drawing.Size(121, 23)
        Me.CmbConnectionStyle.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(189, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(86, 15)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Line Thickness"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(29, 78)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(62, 15)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Line Color"
        '
        'BtnConnectionColor
        '
        Me.BtnConnectionColor.Location = New System.Drawing.Point(29, 100)
        Me.BtnConnectionColor.Name = "BtnConnectionColor"
        Me.BtnConnectionColor.Size = New System.Drawing.Size(121, 23)
        Me.BtnConnectionColor.TabIndex = 15
        Me.BtnConnectionColor.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(189, 78)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(75, 15)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Line Opacity"
        '
        'TrkConnectionOpacity
        '
        Me.TrkConnectionOpacity.Location = New System.Drawing.Point(189, 100)
        Me.TrkConnectionOpacity.Name = "TrkConnectionOpacity"
        Me.TrkConnectionOpacity.Size = New System.Drawing.Size(188, 45)
        Me.TrkConnectionOpacity.TabIndex = 17
        '
        'TrkConnectionThickness
        '
        Me.TrkConnectionThickness.Location = New System.Drawing.Point(189, 34)
        Me.TrkConnectionThickness.Name = "TrkConnectionThickness"
        Me.TrkConnectionThickness.Size = New System.Drawing.Size(188, 45)
        Me.TrkConnectionThickness.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.DarkGreen
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label15.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(0, 419)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(402, 26)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Timing (Seconds)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TxtEndTime)
        Me.Panel3.Controls.Add(Me.TxtStartTime)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 445)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(402, 84)
        Me.Panel3.TabIndex = 31
        '
        'ErrProvider
        '
        Me.ErrProvider.ContainerControl = Me
        '
        'FormNetworkProperties
        '
        Me.AcceptButton = Me.BtnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(402, 703)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.Canvas)
        Me.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "FormNetworkProperties"
        Me.Text = "Network Properties"
        CType(Me.TrkNodeBorderThickness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkNodeBorderOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkNodeFillOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Canvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.TrkConnectionOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrkConnectionThickness, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.ErrProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents CmbNodeBorderStyle As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TrkNodeBorderThickness As TrackBar
    Friend WithEvents Label3 As Label
    Friend WithEvents BtnNodeBorderColor As Button
    Friend WithEvents TrkNodeBorderOpacity As TrackBar
    Friend WithEvents Label4 As Label
    Friend WithEvents TrkNodeFillOpacity As TrackBar
    Friend WithEvents Label5 As Label
    Friend WithEvents BtnNodeFillColor As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Canvas As PictureBox
    Friend WithEvents BtnClose As Button
    Friend WithEvents BtnSave As Button
    Friend WithEvents TxtStartTime As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents TxtEndTime As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label11 As Label
    Friend WithEvents CmbConnectionStyle As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents BtnConnectionColor As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents TrkConnectionOpacity As TrackBar
    Friend WithEvents TrkConnectionThickness As TrackBar
    Friend WithEvents Label15 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents ErrProvider As ErrorProvider
End Class
