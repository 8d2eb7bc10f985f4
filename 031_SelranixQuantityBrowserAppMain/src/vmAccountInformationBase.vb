' Backs account-information pages by holding a server address, an e-mail pair, a password, an
' expiration date and an expiry flag as bindable properties that raise change notifications.
' Setting the server address can fill in a random password when none has been entered yet.
' EmailAccountInformation sends the e-mail and password to the server asynchronously and passes
' the project ID along with the call. Its completion handler reads that ID back to open the
' project's user list, or shows the error and marks it handled.
Imports System.Windows.Threading
Imports Talnotec.Common.Bus
Imports Talnotec.AppFramework.Silverlight
Imports System.ServiceModel.Environment
Imports System.Windows.Browser
Imports Selranix.QuantityBrowser.Bus

Public MustInherit Class vmAccountInformationBase
    Inherits vmPageBase
    Implements IAccountInformation

    Protected Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)
    End Sub

    Public Property ServerAddress() As String Implements IAccountInformation.ServerAddress
        Get
            Return _ServerAddress
        End Get
        Set(ByVal Value As String)
            ' GeneratePasswordIfMissing is handed to SetValueAndNotify as its callback, so
            ' entering a server address is what can produce a password.
            SetValueAndNotify(_ServerAddress, Value, GetPropertyName(), AddressOf GeneratePasswordIfMissing)
        End Set
    End Property
    Private _ServerAddress As String = String.Empty


    Public Property Email() As String Implements IAccountInformation.Email
        Get
            Return _Email
        End Get
        Set(ByVal Value As String)
            SetValueAndNotify(_Email, Value, GetPropertyName())
        End Set
    End Property
    Private _Email As String = String.Empty

    Public Property EmailAgain() As String Implements IAccountInformation.EmailAgain
        Get
            Return _EmailAgain
        End Get
        Set(ByVal Value As String)
            SetValueAndNotify(_EmailAgain, Value, GetPropertyName())
        End Set
    End Property
    Private _EmailAgain As String = String.Empty

    Public Property ExpirationDate() As System.Nullable(Of Date) Implements IAccountInformation.ExpirationDate

        Get
            Return _ExpirationDate
        End Get
        Set(ByVal Value As System.Nullable(Of Date))
            SetValueAndNotify(_ExpirationDate, Value, GetPropertyName())
        End Set
    End Property
    Private _ExpirationDate As System.Nullable(Of Date)

    Public Property Password() As String Implements IAccountInformation.Password
        Get
            Return _Password
        End Get
        Set(ByVal Value As String)
            SetValueAndNotify(_Password, Value, GetPropertyName())
        End Set
    End Property
    Private _Password As String = String.Empty

    Public Property UserAccountExpires() As Boolean Implements IAccountInformation.UserAccountExpires
        Get
            Return _UserAccountExpires
        End Get
        Set(ByVal Value As Boolean)
            SetValueAndNotify(_UserAccountExpires, Value, GetPropertyName())
        End Set
    End Property
    Private _UserAccountExpires As Boolean

    Private Sub GeneratePasswordIfMissing()
        ' A password is generated only when a server address exists and the password is still
        ' empty, so a typed or already generated password is never replaced. The assignment goes
        ' through the Password setter, so bound views are notified.
        If Me.ServerAddress.Length > 0 AndAlso Me.Password.Length = 0 Then
            Me.Password = SBPassword.CreateRandomPassWord(Me.ServerAddress, 8)
        End If
    End Sub

    Public Sub EmailAccountInformation(ByVal vProjectID As Integer)

        Dim loProgramAccess As Server.RIA.QBProgramAccessContext = _BApp.DataWS.CreateProgramAccessConnection

        ' The project ID is passed as the last argument so the completion handler can read it back
        ' from UserState and reopen that project's user list.
        loProgramAccess.SendEmailToProjectSpecificUser(Email, Email, Password, AddressOf EmailAccountInformationCompleted, vProjectID)
    End Sub

    Private Sub EmailAccountInformationCompleted(ByVal voRes As System.ServiceModel.DomainServices.Client.InvokeOperation(Of Boolean))
        If voRes.HasError = False Then

            Dim liProjectID As Integer = CType(voRes.UserState, Integer)

            Navigator.OnShowProjectSpecificUsers(liProjectID)

        Else
            Navigator.OnShowMessage(voRes.Error.ToString(), My.Resources.QMStrings.String29)
            ' Marking the error handled keeps the RIA Services client from rethrowing it after the
            ' message has been shown.
            voRes.MarkErrorAsHandled()
        End If
    End Sub

End Class
