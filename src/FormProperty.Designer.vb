<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProperty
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
        Me.TrkValue = New System.Windows.Forms.TrackBar()
        Me.LblPropertyType = New System.Windows.Forms.Label()
        Me.LblMinimum = New System.Windows.Forms.Label()
        Me.LblMaximum = New System.Windows.Forms.Label()
        CType(Me.TrkValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrkValue
        '
        Me.TrkValue.AutoSize = False
        Me.TrkValue.Location = New System.Drawing.Point(55, 41)
        Me.TrkValue.Margin = New System.Windows.Forms.Padding(2)
        Me.TrkValue.Maximum = 100
        Me.TrkValue.Name = "TrkValue"
        Me.TrkValue.Size = New System.Drawing.Size(300, 26)
        Me.TrkValue.TabIndex = 1
        Me.TrkValue.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'LblPropertyType
        '
        Me.LblPropertyType.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblPropertyType.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPropertyType.ForeColor = System.Drawing.Color.Black
        Me.LblPropertyType.Location = New System.Drawing.Point(0, 0)
        Me.LblPropertyType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LblPropertyType.Name = "LblPropertyType"
        Me.LblPropertyType.Size = New System.Drawing.Size(397, 25)
        Me.LblPropertyType.TabIndex = 0
        Me.LblPropertyType.Text = "Opacity"
        Me.LblPropertyType.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblMinimum
        '
        Me.LblMinimum.AutoSize = True
        Me.LblMinimum.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMinimum.Location = New System.Drawing.Point(13, 47)
        Me.LblMinimum.Name = "LblMinimum"
        Me.LblMinimum.Size = New System.Drawing.Size(28, 15)
        Me.LblMinimum.TabIndex = 2
        Me.LblMinimum.Text = "000"
        '
        'LblMaximum
        '
        Me.LblMaximum.AutoSize = True
        Me.LblMaximum.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaximum.Location = New System.Drawing.Point(360, 47)
        Me.LblMaximum.Name = "LblMaximum"
        Me.LblMaximum.Size = New System.Drawing.Size(28, 15)
        Me.LblMaximum.TabIndex = 3
        Me.LblMaximum.Text = "000"
        '
        'FormProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(397, 86)
        Me.Controls.Add(Me.LblMaximum)
        Me.Controls.Add(Me.LblMinimum)
        Me.Controls.Add(Me.TrkValue)
        Me.Controls.Add(Me.LblPropertyType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormProperty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormOpacity"
        CType(Me.TrkValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents TrkValue As TrackBar
    Private WithEvents LblPropertyType As Label
    Friend WithEvents LblMinimum As Label
    Friend WithEvents LblMaximum As Label
End Class
