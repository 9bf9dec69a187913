' Keeps one scene's frames sorted by FrameNumber, re-sorting after every add or remove, and writes
' or reads them as one frame element each.
Imports System.Xml

Namespace BLL
Public Class Frames
    Inherits Generic.List(Of Frame)

    Public Sub New(ByVal sSceneId As String)
        _sceneId = sSceneId
    End Sub

#Region " Properties "

    Private _sceneId As String
    Public Property SceneId() As String
        Get
            Return _sceneId
        End Get
        Set(ByVal value As String)
            _sceneId = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Sub AddFrame(ByVal objFrame As Frame)
        ' Index records the position at append time; the sort in Refresh may then move the frame
        ' elsewhere.
        objFrame.Index = MyBase.Count
        MyBase.Add(objFrame)

        Refresh()
    End Sub

    ''' <summary>
    ''' Removes by Id, since the frame a caller holds may be a clone of the one stored here.
    ''' </summary>
    Public Sub RemoveFrame(ByVal objFrame As Frame)
        MyBase.RemoveAll(Function(f) f.Id = objFrame.Id)

        Refresh()
    End Sub

    Public Sub Refresh()
        ' List.Sort is not stable, so frames with the same FrameNumber can swap places.
        MyBase.Sort(Function(a, b)
                        Return a.FrameNumber.CompareTo(b.FrameNumber)
                    End Function)
    End Sub

    Public Sub WriteXml(ByVal writer As Xml.XmlWriter)
        For Each objFrame As Frame In Me
            writer.WriteStartElement("frame")
            objFrame.WriteXml(writer)
            writer.WriteEndElement()
        Next
    End Sub

    Public Sub Parse(ByVal objNav As XPath.XPathNavigator)
        Dim objNavLst As XPath.XPathNodeIterator = objNav.Select("frame")
        Do While objNavLst.MoveNext()
            Dim objF As New Frame()
            objF.Parse(objNavLst.Current)
            ' AddFrame replaces each parsed frame's Index, and the list is sorted again after
            ' every frame.
            AddFrame(objF)
        Loop
    End Sub

#End Region
End Class
End Namespace
