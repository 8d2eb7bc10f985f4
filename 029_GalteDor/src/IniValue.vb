' One key/value pair, serialized as two XML attributes.
Imports System.Xml.Serialization

Public Class IniValue
    <XmlAttribute> Public Key As String
    <XmlAttribute> Public Value As String
End Class
