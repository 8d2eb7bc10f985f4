' Provides the shared base for the application's view models: the application bus, a shortcut to
' its navigator, and abstract parameter checking and initialization that each page must supply.
' HandleError is the central error sink. It shows ordinary errors at once, but turns
' session-expired and invalid-session domain errors into a single notice and marks the data
' service's session invalid.
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus

Public MustInherit Class vmBase
    Inherits ViewModelBase
    Implements IErrorHandler

#Region " Godfather "
    Protected _BApp As QBAppBus(Of QBNavigator)

    Public MustOverride Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)


    Protected MustOverride Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean

    Protected ReadOnly Property Navigator() As QBNavigator
        Get
            Return _BApp.EServer.Navigator
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Becomes True after the first session error, so later session errors on the same instance
    ''' stay silent.
    ''' </summary>
    Protected prDirectecToLogin As Boolean

    Protected Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        _BApp = voBApp
    End Sub

#Region " IErrorHandler "
    ''' <summary>
    ''' Returns True when the error was shown to the user now, and False for session errors, which
    ''' are dealt with by invalidating the session instead.
    ''' </summary>
    Public Function HandleError(ByVal voError As System.Exception, ByVal vTitle As String) As Boolean Implements IErrorHandler.HandleError

        Dim liHandleNow As Boolean = True

        If True = TypeOf voError Is System.ServiceModel.DomainServices.Client.DomainException Then
            Select Case CType(voError, System.ServiceModel.DomainServices.Client.DomainException).ErrorCode
                Case Bus.CommonType.QBErrorCodes.SessionExpired, Bus.CommonType.QBErrorCodes.InvalidSession
                    liHandleNow = False
                    If Not prDirectecToLogin Then
                        Navigator.OnShowError(My.Resources.QMStrings.String89, My.Resources.QMStrings.String90)
                    End If
                    ' The argument is True only on the first session error, because the flag is
                    ' set just after this call.
                    _BApp.DataWS.SetSessionInvalid(Not prDirectecToLogin)
                    prDirectecToLogin = True
                Case Else
                    Navigator.OnShowError(voError, vTitle)
            End Select
        Else
            ' Exceptions that are not domain exceptions are always shown, using the caller's
            ' title.
            Navigator.OnShowError(voError, vTitle)
        End If

        Return liHandleNow
    End Function
#End Region

End Class
