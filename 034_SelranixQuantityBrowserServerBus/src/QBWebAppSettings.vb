Imports Talnotec.AppFramework

Public Class QBWebAppSettings
    ' Store CustomerDB local settings here.

    Public Sub New(voDataDB As SBAppDataDB)
        ' QBWebAppBus.Initialize builds this only after both database checks pass; it hands the
        ' bus's DataDB and a constant key string to TCMDBSettings.
        _TCMDBSettings = New TCMDBSettings(voDataDB, "<MASTER_USER_CRYPT_KEY>")
    End Sub


    Private _TCMDBSettings As TCMDBSettings

    Public ReadOnly Property TCMDBSettings As TCMDBSettings
        Get
            Return _TCMDBSettings
        End Get
    End Property

End Class
