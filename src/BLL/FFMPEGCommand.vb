Namespace BLL

''' <summary>
''' Holds a command string together with an output file path as two public fields filled by the
''' constructor.
''' </summary>
Public Structure FFMPEGCommand
    Public Command As String
    Public OutputFile As String

    Public Sub New(ByVal cmd As String, output As String)
        Command = cmd
        OutputFile = output
    End Sub
End Structure
End Namespace
