<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.TrkVideo = New System.Windows.Forms.TrackBar()
        Me.CtxMnuTimeline = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddSceneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditSceneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSceneMnuTimeline = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddFrameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditFrameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HScrollTimeline = New System.Windows.Forms.HScrollBar()
        Me.SplitMain = New System.Windows.Forms.SplitContainer()
        Me.PnlVLCPlayer = New System.Windows.Forms.Panel()
        Me.PnlVideoTrackbar = New System.Windows.Forms.Panel()
        Me.PnlPlayerControl = New System.Windows.Forms.Panel()
        Me.BtnVolume = New System.Windows.Forms.Button()
        Me.LblFPS = New System.Windows.Forms.Label()
        Me.BtnAddScene = New System.Windows.Forms.Button()
        Me.BtnAddFrame = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnNextFrame = New System.Windows.Forms.Button()
        Me.LblVideoCurrent = New System.Windows.Forms.Label()
        Me.BtnPreFrame = New System.Windows.Forms.Button()
        Me.LblVideoEnd = New System.Windows.Forms.Label()
        Me.BtnLastFrame = New System.Windows.Forms.Button()
        Me.BtnPlayPause = New System.Windows.Forms.Button()
        Me.BtnFirstFrame = New System.Windows.Forms.Button()
        Me.PnlFrames = New System.Windows.Forms.Panel()
        Me.BtnZoomOut = New System.Windows.Forms.Label()
        Me.BtnZoomIn = New System.Windows.Forms.Label()
        Me.PicTicks = New System.Windows.Forms.PictureBox()
        Me.MnuMain = New System.Windows.Forms.MenuStrip()
        Me.fileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenerateVideoMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseProjectMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.helpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        Me.CtxMenuFrame = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditFrameToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteFrameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateStoryMnuMain = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.TrkVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CtxMnuTimeline.SuspendLayout()
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitMain.Panel1.SuspendLayout()
        Me.SplitMain.Panel2.SuspendLayout()
        Me.SplitMain.SuspendLayout()
        Me.PnlVideoTrackbar.SuspendLayout()
        Me.PnlPlayerControl.SuspendLayout()
        CType(Me.PicTicks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MnuMain.SuspendLayout()
        Me.CtxMenuFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrkVideo
        '
        Me.TrkVideo.Dock = System.Windows.Forms.DockStyle.Top
        Me.TrkVideo.Location = New System.Drawing.Point(0, 0)
        Me.TrkVideo.Name = "TrkVideo"
        Me.TrkVideo.Size = New System.Drawing.Size(1395, 45)
        Me.TrkVideo.TabIndex = 9
        '
        'CtxMnuTimeline
        '
        Me.CtxMnuTimeline.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddSceneToolStripMenuItem, Me.EditSceneToolStripMenuItem, Me.DeleteSceneMnuTimeline, Me.AddFrameToolStripMenuItem, Me.EditFrameToolStripMenuItem})
        Me.CtxMnuTimeline.Name = "CtxMnuTimeline"
        Me.CtxMnuTimeline.Size = New System.Drawing.Size(142, 114)
        '
        'AddSceneToolStripMenuItem
        '
        Me.AddSceneToolStripMenuItem.Name = "AddSceneToolStripMenuItem"
        Me.AddSceneToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AddSceneToolStripMenuItem.Text = "Add Scene"
        '
        'EditSceneToolStripMenuItem
        '
        Me.EditSceneToolStripMenuItem.Name = "EditSceneToolStripMenuItem"
        Me.EditSceneToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.EditSceneToolStripMenuItem.Text = "Edit Scene"
        Me.EditSceneToolStripMenuItem.Visible = False
        '
        'DeleteSceneMnuTimeline
        '
        Me.DeleteSceneMnuTimeline.Name = "DeleteSceneMnuTimeline"
        Me.DeleteSceneMnuTimeline.Size = New System.Drawing.Size(141, 22)
        Me.DeleteSceneMnuTimeline.Text = "Delete Scene"
        '
        'AddFrameToolStripMenuItem
        '
        Me.AddFrameToolStripMenuItem.Name = "AddFrameToolStripMenuItem"
        Me.AddFrameToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.AddFrameToolStripMenuItem.Text = "Add Frame"
        '
        'EditFrameToolStripMenuItem
        '
        Me.EditFrameToolStripMenuItem.Name = "EditFrameToolStripMenuItem"
        Me.EditFrameToolStripMenuItem.Size = New System.Drawing.Size(141, 22)
        Me.EditFrameToolStripMenuItem.Text = "Edit Frame"
        Me.EditFrameToolStripMenuItem.Visible = False
        '
        'HScrollTimeline
        '
        Me.HScrollTimeline.Dock = System.Windows.Forms.DockStyle.Top
        Me.HScrollTimeline.Location = New System.Drawing.Point(0, 56)
        Me.HScrollTimeline.Name = "HScrollTimeline"
        Me.HScrollTimeline.Size = New System.Drawing.Size(1395, 17)
        Me.HScrollTimeline.TabIndex = 12
        '
        'SplitMain
        '
        Me.SplitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitMain.Location = New System.Drawing.Point(0, 24)
        Me.SplitMain.Name = "SplitMain"
        Me.SplitMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitMain.Panel1
        '
        Me.SplitMain.Panel1.Controls.Add(Me.PnlVLCPlayer)
        Me.SplitMain.Panel1.Controls.Add(Me.PnlVideoTrackbar)
        Me.SplitMain.Panel1.Controls.Add(Me.PnlPlayerControl)
        '
        'SplitMain.Panel2
        '
        Me.SplitMain.Panel2.Controls.Add(Me.PnlFrames)
        Me.SplitMain.Panel2.Controls.Add(Me.HScrollTimeline)
        Me.SplitMain.Panel2.Controls.Add(Me.BtnZoomOut)
        Me.SplitMain.Panel2.Controls.Add(Me.BtnZoomIn)
        Me.SplitMain.Panel2.Controls.Add(Me.PicTicks)
        Me.SplitMain.Size = New System.Drawing.Size(1395, 771)
        Me.SplitMain.SplitterDistance = 385
        Me.SplitMain.TabIndex = 20
        '
        'PnlVLCPlayer
        '
        Me.PnlVLCPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlVLCPlayer.Location = New System.Drawing.Point(0, 0)
        Me.PnlVLCPlayer.Name = "PnlVLCPlayer"
        Me.PnlVLCPlayer.Size = New System.Drawing.Size(1395, 312)
        Me.PnlVLCPlayer.TabIndex = 21
        '
        'PnlVideoTrackbar
        '
        Me.PnlVideoTrackbar.Controls.Add(Me.TrkVideo)
        Me.PnlVideoTrackbar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlVideoTrackbar.Location = New System.Drawing.Point(0, 312)
        Me.PnlVideoTrackbar.Name = "PnlVideoTrackbar"
        Me.PnlVideoTrackbar.Size = New System.Drawing.Size(1395, 25)
        Me.PnlVideoTrackbar.TabIndex = 20
        '
        'PnlPlayerControl
        '
        Me.PnlPlayerControl.BackColor = System.Drawing.Color.White
        Me.PnlPlayerControl.Controls.Add(Me.BtnVolume)
        Me.PnlPlayerControl.Controls.Add(Me.LblFPS)
        Me.PnlPlayerControl.Controls.Add(Me.BtnAddScene)
        Me.PnlPlayerControl.Controls.Add(Me.BtnAddFrame)
        Me.PnlPlayerControl.Controls.Add(Me.Label2)
        Me.PnlPlayerControl.Controls.Add(Me.BtnNextFrame)
        Me.PnlPlayerControl.Controls.Add(Me.LblVideoCurrent)
        Me.PnlPlayerControl.Controls.Add(Me.BtnPreFrame)
        Me.PnlPlayerControl.Controls.Add(Me.LblVideoEnd)
        Me.PnlPlayerControl.Controls.Add(Me.BtnLastFrame)
        Me.PnlPlayerControl.Controls.Add(Me.BtnPlayPause)
        Me.PnlPlayerControl.Controls.Add(Me.BtnFirstFrame)
        Me.PnlPlayerControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlPlayerControl.Location = New System.Drawing.Point(0, 337)
        Me.PnlPlayerControl.Name = "PnlPlayerControl"
        Me.PnlPlayerControl.Size = New System.Drawing.Size(1395, 48)
        Me.PnlPlayerControl.TabIndex = 0
        '
        'BtnVolume
        '
        Me.BtnVolume.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnVolume.Image = My.Resources.Resources.mute
        Me.BtnVolume.Location = New System.Drawing.Point(471, 3)
        Me.BtnVolume.Name = "BtnVolume"
        Me.BtnVolume.Size = New System.Drawing.Size(85, 40)
        Me.BtnVolume.TabIndex = 3
        Me.BtnVolume.UseVisualStyleBackColor = True
        '
        'LblFPS
        '
        Me.LblFPS.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblFPS.BackColor = System.Drawing.Color.Green
        Me.LblFPS.Font = New System.Drawing.Font("Calibri", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFPS.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.LblFPS.Location = New System.Drawing.Point(119, 10)
        Me.LblFPS.Name = "LblFPS"
        Me.LblFPS.Size = New System.Drawing.Size(100, 29)
        Me.LblFPS.TabIndex = 16
        Me.LblFPS.Text = "FPS 25.0"
        Me.LblFPS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnAddScene
        '
        Me.BtnAddScene.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnAddScene.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddScene.Image = My.Resources.Resources.add
        Me.BtnAddScene.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddScene.Location = New System.Drawing.Point(1021, 6)
        Me.BtnAddScene.Name = "BtnAddScene"
        Me.BtnAddScene.Size = New System.Drawing.Size(100, 40)
        Me.BtnAddScene.TabIndex = 15
        Me.BtnAddScene.Text = "Add Scene"
        Me.BtnAddScene.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAddScene.UseVisualStyleBackColor = True
        '
        'BtnAddFrame
        '
        Me.BtnAddFrame.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnAddFrame.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAddFrame.Image = My.Resources.Resources.add
        Me.BtnAddFrame.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnAddFrame.Location = New System.Drawing.Point(1127, 6)
        Me.BtnAddFrame.Name = "BtnAddFrame"
        Me.BtnAddFrame.Size = New System.Drawing.Size(100, 40)
        Me.BtnAddFrame.TabIndex = 14
        Me.BtnAddFrame.Text = "Add Frame"
        Me.BtnAddFrame.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnAddFrame.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(331, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(13, 20)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "/"
        '
        'BtnNextFrame
        '
        Me.BtnNextFrame.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnNextFrame.Image = My.Resources.Resources._next
        Me.BtnNextFrame.Location = New System.Drawing.Point(839, 4)
        Me.BtnNextFrame.Name = "BtnNextFrame"
        Me.BtnNextFrame.Size = New System.Drawing.Size(85, 40)
        Me.BtnNextFrame.TabIndex = 5
        Me.BtnNextFrame.UseVisualStyleBackColor = True
        '
        'LblVideoCurrent
        '
        Me.LblVideoCurrent.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblVideoCurrent.AutoSize = True
        Me.LblVideoCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVideoCurrent.Location = New System.Drawing.Point(224, 15)
        Me.LblVideoCurrent.Name = "LblVideoCurrent"
        Me.LblVideoCurrent.Size = New System.Drawing.Size(102, 20)
        Me.LblVideoCurrent.TabIndex = 12
        Me.LblVideoCurrent.Text = "00:00:00.000"
        '
        'BtnPreFrame
        '
        Me.BtnPreFrame.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnPreFrame.Image = My.Resources.Resources.prev
        Me.BtnPreFrame.Location = New System.Drawing.Point(653, 4)
        Me.BtnPreFrame.Name = "BtnPreFrame"
        Me.BtnPreFrame.Size = New System.Drawing.Size(85, 40)
        Me.BtnPreFrame.TabIndex = 4
        Me.BtnPreFrame.UseVisualStyleBackColor = True
        '
        'LblVideoEnd
        '
        Me.LblVideoEnd.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblVideoEnd.AutoSize = True
        Me.LblVideoEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVideoEnd.Location = New System.Drawing.Point(349, 15)
        Me.LblVideoEnd.Name = "LblVideoEnd"
        Me.LblVideoEnd.Size = New System.Drawing.Size(102, 20)
        Me.LblVideoEnd.TabIndex = 11
        Me.LblVideoEnd.Text = "00:00:00.000"
        '
        'BtnLastFrame
        '
        Me.BtnLastFrame.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnLastFrame.Image = My.Resources.Resources.last
        Me.BtnLastFrame.Location = New System.Drawing.Point(930, 4)
        Me.BtnLastFrame.Name = "BtnLastFrame"
        Me.BtnLastFrame.Size = New System.Drawing.Size(85, 40)
        Me.BtnLastFrame.TabIndex = 2
        Me.BtnLastFrame.UseVisualStyleBackColor = True
        '
        'BtnPlayPause
        '
        Me.BtnPlayPause.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnPlayPause.Image = My.Resources.Resources.play24_icon
        Me.BtnPlayPause.Location = New System.Drawing.Point(744, 4)
        Me.BtnPlayPause.Name = "BtnPlayPause"
        Me.BtnPlayPause.Size = New System.Drawing.Size(85, 40)
        Me.BtnPlayPause.TabIndex = 1
        Me.BtnPlayPause.UseVisualStyleBackColor = True
        '
        'BtnFirstFrame
        '
        Me.BtnFirstFrame.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnFirstFrame.Image = CType(resources.GetObject("BtnFirstFrame.Image"), System.Drawing.Image)
        Me.BtnFirstFrame.Location = New System.Drawing.Point(562, 4)
        Me.BtnFirstFrame.Name = "BtnFirstFrame"
        Me.BtnFirstFrame.Size = New System.Drawing.Size(85, 40)
        Me.BtnFirstFrame.TabIndex = 0
        Me.BtnFirstFrame.UseVisualStyleBackColor = True
        '
        'PnlFrames
        '
        Me.PnlFrames.AutoScroll = True
        Me.PnlFrames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlFrames.Location = New System.Drawing.Point(0, 73)
        Me.PnlFrames.Name = "PnlFrames"
        Me.PnlFrames.Size = New System.Drawing.Size(1395, 309)
        Me.PnlFrames.TabIndex = 20
        '
        'BtnZoomOut
        '
        Me.BtnZoomOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnZoomOut.BackColor = System.Drawing.Color.White
        Me.BtnZoomOut.Image = CType(resources.GetObject("BtnZoomOut.Image"), System.Drawing.Image)
        Me.BtnZoomOut.Location = New System.Drawing.Point(1370, 22)
        Me.BtnZoomOut.Name = "BtnZoomOut"
        Me.BtnZoomOut.Size = New System.Drawing.Size(25, 23)
        Me.BtnZoomOut.TabIndex = 19
        '
        'BtnZoomIn
        '
        Me.BtnZoomIn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnZoomIn.BackColor = System.Drawing.Color.White
        Me.BtnZoomIn.Image = CType(resources.GetObject("BtnZoomIn.Image"), System.Drawing.Image)
        Me.BtnZoomIn.Location = New System.Drawing.Point(1370, -1)
        Me.BtnZoomIn.Name = "BtnZoomIn"
        Me.BtnZoomIn.Size = New System.Drawing.Size(25, 23)
        Me.BtnZoomIn.TabIndex = 18
        '
        'PicTicks
        '
        Me.PicTicks.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.PicTicks.ContextMenuStrip = Me.CtxMnuTimeline
        Me.PicTicks.Dock = System.Windows.Forms.DockStyle.Top
        Me.PicTicks.Location = New System.Drawing.Point(0, 0)
        Me.PicTicks.Name = "PicTicks"
        Me.PicTicks.Size = New System.Drawing.Size(1395, 56)
        Me.PicTicks.TabIndex = 11
        Me.PicTicks.TabStop = False
        '
        'MnuMain
        '
        Me.MnuMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.MnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileToolStripMenuItem, Me.SettingsMnuMain, Me.helpToolStripMenuItem})
        Me.MnuMain.Location = New System.Drawing.Point(0, 0)
        Me.MnuMain.Name = "MnuMain"
        Me.MnuMain.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.MnuMain.Size = New System.Drawing.Size(1395, 24)
        Me.MnuMain.TabIndex = 21
        Me.MnuMain.Text = "menuStrip1"
        '
        'fileToolStripMenuItem
        '
        Me.fileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveMnuMain, Me.SaveAsMnuMain, Me.ToolStripSeparator1, Me.GenerateVideoMnuMain, Me.GenerateStoryMnuMain, Me.toolStripMenuItem1, Me.CloseProjectMnuMain})
        Me.fileToolStripMenuItem.ForeColor = System.Drawing.Color.FromArgb(CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(31, Byte), Integer))
        Me.fileToolStripMenuItem.Name = "fileToolStripMenuItem"
        Me.fileToolStripMenuItem.Size = New System.Drawing.Size(37, 22)
        Me.fileToolStripMenuItem.Text = "File"
        '
        'SaveMnuMain
        '
        Me.SaveMnuMain.Name = "SaveMnuMain"
        Me.SaveMnuMain.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveMnuMain.Size = New System.Drawing.Size(196, 22)
        Me.SaveMnuMain.Text = "Save"
        '
        'SaveAsMnuMain
        '
        Me.SaveAsMnuMain.Name = "SaveAsMnuMain"
        Me.SaveAsMnuMain.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
            Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveAsMnuMain.Size = New System.Drawing.Size(196, 22)
        Me.SaveAsMnuMain.Text = "Save As"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(193, 6)
        '
        'GenerateVideoMnuMain
        '
        Me.GenerateVideoMnuMain.Name = "GenerateVideoMnuMain"
        Me.GenerateVideoMnuMain.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GenerateVideoMnuMain.Size = New System.Drawing.Size(196, 22)
        Me.GenerateVideoMnuMain.Text = "Generate Video"
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(193, 6)
        '
        'CloseProjectMnuMain
        '
        Me.CloseProjectMnuMain.Name = "CloseProjectMnuMain"
        Me.CloseProjectMnuMain.Size = New System.Drawing.Size(196, 22)
        Me.CloseProjectMnuMain.Text = "Close Project"
        '
        'SettingsMnuMain
        '
        Me.SettingsMnuMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsMnuMain})
        Me.SettingsMnuMain.Name = "SettingsMnuMain"
        Me.SettingsMnuMain.Size = New System.Drawing.Size(61, 22)
        Me.SettingsMnuMain.Text = "Settings"
        '
        'OptionsMnuMain
        '
        Me.OptionsMnuMain.Name = "OptionsMnuMain"
        Me.OptionsMnuMain.Size = New System.Drawing.Size(116, 22)
        Me.OptionsMnuMain.Text = "Options"
        '
        'helpToolStripMenuItem
        '
        Me.helpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutMnuMain})
        Me.helpToolStripMenuItem.Name = "helpToolStripMenuItem"
        Me.helpToolStripMenuItem.Size = New System.Drawing.Size(44, 22)
        Me.helpToolStripMenuItem.Text = "Help"
        '
        'AboutMnuMain
        '
        Me.AboutMnuMain.Name = "AboutMnuMain"
        Me.AboutMnuMain.Size = New System.Drawing.Size(175, 22)
        Me.AboutMnuMain.Text = "About NordeNia ©"
        '
        'CtxMenuFrame
        '
        Me.CtxMenuFrame.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditFrameToolStripMenuItem1, Me.DeleteFrameToolStripMenuItem})
        Me.CtxMenuFrame.Name = "CtxMenuFrame"
        Me.CtxMenuFrame.Size = New System.Drawing.Size(144, 48)
        '
        'EditFrameToolStripMenuItem1
        '
        Me.EditFrameToolStripMenuItem1.Name = "EditFrameToolStripMenuItem1"
        Me.EditFrameToolStripMenuItem1.Size = New System.Drawing.Size(143, 22)
        Me.EditFrameToolStripMenuItem1.Text = "Edit Frame"
        '
        'DeleteFrameToolStripMenuItem
        '
        Me.DeleteFrameToolStripMenuItem.Name = "DeleteFrameToolStripMenuItem"
        Me.DeleteFrameToolStripMenuItem.Size = New System.Drawing.Size(143, 22)
        Me.DeleteFrameToolStripMenuItem.Text = "Delete Frame"
        '
        'GenerateStoryMnuMain
        '
        Me.GenerateStoryMnuMain.Name = "GenerateStoryMnuMain"
        Me.GenerateStoryMnuMain.Size = New System.Drawing.Size(196, 22)
        Me.GenerateStoryMnuMain.Text = "Generate Story"
        '
        'FormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1395, 795)
        Me.Controls.Add(Me.SplitMain)
        Me.Controls.Add(Me.MnuMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMain"
        Me.Text = "NordeNia"
        CType(Me.TrkVideo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CtxMnuTimeline.ResumeLayout(False)
        Me.SplitMain.Panel1.ResumeLayout(False)
        Me.SplitMain.Panel2.ResumeLayout(False)
        CType(Me.SplitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitMain.ResumeLayout(False)
        Me.PnlVideoTrackbar.ResumeLayout(False)
        Me.PnlVideoTrackbar.PerformLayout()
        Me.PnlPlayerControl.ResumeLayout(False)
        Me.PnlPlayerControl.PerformLayout()
        CType(Me.PicTicks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MnuMain.ResumeLayout(False)
        Me.MnuMain.PerformLayout()
        Me.CtxMenuFrame.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrkVideo As TrackBar
    Friend WithEvents PicTicks As PictureBox
    Friend WithEvents HScrollTimeline As HScrollBar
    Friend WithEvents BtnZoomIn As Label
    Friend WithEvents BtnZoomOut As Label
    Friend WithEvents SplitMain As SplitContainer
    Friend WithEvents PnlPlayerControl As Panel
    Private WithEvents MnuMain As MenuStrip
    Private WithEvents fileToolStripMenuItem As ToolStripMenuItem
    Private WithEvents SaveAsMnuMain As ToolStripMenuItem
    Private WithEvents GenerateVideoMnuMain As ToolStripMenuItem
    Private WithEvents toolStripMenuItem1 As ToolStripSeparator
    Private WithEvents CloseProjectMnuMain As ToolStripMenuItem
    Private WithEvents helpToolStripMenuItem As ToolStripMenuItem
    Private WithEvents AboutMnuMain As ToolStripMenuItem
    Private WithEvents SettingsMnuMain As ToolStripMenuItem
    Private WithEvents OptionsMnuMain As ToolStripMenuItem
    Friend WithEvents BtnPlayPause As Button
    Friend WithEvents BtnFirstFrame As Button
    Friend WithEvents BtnNextFrame As Button
    Friend WithEvents BtnPreFrame As Button
    Friend WithEvents BtnVolume As Button
    Friend WithEvents BtnLastFrame As Button
    Friend WithEvents PnlVideoTrackbar As Panel
    Friend WithEvents LblVideoCurrent As Label
    Friend WithEvents LblVideoEnd As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PnlVLCPlayer As Panel
    Friend WithEvents PnlFrames As Panel
    Friend WithEvents CtxMnuTimeline As ContextMenuStrip
    Friend WithEvents AddSceneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditSceneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddFrameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditFrameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BtnAddScene As Button
    Friend WithEvents BtnAddFrame As Button
    Friend WithEvents SaveMnuMain As ToolStripMenuItem
    Friend WithEvents DeleteSceneMnuTimeline As ToolStripMenuItem
    Friend WithEvents CtxMenuFrame As ContextMenuStrip
    Friend WithEvents EditFrameToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents DeleteFrameToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents LblFPS As Label
    Friend WithEvents GenerateStoryMnuMain As ToolStripMenuItem
End Class
