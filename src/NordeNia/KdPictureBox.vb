Imports System.Drawing.Drawing2D

Namespace NordeNia
''' <summary>
''' Shows a working copy of a base image and raises mouse events whose coordinates are rescaled from
''' control pixels to image pixels, passed alongside the untouched original arguments.
''' </summary>
Public Class KdPictureBox
    Inherits PictureBox
    Public Event MouseDownRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs)
    Public Event MouseUpRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs)
    Public Event MouseMoveRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs)
    Public Event MouseClickRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs)
    Public Event MouseDoubleClickRelative(sender As Object, e As MouseEventArgs, r As MouseEventArgs)

    ''' <summary>
    ''' The base picture; Image holds a separate copy that ReDraw paints over.
    ''' </summary>
    Private _img As Image

    Public Property Img As Image
        Get
            Return _img
        End Get
        Set(value As Image)
            _img = value

            ' Setting Nothing stores it but leaves the shown copy unchanged; otherwise the old
            ' shown copy is disposed after the new clone replaces it.
            If _img IsNot Nothing Then
                Dim objOldImage As Image = Me.Image
                Me.Image = CType(_img.Clone(), Image)
                If objOldImage IsNot Nothing Then objOldImage.Dispose()
            End If
        End Set
    End Property

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Down and up events with no button are dropped, while move, click and double-click always
        ' raise their relative events.
        If e.Button = MouseButtons.None Then
            Exit Sub
        End If

        ' Button, clicks and delta pass through unchanged; only the position is rescaled.
        Dim relativeEventArgs As New MouseEventArgs(e.Button, e.Clicks, GetRelativeX(e.X), GetRelativeY(e.Y), e.Delta)
        RaiseEvent MouseDownRelative(Me, e, relativeEventArgs)
    End Sub

    Protected Overrides Sub OnMouseUp(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)

        If e.Button = MouseButtons.None Then
            Exit Sub
        End If

        Dim relativeEventArgs As New MouseEventArgs(e.Button, e.Clicks, GetRelativeX(e.X), GetRelativeY(e.Y), e.Delta)
        RaiseEvent MouseUpRelative(Me, e, relativeEventArgs)
    End Sub

    Protected Overrides Sub OnMouseMove(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim relativeEventArgs As New MouseEventArgs(e.Button, e.Clicks, GetRelativeX(e.X), GetRelativeY(e.Y), e.Delta)
        RaiseEvent MouseMoveRelative(Me, e, relativeEventArgs)
    End Sub

    Protected Overrides Sub OnMouseClick(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)

        Dim relativeEventArgs As New MouseEventArgs(e.Button, e.Clicks, GetRelativeX(e.X), GetRelativeY(e.Y), e.Delta)
        RaiseEvent MouseClickRelative(Me, e, relativeEventArgs)
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)

        Dim relativeEventArgs As New MouseEventArgs(e.Button, e.Clicks, GetRelativeX(e.X), GetRelativeY(e.Y), e.Delta)
        RaiseEvent MouseDoubleClickRelative(Me, e, relativeEventArgs)
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(imgPath As String)
        _img = Image.FromFile(imgPath)
        ' The shown image is a copy, so drawing on it leaves the base picture as it is.
        Me.Image = CType(_img.Clone(), Image)
    End Sub

    ''' <summary>
    ''' Scales as if the image spans the whole control width. Example: an image 1920 wide in a
    ''' control 960 wide gives a ratio of 2, so x 100 becomes 200; with no image the value passes
    ''' through unchanged.
    ''' </summary>
    Private Function GetRelativeX(x As Integer) As Integer
        If Me.Image Is Nothing Then Return x

        Dim ratioWidth As Single = CSng(Me.Image.Width / Me.Width)

        Return CInt(x * ratioWidth)
    End Function

    Private Function GetRelativeY(y As Integer) As Integer
        If Me.Image Is Nothing Then Return y

        ' Same scaling on the vertical axis, using the control height.
        Dim ratioHeight As Single = CSng(Me.Image.Height / Me.Height)

        Return CInt(y * ratioHeight)
    End Function

    ''' <summary>
    ''' Rebuilds the shown copy from scratch: clear to white, draw the base image at its own size at
    ''' the origin, then each non-null shape at scale 1 in list order, so later shapes cover earlier
    ''' ones; Invalidate then repaints the control. Me.Image must not be Nothing here, since
    ''' Graphics.FromImage needs an image to draw on.
    ''' </summary>
    Public Sub ReDraw(ByVal arrShapes As List(Of ShapeBase))
        Using g As Graphics = Graphics.FromImage(Me.Image)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            g.Clear(Color.White)
            g.DrawImage(_img, 0, 0)

            For Each s As ShapeBase In arrShapes
                If s IsNot Nothing Then
                    s.Draw(g, 1.0F)
                End If
            Next
        End Using

        Me.Invalidate()
    End Sub

End Class

End Namespace
