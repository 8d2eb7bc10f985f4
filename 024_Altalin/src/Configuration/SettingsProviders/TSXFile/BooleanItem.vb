' Setting entry that stores a Boolean in the XML attribute Value.
Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class BooleanItem
    Inherits Item

    <XmlAttribute("Value")> Public Value As Boolean

End Class
End Namespace
