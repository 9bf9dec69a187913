' Repaints the form on a 50 ms timer, drawing a solid red ellipse with a triangle above it whose
' red fill fades from half-transparent at the top to fully transparent at the base.
Imports System.Drawing.Drawing2D

Public Class FormPictureBoxes

    Private angle As Single = 0
    Public Sub New()
        InitializeComponent()
        ' Double buffering prevents flicker from the repaint on every timer tick.
        Me.DoubleBuffered = True
    End Sub
    Private Sub FormPictureBoxes_Load(sender As Object, e As EventArgs) Handles Me.Load
        Timer1.Interval = 50
        Timer1.Start()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        angle += 10
        ' Invalidate queues a full-form Paint, which redraws both shapes.
        Me.Invalidate()
    End Sub

    Private Sub FormPictureBoxes_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim g As Graphics = e.Graphics

        ' Anti-aliasing aktivieren

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' Schatten (Ellipse)
        Dim shadowPath As New GraphicsPath()
        shadowPath.AddEllipse(75, 300, 250, 50)

        Dim shadowBrush As New SolidBrush(Color.Red)
        g.FillPath(shadowBrush, shadowPath)

        ' Gradient  
        Dim path As New GraphicsPath()
        path.AddLine(New PointF(200, 0), New PointF(300, 300))
        path.AddLine(New PointF(300, 300), New PointF(100, 300))
        path.AddLine(New PointF(100, 300), New PointF(200, 0))
        path.CloseFigure()

        ' The rectangle covers y 0 to 300, the triangle's full height, so the alpha runs from 128
        ' at the apex to 0 at the base.
        Dim brush As New LinearGradientBrush(New RectangleF(75, 0, 250, 300), Color.FromArgb(128, Color.Red), Color.FromArgb(0, Color.Red), LinearGradientMode.Vertical)

        g.FillPath(brush, path)

        ' Dispose 
        shadowPath.Dispose()
        shadowBrush.Dispose()
        path.Dispose()
        brush.Dispose()

    End Sub

End Class
