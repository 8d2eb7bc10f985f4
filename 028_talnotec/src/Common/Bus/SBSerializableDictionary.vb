' A generic Dictionary that XmlSerializer can read and write through IXmlSerializable. Each entry
' becomes an item element holding a key element and a value element. Each of those holds the key
' or value as written by its own XmlSerializer for TKey or TValue. WriteXml emits only the items,
' since the serializer supplies the enclosing element, while ReadXml consumes that element, every
' item and the closing tag.
Imports System.Xml.Serialization
Imports System.Xml

Namespace Common.Bus
<XmlRoot("dictionary")> _
Public Class SBSerializableDictionary(Of TKey, TValue)
    Inherits Dictionary(Of TKey, TValue)
    Implements IXmlSerializable

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
        Dim keySerializer As XmlSerializer = New XmlSerializer(GetType(TKey))
        Dim valueSerializer As XmlSerializer = New XmlSerializer(GetType(TValue))

        ' An empty element such as <dictionary/> has no end tag. So after stepping past it the
        ' method returns before the ReadEndElement call at the end.
        Dim wasEmpty As Boolean = reader.IsEmptyElement
        reader.Read()

        If wasEmpty Then
            Return
        End If

        If reader.Name = "dictionary" Then
            reader.ReadStartElement("dictionary")
        End If

        While (reader.NodeType <> XmlNodeType.EndElement)
            reader.ReadStartElement("item")
            reader.ReadStartElement("key")

            Dim key As TKey = CType(keySerializer.Deserialize(reader), TKey)
            reader.ReadEndElement()
            reader.ReadStartElement("value")

            Dim value As TValue = CType(valueSerializer.Deserialize(reader), TValue)
            reader.ReadEndElement()

            ' Add throws on a duplicate key, so XML that repeats a key fails to load rather than
            ' overwriting the earlier value.
            Me.Add(key, value)
            reader.ReadEndElement()
            ' MoveToContent skips whitespace between items, so the loop test sees either the next
            ' item or the closing tag.
            reader.MoveToContent()
        End While

        reader.ReadEndElement()
    End Sub

    Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
        Dim keySerializer As XmlSerializer = New XmlSerializer(GetType(TKey))
        Dim valueSerializer As XmlSerializer = New XmlSerializer(GetType(TValue))

        For Each key As TKey In Me.Keys
            writer.WriteStartElement("item")
            writer.WriteStartElement("key")

            keySerializer.Serialize(writer, key)
            writer.WriteEndElement()
            writer.WriteStartElement("value")

            Dim value As TValue = Me(key)

            valueSerializer.Serialize(writer, value)
            writer.WriteEndElement()
            writer.WriteEndElement()
        Next
    End Sub
End Class
End Namespace
