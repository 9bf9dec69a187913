<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAddScene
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAddScene))
        Me.TxtSceneEnd = New System.Windows.Forms.MaskedTextBox()
        Me.TxtSceneFrom = New System.Windows.Forms.MaskedTextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.labelSceneName = New System.Windows.Forms.Label()
        Me.labelTimeSeparator = New System.Windows.Forms.Label()
        Me.TxtSceneName = New System.Windows.Forms.TextBox()
        Me.LblIcon = New System.Windows.Forms.Label()
        Me.BtnAddScene = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxtSceneEnd
        '
        Me.TxtSceneEnd.BackColor = System.Drawing.Color.White
        Me.TxtSceneEnd.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSceneEnd.ForeColor = System.Drawing.Color.Black
        Me.TxtSceneEnd.Location = New System.Drawing.Point(291, 33)
        Me.TxtSceneEnd.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtSceneEnd.Mask = "00:00:00"
        Me.TxtSceneEnd.Name = "TxtSceneEnd"
        Me.TxtSceneEnd.PromptChar = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtSceneEnd.Size = New System.Drawing.Size(86, 27)
        Me.TxtSceneEnd.TabIndex = 2
        '
        'TxtSceneFrom
        '
        Me.TxtSceneFrom.BackColor = System.Drawing.Color.White
        Me.TxtSceneFrom.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSceneFrom.ForeColor = System.Drawing.Color.Black
        Me.TxtSceneFrom.Location = New System.Drawing.Point(187, 33)
        Me.TxtSceneFrom.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtSceneFrom.Mask = "00:00:00"
        Me.TxtSceneFrom.Name = "TxtSceneFrom"
        Me.TxtSceneFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(48)
        Me.TxtSceneFrom.Size = New System.Drawing.Size(81, 27)
        Me.TxtSceneFrom.TabIndex = 1
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(288, 15)
        Me.label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(27, 15)
        Me.label2.TabIndex = 8
        Me.label2.Text = "End"
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.Color.Black
        Me.label1.Location = New System.Drawing.Point(184, 13)
        Me.label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(34, 15)
        Me.label1.TabIndex = 7
        Me.label1.Text = "Start"
        '
        'labelSceneName
        '
        Me.labelSceneName.AutoSize = True
        Me.labelSceneName.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelSceneName.ForeColor = System.Drawing.Color.Black
        Me.labelSceneName.Location = New System.Drawing.Point(17, 11)
        Me.labelSceneName.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.labelSceneName.Name = "labelSceneName"
        Me.labelSceneName.Size = New System.Drawing.Size(52, 15)
        Me.labelSceneName.TabIndex = 6
        Me.labelSceneName.Text = "Scene Id"
        '
        'labelTimeSeparator
        '
        Me.labelTimeSeparator.AutoSize = True
        Me.labelTimeSeparator.Font = New System.Drawing.Font("Malgun Gothic", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelTimeSeparator.ForeColor = System.Drawing.Color.Black
        Me.labelTimeSeparator.Location = New System.Drawing.Point(270, 31)
        Me.labelTimeSeparator.Margin = New System.Windows.Forms.Padding(0)
        Me.labelTimeSeparator.Name = "labelTimeSeparator"
        Me.labelTimeSeparator.Size = New System.Drawing.Size(19, 30)
        Me.labelTimeSeparator.TabIndex = 3
        Me.labelTimeSeparator.Text = ":"
        Me.labelTimeSeparator.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TxtSceneName
        '
        Me.TxtSceneName.BackColor = System.Drawing.Color.White
        Me.TxtSceneName.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSceneName.ForeColor = System.Drawing.Color.Black
        Me.TxtSceneName.Location = New System.Drawing.Point(17, 33)
        Me.TxtSceneName.Margin = New System.Windows.Forms.Padding(2)
        Me.TxtSceneName.Name = "TxtSceneName"
        Me.TxtSceneName.Size = New System.Drawing.Size(138, 27)
        Me.TxtSceneName.TabIndex = 0
        '
        'LblIcon
        '
        Me.LblIcon.ForeColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.LblIcon.Image = CType(resources.GetObject("LblIcon.Image"), System.Drawing.Image)
        Me.LblIcon.Location = New System.Drawing.Point(159, 33)
        Me.LblIcon.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblIcon.Name = "LblIcon"
        Me.LblIcon.Size = New System.Drawing.Size(24, 18)
        Me.LblIcon.TabIndex = 4
        '
        'BtnAddScene
        '
        Me.BtnAddScene.ForeColor = System.Drawing.Color.FromArgb(CType(CType(27, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(33, Byte), Integer))
        Me.BtnAddScene.Image = CType(resources.GetObject("BtnAddScene.Image"), System.Drawing.Image)
        Me.BtnAddScene.Location = New System.Drawing.Point(381, 31)
        Me.BtnAddScene.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnAddScene.Name = "BtnAddScene"
        Me.BtnAddScene.Size = New System.Drawing.Size(27, 30)
        Me.BtnAddScene.TabIndex = 3
        Me.BtnAddScene.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.BackColor = System.Drawing.Color.Red
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.ForeColor = System.Drawing.Color.White
        Me.BtnCancel.Location = New System.Drawing.Point(412, 31)
        Me.BtnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(97, 30)
        Me.BtnCancel.TabIndex = 9
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = False
        '
        'FormAddScene
        '
        Me.AcceptButton = Me.BtnAddScene
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(518, 72)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.TxtSceneEnd)
        Me.Controls.Add(Me.TxtSceneFrom)
        Me.Controls.Add(Me.TxtSceneName)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.labelTimeSeparator)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.LblIcon)
        Me.Controls.Add(Me.labelSceneName)
        Me.Controls.Add(Me.BtnAddScene)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormAddScene"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Scene"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents TxtSceneEnd As MaskedTextBox
    Private WithEvents TxtSceneFrom As MaskedTextBox
    Private WithEvents label2 As Label
    Private WithEvents label1 As Label
    Private WithEvents labelSceneName As Label
    Private WithEvents BtnAddScene As Button
    Private WithEvents LblIcon As Label
    Private WithEvents labelTimeSeparator As Label
    Private WithEvents TxtSceneName As TextBox
    Private WithEvents BtnCancel As Button
End Class
