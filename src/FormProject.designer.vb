<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProject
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormProject))
        Me.LblRecentHeader = New System.Windows.Forms.Label()
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenProjectMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProjectMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.CntMain = New System.Windows.Forms.SplitContainer()
        Me.BtnOpenProject = New System.Windows.Forms.Label()
        Me.BtnNewProject = New System.Windows.Forms.Label()
        Me.BtnRefresh = New System.Windows.Forms.Button()
        Me.PnlProjects = New System.Windows.Forms.Panel()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.LblNoProjects = New System.Windows.Forms.Label()
        Me.MnuMain.SuspendLayout()
        CType(Me.CntMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CntMain.Panel1.SuspendLayout()
        Me.CntMain.Panel2.SuspendLayout()
        Me.CntMain.SuspendLayout()
        Me.PnlProjects.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblRecentHeader
        '
        Me.LblRecentHeader.BackColor = System.Drawing.Color.Green
        Me.LblRecentHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblRecentHeader.Font = New System.Drawing.Font("Malgun Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRecentHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LblRecentHeader.Location = New System.Drawing.Point(0, 0)
        Me.LblRecentHeader.Margin = New System.Windows.Forms.Padding(0)
        Me.LblRecentHeader.Name = "LblRecentHeader"
        Me.LblRecentHeader.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LblRecentHeader.Size = New System.Drawing.Size(738, 52)
        Me.LblRecentHeader.TabIndex = 0
        Me.LblRecentHeader.Text = "Recent Projects"
        Me.LblRecentHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AboutMenuItem
        '
        Me.AboutMenuItem.Name = "AboutMenuItem"
        Me.AboutMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.AboutMenuItem.Text = "About NordeNia ©"
        '
        'helpToolStripMenuItem
        '
        Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutMenuItem})
        Me.helpToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
        Me.helpToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.helpToolStripMenuItem.Text = "Help"
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "ExitMenuItem"
        Me.ExitMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.ExitMenuItem.Text = "Exit"
        '
        'OpenProjectMenuItem
        '
        Me.OpenProjectMenuItem.Name = "OpenProjectMenuItem"
        Me.OpenProjectMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.OpenProjectMenuItem.Text = "Open Project"
        '
        'NewProjectMenuItem
        '
        Me.NewProjectMenuItem.Name = "NewProjectMenuItem"
        Me.NewProjectMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.NewProjectMenuItem.Text = "New Project"
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectMenuItem, Me.OpenProjectMenuItem, Me.ToolStripSeparator1, Me.ExitMenuItem})
        Me.fileToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.fileToolStripMenuItem.Name = "fileToolStripMenuItem"
        Me.fileToolStripMenuItem.Size = New System.Drawing.Size(37, 22)
        Me.fileToolStripMenuItem.Text = "File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(140, 6)
        '
        'MnuMain
        '
        Me.MnuMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem, Me.helpToolStripMenuItem})
        Me.MnuMain.Location = New System.Drawing.Point(0, 0)
        Me.MnuMain.Name = "MnuMain"
        Me.MnuMain.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.MnuMain.Size = New System.Drawing.Size(738, 24)
        Me.MnuMain.TabIndex = 0
        '
        'CntMain
        '
        Me.CntMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CntMain.IsSplitterFixed = True
        Me.CntMain.Location = New System.Drawing.Point(0, 76)
        Me.CntMain.Margin = New System.Windows.Forms.Padding(2)
        Me.CntMain.Name = "CntMain"
        Me.CntMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'CntMain.Panel1
        '
        Me.CntMain.Panel1.BackColor = System.Drawing.Color.White
        Me.CntMain.Panel1.Controls.Add(Me.BtnOpenProject)
        Me.CntMain.Panel1.Controls.Add(Me.BtnNewProject)
        '
        'CntMain.Panel2
        '
        Me.CntMain.Panel2.Controls.Add(Me.BtnRefresh)
        Me.CntMain.Panel2.Controls.Add(Me.PnlProjects)
        Me.CntMain.Panel2.Controls.Add(Me.LblRecentHeader)
        Me.CntMain.Size = New System.Drawing.Size(738, 615)
        Me.CntMain.SplitterDistance = 100
        Me.CntMain.SplitterWidth = 1
        Me.CntMain.TabIndex = 1
        '
        'BtnOpenProject
        '
        Me.BtnOpenProject.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOpenProject.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnOpenProject.Font = New System.Drawing.Font("Malgun Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOpenProject.ForeColor = System.Drawing.Color.Green
        Me.BtnOpenProject.Image = CType(resources.GetObject("BtnOpenProject.Image"), System.Drawing.Image)
        Me.BtnOpenProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOpenProject.Location = New System.Drawing.Point(0, 29)
        Me.BtnOpenProject.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.BtnOpenProject.Name = "BtnOpenProject"
        Me.BtnOpenProject.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.BtnOpenProject.Size = New System.Drawing.Size(738, 29)
        Me.BtnOpenProject.TabIndex = 0
        Me.BtnOpenProject.Text = "      Open Project"
        Me.BtnOpenProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnNewProject
        '
        Me.BtnNewProject.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNewProject.Dock = System.Windows.Forms.DockStyle.Top
        Me.BtnNewProject.Font = New System.Drawing.Font("Malgun Gothic", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNewProject.ForeColor = System.Drawing.Color.Green
        Me.BtnNewProject.Image = CType(resources.GetObject("BtnNewProject.Image"), System.Drawing.Image)
        Me.BtnNewProject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnNewProject.Location = New System.Drawing.Point(0, 0)
        Me.BtnNewProject.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.BtnNewProject.Name = "BtnNewProject"
        Me.BtnNewProject.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.BtnNewProject.Size = New System.Drawing.Size(738, 29)
        Me.BtnNewProject.TabIndex = 0
        Me.BtnNewProject.Text = "      New Project"
        Me.BtnNewProject.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnRefresh
        '
        Me.BtnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRefresh.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRefresh.Location = New System.Drawing.Point(633, 11)
        Me.BtnRefresh.Name = "BtnRefresh"
        Me.BtnRefresh.Size = New System.Drawing.Size(93, 31)
        Me.BtnRefresh.TabIndex = 2
        Me.BtnRefresh.Text = "Refresh"
        Me.BtnRefresh.UseVisualStyleBackColor = True
        '
        'PnlProjects
        '
        Me.PnlProjects.AutoScroll = True
        Me.PnlProjects.BackColor = System.Drawing.Color.White
        Me.PnlProjects.Controls.Add(Me.LblNoProjects)
        Me.PnlProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlProjects.Location = New System.Drawing.Point(0, 52)
        Me.PnlProjects.Name = "PnlProjects"
        Me.PnlProjects.Size = New System.Drawing.Size(738, 462)
        Me.PnlProjects.TabIndex = 1
        '
        'LblTitle
        '
        Me.LblTitle.BackColor = System.Drawing.Color.Green
        Me.LblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblTitle.Font = New System.Drawing.Font("Malgun Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(205, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.LblTitle.Location = New System.Drawing.Point(0, 24)
        Me.LblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.LblTitle.Size = New System.Drawing.Size(738, 52)
        Me.LblTitle.TabIndex = 6
        Me.LblTitle.Text = "NordeNia"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblNoProjects
        '
        Me.LblNoProjects.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblNoProjects.Font = New System.Drawing.Font("Calibri", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoProjects.Location = New System.Drawing.Point(0, 0)
        Me.LblNoProjects.Name = "LblNoProjects"
        Me.LblNoProjects.Size = New System.Drawing.Size(738, 462)
        Me.LblNoProjects.TabIndex = 0
        Me.LblNoProjects.Text = "No Project Found, Create your First Project Now"
        Me.LblNoProjects.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FormProject
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(738, 691)
        Me.Controls.Add(Me.CntMain)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.MnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormProject"
        Me.Text = "Load Project"
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.CntMain.Panel1.ResumeLayout(False)
        Me.CntMain.Panel2.ResumeLayout(False)
        CType(Me.CntMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CntMain.ResumeLayout(False)
        Me.PnlProjects.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents LblRecentHeader As Label
    Private WithEvents BtnOpenProject As Label
    Private WithEvents AboutMenuItem As ToolStripMenuItem
    Private WithEvents helpToolStripMenuItem As ToolStripMenuItem
    Private WithEvents BtnNewProject As Label
    Private WithEvents ExitMenuItem As ToolStripMenuItem
    Private WithEvents OpenProjectMenuItem As ToolStripMenuItem
    Private WithEvents NewProjectMenuItem As ToolStripMenuItem
    Private WithEvents fileToolStripMenuItem As ToolStripMenuItem
    Private WithEvents MnuMain As MenuStrip
    Private WithEvents CntMain As SplitContainer
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents PnlProjects As Panel
    Private WithEvents LblTitle As Label
    Friend WithEvents BtnRefresh As Button
    Friend WithEvents LblNoProjects As Label

End Class
