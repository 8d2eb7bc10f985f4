' Client settings holder that adds a selected language string and a selected login type number to
' the framework's base settings class. Both are stored as given, with no checks. The autosave
' choice is handed to the base constructor.
Namespace Bus
''' <summary>
''' appsettingsclientside
''' </summary>
Public Class QBAppSettingsClientSide
    Inherits Talnotec.AppFramework.Silverlight.SBAppSettingClientSide

#Region "members"
    Private _SelectedLanguage As String
    Private _SelectedLoginType As Integer
#End Region

    Private Sub TerminateAppSettingsClient()


        MyBase.TerminateAppSettingsClient()
    End Sub

#Region "properties"
#Region "settings"

    Public Property SelectedLanguage() As String
        Get
            Return _SelectedLanguage
        End Get
        Set(ByVal value As String)
            _SelectedLanguage = value
        End Set
    End Property

    Public Property SelectedLoginType() As Integer
        Get
            Return _SelectedLoginType
        End Get
        Set(ByVal value As Integer)
            _SelectedLoginType = value
        End Set
    End Property

#End Region
#End Region

#Region "initialisation"

    Public Sub New(ByVal vAutosave As Boolean)
        ' QBAppBus creates this object with False, so autosave is off there.
        MyBase.New(vAutosave)
    End Sub
#End Region

End Class
End Namespace
