' Setting entry that stores an Integer in the XML attribute Value.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class IntegerItem
    Inherits Item

    <XmlAttribute("Value")> Public Value As Integer
End Class
End Namespace
