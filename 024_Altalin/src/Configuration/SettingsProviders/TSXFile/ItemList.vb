' Item collection that also writes a ChildKey XML attribute.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class ItemList
    Inherits ItemCollection

    <XmlAttribute("ChildKey")> Public ChildKey As String
End Class
End Namespace
