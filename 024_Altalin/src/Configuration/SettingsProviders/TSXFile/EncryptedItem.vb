' String setting entry that also records its Type as an XML attribute.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class EncryptedItem
    Inherits StringItem

    <XmlAttribute("Type")> Public Type As String

End Class
End Namespace
