Imports System.Xml.Serialization

Namespace Configuration.SettingsProviders.TSXFile
Public Class RGBItem
    Inherits Item

    ''' <summary>
    ''' Each colour channel is a separate integer attribute, and no range is enforced here.
    ''' </summary>
    <XmlAttribute("R")> Public R As Integer
    <XmlAttribute("G")> Public G As Integer
    <XmlAttribute("B")> Public B As Integer
End Class
End Namespace
