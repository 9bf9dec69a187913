' Stateless shared helpers used across the program, apart from the shared StrVideoPath property.
' The frame and time helpers work together: FrameNumber2Time writes zero-padded HH:MM:SS text that
' ScenesTimeFormat and StringToTimeSpan read back. DrawImage2FloatRectF relies on ResizeImage, and
' GetUniqueDeviceAddress combines two WMI queries and hashes them with CreateMD5. ColorToRgbString
' pairs with ParseColor, and the Point, Rectangle and Size parsers read the text that those
' structures' ToString produces.
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports OpenCvSharp.Extensions

Public Class Utilities

#Region "Properties"
    Public Shared Property StrVideoPath As String

#End Region

    Public Shared Function FrameNumber2Time(frameNumber As Integer, fps As Single) As String
        ' The quotient is a Single and CInt rounds it to the nearest integer, ties to even, so
        ' frame 3750 at 25 fps gives 150 s and "00:02:30". An fps of zero yields Infinity or NaN,
        ' which CInt rejects with an OverflowException.
        Dim totalSeconds As Integer = CInt((frameNumber / fps))

        ' Hours do not wrap at 24, and padding only adds a zero to one-digit parts, so 100 hours
        ' prints as "100".
        Dim timeHH As Integer = Convert.ToInt32(Math.Floor(totalSeconds / 3600))
        Dim strTimeHH As String = timeHH.ToString()
        If strTimeHH.Length = 1 Then
            strTimeHH = "0" & strTimeHH
        End If

        Dim timeMM As Integer = Convert.ToInt32(Math.Floor((totalSeconds Mod 3600) / 60))
        Dim strTimeMM As String = timeMM.ToString()
        If strTimeMM.Length = 1 Then
            strTimeMM = "0" & strTimeMM
        End If

        Dim timeSS As Integer = Convert.ToInt32((totalSeconds Mod 60))
        Dim strTimeSS As String = timeSS.ToString()
        If strTimeSS.Length = 1 Then
            strTimeSS = "0" & strTimeSS
        End If

        Return $"{strTimeHH}:{strTimeMM}:{strTimeSS}"

    End Function

    Public Shared Function FrameNumber2Sec(frameNumber As Integer, fps As Single) As Single
        ' Unlike FrameNumber2Time, there is no rounding here, so 37 frames at 25 fps gives 1.48.
        Return frameNumber / fps
    End Function

    Public Shared Function ScenesTimeFormat(sceneTime As String) As Integer
        ' "..." is treated as an unset time and returns 0. Any other text must hold two-digit
        ' fields at offsets 0, 3 and 6, so "01:02:03" gives 3600 + 120 + 3 = 3723 seconds.
        If sceneTime <> "..." Then
            Dim HH As Integer = Integer.Parse(sceneTime.Substring(0, 2)) * 3600
            Dim MM As Integer = Integer.Parse(sceneTime.Substring(3, 2)) * 60
            Dim SS As Integer = Integer.Parse(sceneTime.Substring(6, 2))
            Return HH + MM + SS
        End If
        Return 0
    End Function

    Public Shared Sub DrawImage2FloatRectF(g As Graphics, bgImage As Bitmap)
        ' The parameter is rebound to a new resized bitmap, and the caller's bitmap stays
        ' undisposed and owned by the caller.
        bgImage = ResizeImage(bgImage, 1002, 565)
        Dim x As Single = 0
        Dim y As Single = 0
        Dim destRect = New RectangleF(0, 0, 1002, 565)
        Dim units = GraphicsUnit.Pixel
        ' In this DrawImage overload the rectangle is the source area, so the 1002x565 region of
        ' the resized image is drawn with its top-left corner at (0, 0).
        g.DrawImage(bgImage, x, y, destRect, units)
        ' Only the resized copy is let go here.
        bgImage.Dispose()
    End Sub

    Public Shared Function ResizeImage(image As Bitmap, width As Integer, height As Integer) As Bitmap
        If image Is Nothing Then Return Nothing
        Dim destRect = New Rectangle(0, 0, width, height)
        ' The caller owns the returned bitmap and must dispose it. The input bitmap is only read.
        Dim destImage = New Bitmap(width, height)

        destImage.SetResolution(image.HorizontalResolution, image.VerticalResolution)

        Using gr = Graphics.FromImage(destImage)
            ' SourceCopy writes pixels, alpha included, instead of blending them onto the blank
            ' target.
            gr.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gr.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

            Using wrapMode = New Imaging.ImageAttributes()
                ' With mirrored tiling, the bicubic filter samples reflected edge pixels at the
                ' borders instead of the empty area outside the image.
                wrapMode.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
                gr.DrawImage(image, destRect, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, wrapMode)
            End Using
        End Using

        Return destImage
    End Function

    Public Shared Function MatToBitmap(image As OpenCvSharp.Mat) As Bitmap
        Try
            ' Any conversion failure is swallowed and returns Nothing, so callers must check for
            ' it.
            Return BitmapConverter.ToBitmap(image)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function IsConnectedToInternet() As Boolean
        If My.Computer.Network.IsAvailable Then
            Try
                Using ping = New System.Net.NetworkInformation.Ping()
                    ' A single ping waits at most 2000 ms. A failed name lookup or a blocked ping
                    ' throws and is reported as offline by the catch.
                    Dim reply = ping.Send("google.com", 2000)
                    If reply.Status = IPStatus.Success Then
                        Return True
                    Else
                        Return False
                    End If
                End Using
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Public Shared Function GetUniqueDeviceAddress() As String
        ' Only the first row of each WMI query is used, and a missing row leaves that part empty.
        ' The hash of the joined text is 32 uppercase hex characters, stable while both hardware
        ' values stay the same.
        Dim processorId As String = GetProcessorId()
        Dim biosSerialNumber As String = GetBiosSerialNumber()
        Return CreateMD5(processorId + biosSerialNumber)
    End Function

    Public Shared Function GetProcessorId() As String
        Dim processorIdSearcher = New ManagementObjectSearcher("SELECT ProcessorId FROM Win32_Processor")
        Dim processorIdCollection = processorIdSearcher.Get()
        Dim processorId As String = String.Empty
        For Each mo As ManagementObject In processorIdCollection
            processorId = mo("ProcessorId").ToString()
            Exit For
        Next
        Return processorId
    End Function

    Public Shared Function GetBiosSerialNumber() As String
        Dim biosSearcher As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT SerialNumber FROM Win32_BIOS")
        Dim biosCollection As ManagementObjectCollection = biosSearcher.Get()
        Dim biosSerialNumber As String = String.Empty
        For Each mo As ManagementObject In biosCollection
            biosSerialNumber = mo("SerialNumber").ToString()
            Exit For
        Next
        Return biosSerialNumber
    End Function

    Public Shared Function GetMacAddress() As String
        Dim macAddress As PhysicalAddress = Nothing

        ' The interfaces are taken in enumeration order, and the first one that is up and not
        ' loopback wins, even if it is virtual.
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso nic.OperationalStatus = OperationalStatus.Up Then
                macAddress = nic.GetPhysicalAddress()
                Exit For
            End If
        Next

        If macAddress IsNot Nothing Then
            ' BitConverter writes the bytes as hyphen-separated uppercase pairs, for example
            ' "00-1A-2B-3C-4D-5E".
            Return BitConverter.ToString(macAddress.GetAddressBytes())
        End If

        Return Nothing
    End Function

    Public Shared Function CreateMD5(input As String) As String
        Using md5 As MD5 = MD5.Create()
            ' ASCII encoding maps any non-ASCII character to '?', so different inputs that differ
            ' only in such characters hash the same.
            Dim inputBytes As Byte() = Encoding.ASCII.GetBytes(input)
            Dim hashBytes As Byte() = md5.ComputeHash(inputBytes)
            Dim sb As StringBuilder = New StringBuilder()
            For i As Integer = 0 To hashBytes.Length - 1
                ' "X2" gives two uppercase digits per byte, so the 16-byte digest becomes 32
                ' characters.
                sb.Append(hashBytes(i).ToString("X2"))
            Next
            Return sb.ToString()
        End Using
    End Function

    Public Shared Function DateDiff(dtDate1 As DateTime, dtDate2 As DateTime) As Integer
        ' Days counts whole days only, truncated toward zero: 1 day 23 hours gives 1, and an
        ' earlier dtDate1 gives a negative number.
        Return dtDate1.Subtract(dtDate2).Days
    End Function

    ''' <summary>
    ''' True for numeric text whose size stays under Integer.MaxValue, so that assigning it to an
    ''' Integer cannot overflow. Decimals pass, and the assignment rounds them.
    ''' </summary>
    Public Shared Function FitsInteger(text As String) As Boolean
        ' AndAlso stops early for non-numeric text, so CDbl is never reached. The strict
        ' comparison rejects a magnitude equal to Integer.MaxValue.
        Return IsNumeric(text) AndAlso Math.Abs(CDbl(text)) < Integer.MaxValue
    End Function

    Public Shared Function StringToTimeSpan(input As String) As TimeSpan
        Dim parts() As String = input.Split(":"c)

        ' Padding is only done for exactly three parts. Any other shape goes to TryParseExact
        ' unchanged and normally fails.
        If parts.Length = 3 Then
            ' Pad any single digit number with a leading zero
            input = parts(0).Replace(" ", "").PadLeft(2, "0"c) + ":" + parts(1).Replace(" ", "").PadLeft(2, "0"c) + ":" + parts(2).Replace(" ", "").PadLeft(2, "0"c)
        End If

        ' Use TimeSpan.TryParseExact to handle HH:mm:ss format
        Dim result As TimeSpan
        ' The return value is ignored. On failure result stays TimeSpan.Zero, which also happens
        ' for hours of 24 or more, because "hh" accepts only 0 to 23.
        TimeSpan.TryParseExact(input, "hh\:mm\:ss", CultureInfo.InvariantCulture, result)
        Return result
    End Function

    Public Shared Function TimeToFrameNumber(time As Long, frameRate As Single) As Integer
        ' time is taken as milliseconds: 2500 at 30 fps gives 2.5 s * 30 = 75 frames, and CInt
        ' rounds any fraction to the nearest integer, ties to even.
        Return CInt((time / 1000 * frameRate))
    End Function

    Public Shared Function PointFToPoint(pointF As PointF) As Point
        ' Explicit conversion from Single to Integer
        Dim x As Integer = CInt((pointF.X))
        ' CInt rounds ties to even, so 2.5 becomes 2 and 3.5 becomes 4, which differs from
        ' truncation.
        Dim y As Integer = CInt((pointF.Y))

        Return New Point(x, y)
    End Function

    Public Shared Function ConvertToRectangleF(rect As Rectangle) As RectangleF
        Return New RectangleF(rect.X, rect.Y, rect.Width, rect.Height)
    End Function

    Public Shared Function InvertColor(originalColor As Color) As Color
        ' The three-argument FromArgb makes the result fully opaque, whatever the input alpha was.
        ' For example, (10, 200, 255) becomes (245, 55, 0).
        Return Color.FromArgb(255 - originalColor.R, 255 - originalColor.G, 255 - originalColor.B)
    End Function

    Public Shared Function GetEnumDescription(enumValue As [Enum]) As String
        Dim attribute As DescriptionAttribute() = DirectCast(enumValue.[GetType]().GetField(enumValue.ToString()).GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())

        ' GetCustomAttributes returns an empty array when no Description is present, so the length
        ' test is what selects the fallback to the member name.
        Return If(attribute IsNot Nothing AndAlso attribute.Length > 0, attribute(0).Description, enumValue.ToString())
    End Function

    Public Shared Function Quote(x As String) As String
        ' Embedded quote characters are passed through as they are, so abc becomes "abc".
        Return """" + x + """"
    End Function

    Public Shared Function CreateTempPath() As String
        Dim appTempPath As String = Path.GetTempPath()
        Dim appName As String = My.Application.Info.AssemblyName
        Dim fullPath As String = Path.Combine(appTempPath, appName)

        ' The folder is a per-application subfolder of the user's temp path, named by the
        ' assembly. Repeated calls return the same path.
        If Not Directory.Exists(fullPath) Then
            Directory.CreateDirectory(fullPath)
        End If

        Return fullPath
    End Function


    Public Shared Function ColorToRgbString(color As Color) As String
        ' This is the text read back by ParseColor. Alpha is not written, so a round trip always
        ' gives an opaque color.
        Return $"{color.R},{color.G},{color.B}"
    End Function

    Public Shared Function ParsePoint(value As String) As Point
        ' This expects Point.ToString text such as "{X=10,Y=20}". Each part is read from after its
        ' "=", so the key names are never checked and only their order matters.
        Dim values As String() = value.Trim({"{"c, "}"c}).Split(","c)
        Dim x As Integer = Integer.Parse(values(0).Substring(values(0).IndexOf("=") + 1).Trim())
        Dim y As Integer = Integer.Parse(values(1).Substring(values(1).IndexOf("=") + 1).Trim())
        Return New Point(x, y)
    End Function

    Public Shared Function ParseRectangle(value As String) As Rectangle
        ' This expects Rectangle.ToString text, "{X=1,Y=2,Width=3,Height=4}", with the four values
        ' in exactly that order.
        Dim values As String() = value.Trim({"{"c, "}"c}).Split(","c)
        Dim x As Integer = Integer.Parse(values(0).Substring(values(0).IndexOf("=") + 1).Trim())
        Dim y As Integer = Integer.Parse(values(1).Substring(values(1).IndexOf("=") + 1).Trim())
        Dim width As Integer = Integer.Parse(values(2).Substring(values(2).IndexOf("=") + 1).Trim())
        Dim height As Integer = Integer.Parse(values(3).Substring(values(3).IndexOf("=") + 1).Trim())
        Return New Rectangle(x, y, width, height)
    End Function

    Public Shared Function ParseSize(value As String) As Size
        ' This expects Size.ToString text such as "{Width=3, Height=4}". Trim removes the space
        ' that follows the comma.
        Dim values As String() = value.Trim({"{"c, "}"c}).Split(","c)
        Dim width As Integer = Integer.Parse(values(0).Substring(values(0).IndexOf("=") + 1).Trim())
        Dim height As Integer = Integer.Parse(values(1).Substring(values(1).IndexOf("=") + 1).Trim())
        Return New Size(width, height)
    End Function

    Public Shared Function ParseColor(value As String) As Color
        Dim values As String() = value.Split(","c)
        ' There must be at least three comma-separated integers. Values outside 0 to 255 make
        ' FromArgb throw an ArgumentException.
        Dim color As Color = Color.FromArgb(Integer.Parse(values(0)), Integer.Parse(values(1)), Integer.Parse(values(2)))
        Return color
    End Function

    Public Shared Function ParseRectangleFromString(rectangleString As String) As Rectangle
        ' \d+ accepts only unsigned digits, so a rectangle with a negative coordinate does not
        ' match and throws a FormatException. The match may start anywhere in the text, so braces
        ' are optional.
        Dim pattern As String = "X=(?<x>\d+),\s*Y=(?<y>\d+),\s*Width=(?<width>\d+),\s*Height=(?<height>\d+)"
        Dim regex As Regex = New Regex(pattern)
        Dim match As Match = regex.Match(rectangleString)

        If match.Success Then
            Dim x As Integer = Integer.Parse(match.Groups("x").Value)
            Dim y As Integer = Integer.Parse(match.Groups("y").Value)
            Dim width As Integer = Integer.Parse(match.Groups("width").Value)
            Dim height As Integer = Integer.Parse(match.Groups("height").Value)

            Return New Rectangle(x, y, width, height)
        Else
            Throw New FormatException("Invalid input string format.")
        End If
    End Function



    Public Shared Function IsValidXmlFile(xmlFilePath As String) As Boolean
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            ' With no resolver, external DTDs and entities are not fetched while loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(xmlFilePath)
            Return True
        Catch ex As XmlException
            Return False
        End Try
    End Function


    Public Shared Function ConvertStringToDateTime(dateString As String, Optional format As String = "yyyy-MM-dd HH:mm:ss") As DateTime
        ' The text must match the format exactly in the invariant culture, or ParseExact throws a
        ' FormatException.
        Return DateTime.ParseExact(dateString, format, CultureInfo.InvariantCulture)
    End Function


    Public Shared Function IsFileLocked(filePath As String) As Boolean
        Try
            ' The file is opened read-write with no sharing, so it counts as free only if no other
            ' handle is open.
            Using stream = File.Open(filePath, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            End Using
        Catch ex As IOException
            Return True
        End Try

        Return False
    End Function


End Class
