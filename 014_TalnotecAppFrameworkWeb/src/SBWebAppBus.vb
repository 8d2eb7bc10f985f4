' Web-side base for an application bus. The constructor stores the customer settings and gets a
' data DB object from the derived class through CreateDataDB. It then opens that object's
' connection with the given authentication properties and records any failure in NewResult.
' Termination disposes the DB object after the base cleanup.
Imports Talnotec.Common.Bus
Public MustInherit Class SBWebAppBus
    Inherits SBAppBus

    Protected _SettingsCustomer As SBWebAppSettingsCustomer
    Private _DataDB As SBAppDataDB
    Public ReadOnly Property DataDB As SBAppDataDB
        Get
            Return _DataDB
        End Get
    End Property
    Public ReadOnly Property SettingsCustomer As SBWebAppSettingsCustomer
        Get
            Return _SettingsCustomer
        End Get
    End Property


    Public SessionID As String

    Public MustOverride Function CreateDataDB() As SBAppDataDB

    Protected Overrides Sub TerminateBAppBase()
        MyBase.TerminateBAppBase()
        If Not IsNothing(_DataDB) Then
            _DataDB.Dispose()
            _DataDB = Nothing
        End If
        _SettingsCustomer = Nothing
    End Sub

    Public Sub New(ByVal voSettingsCustomer As SBWebAppSettingsCustomer, ByVal voDataDBAuthProp As SBAppDataDBAuthProperties)
        ' The base constructor has already run, so an error it reported stops construction here.
        If NewResult.HasError Then Exit Sub
        _SettingsCustomer = voSettingsCustomer
        If NewResult.HasError Then Exit Sub
        _DataDB = CreateDataDB()
        Using rInit As SBFunctionErrorResult = _DataDB.InitializeConnection(voDataDBAuthProp)
            If rInit.HasError Then
                ' Copying the connection error into NewResult lets the creator see that
                ' construction failed.
                NewResult.SBErr.SetError(rInit.SBErr)
            End If
        End Using
    End Sub
End Class
