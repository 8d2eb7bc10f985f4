' Setting entry that stores a Double in the XML attribute Value.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class DoubleItem
    Inherits Item

    <XmlAttribute("Value")> Public Value As Double

End Class
End Namespace
