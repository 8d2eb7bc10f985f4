Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Collections.Generic
Imports System.Linq
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Common.Bus.SBCrypt3
Imports System.Windows
Imports System.ComponentModel
Imports Selranix.QuantityBrowser.Bus

Public Class vmProjectSpecificUserAdd
    Inherits vmAccountInformationBase

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String37, voBApp)

        WireCommands()
    End Sub

    ''' <summary>
    ''' Any property change, such as typing in Email or Password, re-queries the save command's
    ''' CanExecute, so the Save button follows CanSaveUser.
    ''' </summary>
    Private Sub vmProjectSpecificUserAdd_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
        Me._SaveCommand.RaiseCanExecuteChanged()
    End Sub

    Private Sub WireCommands()
        Me._CancelCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Cancel)
        Me._SaveCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.SaveUser, _
                                                                    Function() Me.CanSaveUser)
        ' The project breadcrumb is enabled only when the data service reports that projects may
        ' be viewed.
        Me._BreadCrumb1Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Navigator.OnShowProjects, _
                                                                            Function() Me._BApp.DataWS.CanViewProjects)
        ' The lambda reads prProjectID when it is invoked, not when it is wired, so it uses the ID
        ' that CheckParams sets later.
        Me._BreadCrumb2Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Navigator.OnShowProjectSpecificUsers(prProjectID))
    End Sub


    ''' <summary>
    ''' Called from Dispose after the base class has been disposed. It drops the save and cancel
    ''' command references.
    ''' </summary>
    Private Sub Terminate()
        Me._CancelCommand = Nothing
        Me._SaveCommand = Nothing
    End Sub

    Private prProjectID As Integer
    Private prInitialized As Boolean

    Private Sub Initialize()

        Me.BreadCrumb2Text = My.Resources.QMStrings.String60

        Me.ServerAddress = Me._BApp.DataWS.ReturnTemporaryUserLoginAddress()
        ' Project info is fetched only when the service's current project is not already
        ' prProjectID. Otherwise the header is set at once, without a server call.
        If Me._BApp.DataWS.IsCurrentProjectSame(prProjectID) = False Then
            If Me.StartLoading Then
                Dim loRipContext As QBContext = Me._BApp.DataWS.CreateConnection()
                loRipContext.Load(loRipContext.GetProjectInfoQuery(prProjectID), _
                                  Sub(voResult As LoadOperation(Of QBProjectInfo))
                                      Me.CompleteLoading()
                                      If (voResult.HasError = False) Then
                                          ' An empty result with no error means the project ID
                                          ' matched nothing, so the user is told and sent back to
                                          ' the project list.
                                          If voResult.Entities.Count > 0 Then
                                              Dim loInfo As QBProjectInfo = voResult.Entities(0)
                                              ' Stores the loaded project as the service's current
                                              ' project before the header is set.
                                              Me._BApp.DataWS.CurrentProject = ProjectHelper.ReturnProjectBasicDataFromQBProjectInfo(loInfo)
                                              Me.SetProjectHeader()
                                          Else
                                              'Something wrong with the data
                                              Me.Navigator.OnShowMessage(My.Resources.QMStrings.String18, "GetProject")
                                              Me.Navigator.OnShowProjects()
                                          End If
                                      Else
                                          ' A failed load is shown and marked handled, so the
                                          ' domain client does not raise it as an unhandled error,
                                          ' and the view falls back to the project list.
                                          Me.Navigator.OnShowError(voResult.Error, "GetProject")
                                          voResult.MarkErrorAsHandled()
                                          Me.Navigator.OnShowProjects()
                                      End If
                                  End Sub, Nothing)

            End If
        Else
            Me.SetProjectHeader()
        End If
    End Sub

    Private Sub SetProjectHeader()
        Me.BreadCrumb1Text = My.Resources.QMStrings.String32
    End Sub

    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        ' Initialize runs only when the route supplies a numeric project ID; otherwise the view
        ' stays uninitialised.
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        End If
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim loVal As String = String.Empty
        Dim lnVal As Integer
        Dim lnResult As Boolean

        ' Example: {"id": "42"} sets prProjectID to 42 and returns True. A missing key or a value
        ' such as "42a" returns False and leaves prProjectID unchanged.
        If voParams.TryGetValue("id", loVal) Then
            If Integer.TryParse(loVal, lnVal) Then
                prProjectID = lnVal
                lnResult = True
            Else
                lnResult = False
            End If
        Else
            lnResult = False
        End If
        Return lnResult
    End Function

    Private _SaveCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Public ReadOnly Property SaveCommand() As System.Windows.Input.ICommand
        Get
            Return Me._SaveCommand
        End Get
    End Property

    Private _CancelCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Public ReadOnly Property CancelCommand() As System.Windows.Input.ICommand
        Get
            Return Me._CancelCommand
        End Get
    End Property

    Private Sub SaveUser()
        ' The password is encrypted on the client with the SBCrypt3 routine before sending. The
        ' edit view decrypts stored passwords with the same routine and key string.
        Dim lcPWDToSend As String = IB1300StringCrypt(Me.Password, "CRYPT_KEY_PLACEHOLDER", SBCryptModeEnum.Encrypt)

        ' A new program-access connection is created for each save, and the email value is
        ' supplied for two of the parameters. The result arrives in SaveUserCompleted.
        Me._BApp.DataWS.CreateProgramAccessConnection.AddProjectSpecificUser(prProjectID, Me.Email, Me.Email, lcPWDToSend, Me.ExpirationDate, _
                                                                             AddressOf SaveUserCompleted, Nothing)

    End Sub

    Private Sub SaveUserCompleted(ByVal voRes As InvokeOperation(Of TCMBooleanResult))
        ' There are two failure layers. voRes.HasError means the call itself failed with an
        ' exception, while Value.HasError and Value.ReturnValue report the server's own result.
        If Not voRes.HasError Then
            ' Success needs both no server-side error and a True return value; only then does the
            ' view go back to the previous page.
            If Not voRes.Value.HasError And voRes.Value.ReturnValue Then
                Me.Navigator.OnGoBack()
            Else
                ' A duplicate ID gets its own message text. Any other server-side failure shows
                ' the same title with an empty detail.
                If voRes.Value.ErrorCode = ErrorCodeEnum.DuplicateID Then
                    Me.Navigator.OnShowError(My.Resources.QMStrings.String21, My.Resources.QMStrings.String64)
                Else
                    Me.Navigator.OnShowError(My.Resources.QMStrings.String21, "")
                End If

            End If
        Else
            ' The exception text is the default detail. It is replaced by a resource message only
            ' when the error is a DomainException carrying the user-limit code.
            Dim lcErr As String = voRes.Error.ToString
            If TypeOf (voRes.Error) Is DomainException Then

                Dim lnCode As Integer = DirectCast(voRes.Error, DomainException).ErrorCode
                Select Case lnCode
                    Case Bus.CommonType.QBErrorCodes.UserLimitExceeded
                        lcErr = My.Resources.UIStrings.String3
                End Select

            End If
            Me.Navigator.OnShowError(My.Resources.QMStrings.String21, lcErr)
            voRes.MarkErrorAsHandled()
        End If

    End Sub

    Private Function CanSaveUser() As Boolean
        Dim lnRes As Boolean = False

        ' Saving requires a non-empty email, an identical confirmation email and a non-empty
        ' password.
        If Me.Email.Length > 0 AndAlso Me.Email.Equals(Me.EmailAgain) AndAlso Me.Password.Length > 0 Then
            ' When the account expires, a date must also be chosen. Example: UserAccountExpires
            ' True with ExpirationDate Nothing yields False; UserAccountExpires False yields True
            ' whatever the date.
            If Me.UserAccountExpires = False OrElse (Me.UserAccountExpires And Me.ExpirationDate.HasValue) Then
                lnRes = True
            End If
        End If
        Return lnRes
    End Function

    Private Sub Cancel()
        Me.Navigator.OnGoBack()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        Me.Terminate()

    End Sub

End Class
