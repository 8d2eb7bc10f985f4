' Routes the application between its top-level pages according to the data service's session
' state, and turns session-creation failures into error messages. The constructor creates the
' logout command and subscribes to the SessionStateChanged and CreateSessionFailed events of the
' shared DataWS object. Dispose unsubscribes them again. Logout only ends the session, and
' CanLogout ties the command's enabled state to whether a session exists.
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Input

Public Class vmMain
    Inherits vmBase

    Private _LogoutCommand As RelayCommand 'holds a reference to command instance created for this view model instance

    Public Sub New(voBApp As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(voBApp)
        WireCommands()
        ' The handlers are attached after WireCommands because SessionStateChanged dereferences
        ' _LogoutCommand straight away.
        InitializeHandlers()
    End Sub

    Private Sub WireCommands()
        _LogoutCommand = New RelayCommand(AddressOf Logout, AddressOf CanLogout)
    End Sub

    Private Sub InitializeHandlers()
        AddHandler clsApp.QBApp.QBAppBus.DataWS.SessionStateChanged, AddressOf SessionStateChanged
        AddHandler clsApp.QBApp.QBAppBus.DataWS.CreateSessionFailed, AddressOf CreateSessionFailed
    End Sub

    Private Sub Terminate()
        TerminateHandlers()

        _LogoutCommand = Nothing
    End Sub

    Private Sub TerminateHandlers()
        RemoveHandler clsApp.QBApp.QBAppBus.DataWS.SessionStateChanged, AddressOf SessionStateChanged
        RemoveHandler clsApp.QBApp.QBAppBus.DataWS.CreateSessionFailed, AddressOf CreateSessionFailed
    End Sub

    Private Sub SessionStateChanged()
        ' This is refreshed before any navigation so that the logout button matches the new
        ' session state.
        _LogoutCommand.RaiseCanExecuteChanged()
        If clsApp.QBApp.QBAppBus.DataWS.IsSession Then
            If clsApp.IsTempUserLogin Then
                Navigator.OnShowProject(clsApp.QBApp.QBAppBus.DataWS.TemporaryUserProjectID)
                Return
            End If

            ' Users limited to user management go to the user page only when TEMPPI_TUOTANTO is
            ' set; otherwise they land on the project list like every other non-temporary user.
            If clsApp.QBApp.QBAppBus.DataWS.HasOnlyAccessToUserManagement Then
                If clsApp.TEMPPI_TUOTANTO Then
                    Navigator.OnShowNormalUsers()
                Else
                    Navigator.OnShowProjects()
                End If
                Return
            End If
            Navigator.OnShowProjects()
        Else
            Navigator.OnShowLogin()
        End If
    End Sub

    ''' <summary>
    ''' Known DomainException error codes get a fixed text, and unknown codes fall back to the full
    ''' exception text. A DomainOperationException gets a generic text followed by its details.
    ''' </summary>
    Private Sub CreateSessionFailed(voEx As Exception)
        Dim lsMsg As String
        Dim lsTit = UIStrings.String4
        If TypeOf (voEx) Is System.ServiceModel.DomainServices.Client.DomainException Then

            Dim loEx = CType(voEx, System.ServiceModel.DomainServices.Client.DomainException)
            Select Case loEx.ErrorCode
                Case Bus.CommonType.QBErrorCodes.NoRightsToProgram
                    lsMsg = UIStrings.String1

                Case Bus.CommonType.QBErrorCodes.UserLimitExceeded
                    lsMsg = UIStrings.String3

                Case Bus.CommonType.QBErrorCodes.AuthenticationFailed
                    lsMsg = UIStrings.String2

                Case Bus.CommonType.QBErrorCodes.OldDatabaseCompatibilityLevel
                    lsMsg = UIStrings.String19

                Case Bus.CommonType.QBErrorCodes.OldDatabaseVersion
                    lsMsg = UIStrings.String14

                Case Bus.CommonType.QBErrorCodes.InvalidGalteDor
                    lsMsg = UIStrings.String18

                Case Bus.CommonType.QBErrorCodes.InvalidCustomerCode
                    lsMsg = UIStrings.String16

                Case Else
                    lsMsg = voEx.ToString()
            End Select
        ElseIf TypeOf (voEx) Is System.ServiceModel.DomainServices.Client.DomainOperationException Then

            Dim loEx = CType(voEx, System.ServiceModel.DomainServices.Client.DomainOperationException)
            lsMsg = UIStrings.String12 + Environment.NewLine + loEx.ToString
        Else
            ' Any other exception type skips the mapping and is passed whole to the error view, so
            ' lsTit and lsMsg go unused on this path.
            Navigator.OnShowError(voEx, UIStrings.String4)
            Return
        End If

        Navigator.OnShowError(lsTit, lsMsg)
    End Sub

    Public ReadOnly Property LogoutCommand As ICommand
        Get
            Return _LogoutCommand
        End Get
    End Property

    Protected Friend Sub Logout()
        clsApp.QBApp.QBAppBus.DataWS.KillSession()
    End Sub

    Protected Friend Function CanLogout() As Boolean
        Return clsApp.QBApp.QBAppBus.DataWS.IsSession
    End Function


    ''' <summary>
    ''' The DataWS events belong to an object that outlives this view model. Without removing the
    ''' handlers, those events would keep this instance reachable and keep invoking it after
    ''' disposal.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        Terminate()
    End Sub

    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        'Do nothing
    End Sub

    ''' <summary>
    ''' No parameters are needed here, so any set is accepted, including an empty one.
    ''' </summary>
    Protected Overrides Function CheckParams(voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Return True
    End Function

End Class
