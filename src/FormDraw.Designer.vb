<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDraw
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
        Me.ToolDraw = New System.Windows.Forms.ToolStrip()
        Me.BtnSelect = New System.Windows.Forms.ToolStripButton()
        Me.BtnRectangle = New System.Windows.Forms.ToolStripButton()
        Me.BtnEllipse = New System.Windows.Forms.ToolStripButton()
        Me.BtnCone = New System.Windows.Forms.ToolStripButton()
        Me.BtnTrapezoid = New System.Windows.Forms.ToolStripButton()
        Me.BtnLine = New System.Windows.Forms.ToolStripButton()
        Me.BtnCurve = New System.Windows.Forms.ToolStripButton()
        Me.BtnText = New System.Windows.Forms.ToolStripButton()
        Me.BtnNetwork = New System.Windows.Forms.ToolStripButton()
        Me.BtnCloseNetwork = New System.Windows.Forms.ToolStripButton()
        Me.BtnProperties = New System.Windows.Forms.ToolStripButton()
        Me.BtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.BtnSendToBack = New System.Windows.Forms.ToolStripButton()
        Me.BtnSendBackward = New System.Windows.Forms.ToolStripButton()
        Me.BtnBringForward = New System.Windows.Forms.ToolStripButton()
        Me.BtnBringFront = New System.Windows.Forms.ToolStripButton()
        Me.BtnUndo = New System.Windows.Forms.ToolStripButton()
        Me.BtnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.PicDraw = New NordeNia.KdPictureBox()
        Me.LstShapes = New System.Windows.Forms.ListView()
        Me.ColNumber = New System.Windows.Forms.ColumnHeader()
        Me.ColType = New System.Windows.Forms.ColumnHeader()
        Me.ColFrom = New System.Windows.Forms.ColumnHeader()
        Me.ColTo = New System.Windows.Forms.ColumnHeader()
        Me.PnlButtons = New System.Windows.Forms.Panel()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.ToolDraw.SuspendLayout()
        CType(Me.PicDraw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolDraw
        '
        Me.ToolDraw.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSelect, Me.BtnRectangle, Me.BtnEllipse, Me.BtnCone, Me.BtnTrapezoid, Me.BtnLine, Me.BtnCurve, Me.BtnText, Me.BtnNetwork, Me.BtnCloseNetwork, Me.ToolSeparator1, Me.BtnProperties, Me.BtnDelete, Me.BtnSendToBack, Me.BtnSendBackward, Me.BtnBringForward, Me.BtnBringFront, Me.ToolSeparator2, Me.BtnUndo, Me.BtnRedo})
        Me.ToolDraw.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolDraw.Name = "ToolDraw"
        Me.ToolDraw.TabIndex = 0
        '
        'BtnSelect
        '
        Me.BtnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.Text = "Select"
        '
        'BtnRectangle
        '
        Me.BtnRectangle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnRectangle.Name = "BtnRectangle"
        Me.BtnRectangle.Text = "Rectangle"
        '
        'BtnEllipse
        '
        Me.BtnEllipse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnEllipse.Name = "BtnEllipse"
        Me.BtnEllipse.Text = "Ellipse"
        '
        'BtnCone
        '
        Me.BtnCone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnCone.Name = "BtnCone"
        Me.BtnCone.Text = "Cone"
        '
        'BtnTrapezoid
        '
        Me.BtnTrapezoid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnTrapezoid.Name = "BtnTrapezoid"
        Me.BtnTrapezoid.Text = "Trapezoid"
        '
        'BtnLine
        '
        Me.BtnLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnLine.Name = "BtnLine"
        Me.BtnLine.Text = "Line"
        '
        'BtnCurve
        '
        Me.BtnCurve.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnCurve.Name = "BtnCurve"
        Me.BtnCurve.Text = "Curve"
        '
        'BtnText
        '
        Me.BtnText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnText.Name = "BtnText"
        Me.BtnText.Text = "Text"
        '
        'BtnNetwork
        '
        Me.BtnNetwork.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnNetwork.Name = "BtnNetwork"
        Me.BtnNetwork.Text = "Network"
        '
        'BtnCloseNetwork
        '
        Me.BtnCloseNetwork.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnCloseNetwork.Name = "BtnCloseNetwork"
        Me.BtnCloseNetwork.Text = "Close Network"
        '
        'BtnProperties
        '
        Me.BtnProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnProperties.Name = "BtnProperties"
        Me.BtnProperties.Text = "Properties"
        '
        'BtnDelete
        '
        Me.BtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Text = "Delete"
        '
        'BtnSendToBack
        '
        Me.BtnSendToBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnSendToBack.Name = "BtnSendToBack"
        Me.BtnSendToBack.Text = "Send to Back"
        '
        'BtnSendBackward
        '
        Me.BtnSendBackward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnSendBackward.Name = "BtnSendBackward"
        Me.BtnSendBackward.Text = "Send Backward"
        '
        'BtnBringForward
        '
        Me.BtnBringForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnBringForward.Name = "BtnBringForward"
        Me.BtnBringForward.Text = "Bring Forward"
        '
        'BtnBringFront
        '
        Me.BtnBringFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnBringFront.Name = "BtnBringFront"
        Me.BtnBringFront.Text = "Bring to Front"
        '
        'BtnUndo
        '
        Me.BtnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnUndo.Name = "BtnUndo"
        Me.BtnUndo.Text = "Undo"
        '
        'BtnRedo
        '
        Me.BtnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.BtnRedo.Name = "BtnRedo"
        Me.BtnRedo.Text = "Redo"
        Me.BtnSelect.Checked = True
        '
        'PicDraw
        '
        Me.PicDraw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicDraw.Name = "PicDraw"
        Me.PicDraw.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicDraw.TabIndex = 1
        Me.PicDraw.TabStop = False
        '
        'LstShapes
        '
        Me.LstShapes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColNumber, Me.ColType, Me.ColFrom, Me.ColTo})
        Me.LstShapes.Dock = System.Windows.Forms.DockStyle.Right
        Me.LstShapes.FullRowSelect = True
        Me.LstShapes.HideSelection = False
        Me.LstShapes.MultiSelect = False
        Me.LstShapes.Name = "LstShapes"
        Me.LstShapes.Size = New System.Drawing.Size(260, 540)
        Me.LstShapes.TabIndex = 2
        Me.LstShapes.View = System.Windows.Forms.View.Details
        Me.ColNumber.Text = "#"
        Me.ColNumber.Width = 40
        Me.ColType.Text = "Type"
        Me.ColType.Width = 100
        Me.ColFrom.Text = "From"
        Me.ColFrom.Width = 55
        Me.ColTo.Text = "To"
        Me.ColTo.Width = 55
        '
        'PnlButtons
        '
        Me.PnlButtons.Controls.Add(Me.BtnCancel)
        Me.PnlButtons.Controls.Add(Me.BtnOk)
        Me.PnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnlButtons.Name = "PnlButtons"
        Me.PnlButtons.Size = New System.Drawing.Size(1100, 44)
        Me.PnlButtons.TabIndex = 3
        '
        'BtnOk
        '
        Me.BtnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOk.Location = New System.Drawing.Point(864, 7)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(110, 30)
        Me.BtnOk.TabIndex = 0
        Me.BtnOk.Text = "OK"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(980, 7)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(110, 30)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        '
        'FormDraw
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(1100, 640)
        Me.Controls.Add(Me.PicDraw)
        Me.Controls.Add(Me.LstShapes)
        Me.Controls.Add(Me.PnlButtons)
        Me.Controls.Add(Me.ToolDraw)
        Me.Name = "FormDraw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frame"
        Me.ToolDraw.ResumeLayout(False)
        Me.ToolDraw.PerformLayout()
        CType(Me.PicDraw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolDraw As ToolStrip
    Friend WithEvents BtnSelect As ToolStripButton
    Friend WithEvents BtnRectangle As ToolStripButton
    Friend WithEvents BtnEllipse As ToolStripButton
    Friend WithEvents BtnCone As ToolStripButton
    Friend WithEvents BtnTrapezoid As ToolStripButton
    Friend WithEvents BtnLine As ToolStripButton
    Friend WithEvents BtnCurve As ToolStripButton
    Friend WithEvents BtnText As ToolStripButton
    Friend WithEvents BtnNetwork As ToolStripButton
    Friend WithEvents BtnCloseNetwork As ToolStripButton
    Friend WithEvents BtnProperties As ToolStripButton
    Friend WithEvents BtnDelete As ToolStripButton
    Friend WithEvents BtnSendToBack As ToolStripButton
    Friend WithEvents BtnSendBackward As ToolStripButton
    Friend WithEvents BtnBringForward As ToolStripButton
    Friend WithEvents BtnBringFront As ToolStripButton
    Friend WithEvents BtnUndo As ToolStripButton
    Friend WithEvents BtnRedo As ToolStripButton
    Friend WithEvents ToolSeparator1 As ToolStripSeparator
    Friend WithEvents ToolSeparator2 As ToolStripSeparator
    Friend WithEvents PicDraw As NordeNia.KdPictureBox
    Friend WithEvents LstShapes As ListView
    Friend WithEvents ColNumber As ColumnHeader
    Friend WithEvents ColType As ColumnHeader
    Friend WithEvents ColFrom As ColumnHeader
    Friend WithEvents ColTo As ColumnHeader
    Friend WithEvents PnlButtons As Panel
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
End Class
