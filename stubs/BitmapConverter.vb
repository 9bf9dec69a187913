' Stand-in for OpenCvSharp4.Extensions, which no package registry serves for this machine.
' ToBitmap hands on to OpenCvSharp's own image encoding and reads the result as a Bitmap.
Imports System.IO

Namespace OpenCvSharp.Extensions
    Public Module BitmapConverter
        Public Function ToBitmap(ByVal src As Mat) As Bitmap
            Dim buffer As Byte() = Nothing
            Cv2.ImEncode(".bmp", src, buffer)
            Return New Bitmap(New MemoryStream(buffer))
        End Function
    End Module
End Namespace
