' Carries a list through XML serialization as one Base64 string produced by Util, instead of
' having XmlSerializer walk the list's items. The string is written and read as a single
' SearilizedListValue attribute on the holder's element. ConvertToList turns it back into an
' object that the caller must cast.
Imports System.Xml.Serialization
Imports System.Xml

<Serializable()> _
<XmlRoot()> _
Public Class SerializedListHolder
    Implements System.Xml.Serialization.IXmlSerializable
    Public Property SearilizedListValue As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal value As IList)
        ' A Nothing list leaves the value Nothing instead of serializing it.
        If (value IsNot Nothing) Then
            SearilizedListValue = SerializedListHolder.ConvertToString(value)
        End If
    End Sub

    Public Sub New(ByVal searilizedListValue As String)
        Me.SearilizedListValue = searilizedListValue
    End Sub

    Public Shared Function ConvertToString(ByVal value As IList) As String
        Return Util.SerializeObjectToBase64String(value)
    End Function

    Public Function ConvertToList() As Object
        Return ConvertToList(SearilizedListValue)
    End Function

    Public Shared Function ConvertToList(ByVal value As String) As Object
        Return Util.DeserializeObjectFromBase64String(value)
    End Function

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        reader.MoveToContent()
        SearilizedListValue = reader.GetAttribute("SearilizedListValue")
        ' Skip consumes the rest of the element, because XmlSerializer expects ReadXml to leave
        ' the reader positioned after it.
        reader.Skip()
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteAttributeString("SearilizedListValue", SearilizedListValue)
    End Sub

End Class
