' Declares user levels fixed at 2 and 3, two processor kinds, and a structure of four integer
' coordinates.
Namespace BLL
    Public Enum Userlevel
        PAID = 2
        FREE = 3
    End Enum
    Public Enum ProcessorType
        x86
        x64
    End Enum
    Public Structure Line
        Dim X1 As Integer
        Dim X2 As Integer
        Dim Y1 As Integer
        Dim Y2 As Integer
    End Structure
End Namespace
