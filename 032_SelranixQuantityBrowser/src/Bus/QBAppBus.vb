' Bundles the client objects the application shares: the data web-service wrapper, the event
' server for the navigator type, the authentication properties and the client settings. The
' constructor creates the auth properties first and passes that same object to the data service.
' Later changes to those properties therefore change the addresses the data service builds.
' TerminateBApp disposes the data service and drops the references.
Imports Selranix.QuantityBrowser.Server

Namespace Bus

Public Class QBAppBus(Of MyNavigatorType)
    Inherits Talnotec.AppFramework.Silverlight.SBAppBus

#Region "attributes"

    Private _DataWS As QBAppDataWS
    Private _EServer As QBAppEServer(Of MyNavigatorType)
    Private _WSAuthProperties As QBAppDataWSAuthProperties
    Private _SettingsClientSide As QBAppSettingsClientSide

#End Region

#Region "properties"

    Public ReadOnly Property DataWS() As QBAppDataWS
        Get
            Return _DataWS
        End Get
    End Property
    Public ReadOnly Property EServer() As QBAppEServer(Of MyNavigatorType)
        Get
            Return _EServer
        End Get
    End Property
    Public ReadOnly Property WSAuthProperties() As QBAppDataWSAuthProperties
        Get
            Return _WSAuthProperties
        End Get
    End Property
    Public ReadOnly Property SettingsClientSide() As QBAppSettingsClientSide
        Get
            Return _SettingsClientSide
        End Get
    End Property
#End Region

#Region "inherited methods"
    Public Overrides Sub TerminateBApp()
        ' Cleanup runs only while a data service exists, so a second call does nothing. The
        ' settings object is never cleared here.
        If Not IsNothing(_DataWS) Then
            _DataWS.Dispose()
            _DataWS = Nothing
            _EServer = Nothing
            _WSAuthProperties = Nothing
        End If

    End Sub
#End Region

    Public Sub New(ByVal voEServer As QBAppEServer(Of MyNavigatorType))

        ' Settings are created with autosave off, through the False passed on to the base
        ' constructor.
        _SettingsClientSide = New QBAppSettingsClientSide(False)

        _EServer = voEServer
        _WSAuthProperties = New QBAppDataWSAuthProperties()
        _DataWS = New QBAppDataWS(WSAuthProperties)

    End Sub
End Class
End Namespace
