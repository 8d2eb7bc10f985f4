' Base for setting entries; the Key is written as an XML attribute.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public MustInherit Class Item
    <XmlAttribute("Key")> Public Key As String

End Class
End Namespace
