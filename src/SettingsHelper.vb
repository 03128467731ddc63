' Converts typed collections to and from StringCollection for storage in settings, with one
' standalone XML document per element. One XmlSerializer for T is reused across all elements.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml.Serialization

Public Class SettingsHelper

    Public Shared Function SerializeCollection(Of T)(ByVal inputCol As ICollection(Of T)) As StringCollection
        Dim stringCol As New StringCollection()

        Dim xml As New XmlSerializer(GetType(T))
        For Each el As T In inputCol
            Using sw As New StringWriter
                xml.Serialize(sw, el)
                stringCol.Add(sw.ToString)
            End Using
        Next

        Return stringCol
    End Function

    ''' <summary>
    ''' Elements are appended to the caller's existing collection, which is neither created nor
    ''' cleared here, so calling this twice duplicates entries.
    ''' </summary>
    Public Shared Sub DeserializeCollection(Of T)(ByVal stringCol As StringCollection, ByRef outputCol As ICollection(Of T))
        Dim xml As New XmlSerializer(GetType(T))
        For Each st As String In stringCol
            Using sr As New StringReader(st)
                outputCol.Add(CType(xml.Deserialize(sr), T))
            End Using
        Next
    End Sub
End Class
