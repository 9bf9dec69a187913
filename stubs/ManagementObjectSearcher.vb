' Stand-in for the parts of System.Management that the program calls; Mono's System.Management
' throws NotImplementedException. It answers Win32_Processor.ProcessorId, Win32_BIOS.SerialNumber
' and Win32_VideoController.Name from this machine's /proc and /sys, with no rows where the
' machine has nothing to say.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management
    Public Class ManagementObject
        Private ReadOnly _values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal name As String, ByVal value As Object)
            _values(name) = value
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return _values(name)
            End Get
        End Property
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly _className As String

        Public Sub New(ByVal queryString As String)
            _className = Regex.Match(queryString, "FROM\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
        End Sub

        ''' <summary>
        ''' This stub answers only the three classes below, each object holding one named value, and
        ''' gives an empty collection for any other class. The real searcher runs the WQL query
        ''' against WMI for any class.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            Dim rows As New ManagementObjectCollection
            Select Case _className.ToLowerInvariant()
                Case "win32_processor"
                    Dim id As String = ProcessorId()
                    If id <> "" Then rows.Add(New ManagementObject("ProcessorId", id))
                Case "win32_bios"
                    For Each file As String In {"product_serial", "board_serial", "product_uuid"}
                        Dim serial As String = ReadText($"/sys/class/dmi/id/{file}")
                        If serial <> "" Then
                            rows.Add(New ManagementObject("SerialNumber", serial))
                            Exit For
                        End If
                    Next
                Case "win32_videocontroller"
                    For Each card As String In If(Directory.Exists("/sys/class/drm"), Directory.GetDirectories("/sys/class/drm", "card?"), New String() {})
                        Dim vendor As String = ReadText(Path.Combine(card, "device", "vendor"))
                        If vendor = "" Then Continue For
                        Dim name As String = If(vendor = "0x10de", "NVIDIA", If(vendor = "0x1002", "AMD", If(vendor = "0x8086", "Intel", vendor)))
                        rows.Add(New ManagementObject("Name", $"{name} {ReadText(Path.Combine(card, "device", "device"))}"))
                    Next
            End Select
            Return rows
        End Function

        ' The vendor, family, model and stepping of the first processor in /proc/cpuinfo, the
        ' numbers as hex; empty where the file names no processor family.
        Private Shared Function ProcessorId() As String
            Dim fields As New Dictionary(Of String, String)
            For Each line As String In ReadText("/proc/cpuinfo").Split(ControlChars.Lf)
                If line.Trim() = "" AndAlso fields.Count > 0 Then Exit For
                Dim parts As String() = line.Split(":"c)
                If parts.Length > 1 Then fields(parts(0).Trim()) = parts(1).Trim()
            Next
            If Not fields.ContainsKey("cpu family") Then Return ""
            Return fields("vendor_id") & String.Concat({"cpu family", "model", "stepping"}.Select(Function(k) If(fields.ContainsKey(k), CInt(fields(k)).ToString("X2"), "")))
        End Function

        Private Shared Function ReadText(ByVal path As String) As String
            Try
                Return File.ReadAllText(path).Trim()
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class
End Namespace
