' Copies an addon's GUID, name, description and icon once, at construction, so later reads do not
' call back into the addon. Name and Description are requested with an empty-string argument. A
' Nothing addon leaves every field Nothing, and ToString returns the copied name.
Imports System.Drawing

Namespace Configuration

Public Class AddonModuleInfo
    Private sGUID As String
    Private sName As String
    Private sDescription As String
    Private oIcon As Icon

    Public Sub New(ByVal Addon As Interfaces.IAddonModule)
        If Not Addon Is Nothing Then
            sGUID = Addon.GUID
            sName = Addon.Name("")
            sDescription = Addon.Description("")
            oIcon = Addon.Icon
        End If
    End Sub

    Public ReadOnly Property GUID() As String
        Get
            Return sGUID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return sName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return sDescription
        End Get
    End Property

    Public ReadOnly Property Icon() As Icon
        Get
            Return oIcon
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
End Namespace
