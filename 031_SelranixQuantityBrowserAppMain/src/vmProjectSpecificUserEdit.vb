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

Public Class vmProjectSpecificUserEdit
    Inherits vmAccountInformationBase

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String38, voBApp)

        WireCommands()
    End Sub

    ''' <summary>
    ''' Both save commands share CanSaveUser, so each property change re-queries both of them.
    ''' </summary>
    Private Sub vmProjectSpecificUserEdit_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles Me.PropertyChanged
        Me._SaveCommand.RaiseCanExecuteChanged()
        Me._SaveAndEmailCommand.RaiseCanExecuteChanged()
    End Sub

    Private Sub WireCommands()
        ' The Boolean argument chooses whether the account details are emailed after saving.
        ' SaveUser passes it along as the operation's user state, where SaveUserCompleted reads it
        ' back.
        Me._SaveCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.SaveUser(False), _
                                                                    Function() Me.CanSaveUser)
        Me._SaveAndEmailCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.SaveUser(True), _
                                                                    Function() Me.CanSaveUser)
        ' Delete has no can-execute delegate; the confirmation prompt inside DeleteUser is the
        ' only gate.
        Me._DeleteCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.DeleteUser)
        Me._BreadCrumb1Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Navigator.OnShowProjects, _
                                                                            Function() Me._BApp.DataWS.CanViewProjects)
        ' The lambda reads prProjectID when it is clicked, so it uses the value CheckParams
        ' stored.
        Me._BreadCrumb2Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Me.Navigator.OnShowProjectSpecificUsers(prProjectID))
    End Sub

    ''' <summary>
    ''' Run from Dispose after base disposal. It releases the three action commands, but not the
    ''' breadcrumb commands.
    ''' </summary>
    Private Sub Terminate()
        Me._SaveCommand = Nothing
        Me._SaveAndEmailCommand = Nothing
        Me._DeleteCommand = Nothing
    End Sub
    ''' <summary>
    ''' prProjectID and prUserID are set only by CheckParams, and they key every server call and
    ''' breadcrumb in this view.
    ''' </summary>
    Private prProjectID As Integer
    Private prUserID As String
    Private prInitialized As Boolean = False

    ''' <summary>
    ''' Up to two independent loads start here: the project info when the current project differs,
    ''' and the user record in every case. The user load does not wait for the project load to
    ''' finish.
    ''' </summary>
    Private Sub Initialize()
        
        Me.BreadCrumb2Text = My.Resources.QMStrings.String60

        Me.ServerAddress = Me._BApp.DataWS.ReturnTemporaryUserLoginAddress()
        If Me._BApp.DataWS.IsCurrentProjectSame(prProjectID) = False Then
            If Me.StartLoading Then
                Dim loRipContext As QBContext = Me._BApp.DataWS.CreateConnection()
                loRipContext.Load(loRipContext.GetProjectInfoQuery(prProjectID), _
                                  Sub(voResult As LoadOperation(Of QBProjectInfo))
                                      Me.CompleteLoading()
                                      If (voResult.HasError = False) Then
                                          If voResult.Entities.Count > 0 Then
                                              Dim loInfo As QBProjectInfo = voResult.Entities(0)
                                              Me._BApp.DataWS.CurrentProject = ProjectHelper.ReturnProjectBasicDataFromQBProjectInfo(loInfo)
                                              Me.SetProjectHeader()
                                          Else
                                              'Something wrong with the data
                                              Me.Navigator.OnShowMessage(My.Resources.QMStrings.String18, "GetProject")
                                              Me.Navigator.OnShowProjects()
                                          End If
                                      Else
                                          ' Unlike the add view, going back to the project list
                                          ' depends on the Boolean that HandleError returns. The
                                          ' error is marked handled either way.
                                          Dim lnRes As Boolean = Me.HandleError(voResult.Error, "GetProject")
                                          voResult.MarkErrorAsHandled()
                                          If lnRes Then
                                              Me.Navigator.OnShowProjects()
                                          End If
                                      End If
                                  End Sub, Nothing)

            End If
        Else
            Me.SetProjectHeader()
        End If


        ' The user record is requested whichever project branch ran above. It is keyed by the
        ' project ID and user ID from CheckParams, and the result goes to LoadReturned.
        If Me.StartLoading Then
            Dim loARipContext As QBProgramAccessContext = Me._BApp.DataWS.CreateProgramAccessConnection()
            loARipContext.Load(loARipContext.GetProjectSpecificUserInfoQuery(prProjectID, prUserID), AddressOf LoadReturned, Nothing)
        End If
    End Sub

    Private Sub SetProjectHeader()
        Me.BreadCrumb1Text = My.Resources.QMStrings.String32
    End Sub
    ''' <summary>
    ''' Fills the editable fields from the first returned record. No record shows a message and goes
    ''' back; an error goes back only if HandleError returns True.
    ''' </summary>
    Private Sub LoadReturned(ByVal voResult As LoadOperation(Of ProjectTemporaryUserData))
        Me.CompleteLoading()
        If (voResult.HasError = False) Then
            If voResult.Entities.Count > 0 Then
                Dim loUser As ProjectTemporaryUserData = voResult.Entities.First

                Me.Email = loUser.Email
                ' The stored password is decrypted with the same routine and key string that the
                ' add view uses to encrypt it.
                Dim lcPWD As String = IB1300StringCrypt(loUser.Password, "CRYPT_KEY_PLACEHOLDER", SBCryptModeEnum.Decrypt)
                Me.Password = lcPWD
                Me.ExpirationDate = loUser.ExpireDate
                ' The expires flag comes from whether a date is stored. A user saved without a
                ' date therefore loads with the flag cleared, and CanSaveUser returns True.
                Me.UserAccountExpires = loUser.ExpireDate.HasValue


            Else
                'Something wrong with the data
                Me.Navigator.OnShowMessage(My.Resources.QMStrings.String87, My.Resources.QMStrings.String88)
                Me.Navigator.OnGoBack()
            End If
        Else
            Dim lnRes As Boolean = Me.HandleError(voResult.Error, My.Resources.QMStrings.String88)
            voResult.MarkErrorAsHandled()
            If lnRes Then
                Me.Navigator.OnGoBack()
            End If
        End If
    End Sub
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        End If
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim loVal As String = String.Empty
        Dim lnVal As Integer
        Dim lnResult As Boolean

        ' Example: id "12" with userid "abc" sets prProjectID to 12 and prUserID to "abc", then
        ' returns True. loVal is reused for the user ID after the project value is parsed. Both
        ' fields are assigned only once both keys pass, so any failure leaves both unchanged.
        If voParams.TryGetValue("id", loVal) Then
            If Integer.TryParse(loVal, lnVal) Then
                If voParams.TryGetValue("userid", loVal) Then
                    prProjectID = lnVal
                    prUserID = loVal
                    lnResult = True
                Else
                    lnResult = False

                End If
                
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
    Private _SaveAndEmailCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Public ReadOnly Property SaveAndEmailCommand() As System.Windows.Input.ICommand
        Get
            Return Me._SaveAndEmailCommand
        End Get
    End Property
    Private _DeleteCommand As Talnotec.Silverlight.MVVM.RelayCommand
    Public ReadOnly Property DeleteCommand() As System.Windows.Input.ICommand
        Get
            Return Me._DeleteCommand
        End Get
    End Property

    Private Sub SaveUser(ByVal vSendEmail As Boolean)
        ' The edit request is sent only when StartLoading returns True, and CompleteLoading in
        ' SaveUserCompleted ends that loading state on every outcome.
        If Me.StartLoading() Then
            Dim loRipContext As QBProgramAccessContext = Me._BApp.DataWS.CreateProgramAccessConnection()
            ' The project ID, email and expiration date are sent. The final argument, vSendEmail,
            ' comes back to the callback as voRes.UserState.
            loRipContext.EditProjectSpecificUser(prProjectID, _
                                                 Me.Email, _
                                                 Me.ExpirationDate, _
                                                 AddressOf SaveUserCompleted, _
                                                 vSendEmail)
        End If
    End Sub

    Private Sub SaveUserCompleted(ByVal voRes As InvokeOperation(Of Boolean))
        Me.CompleteLoading()
        If Not voRes.HasError Then
            ' UserState holds the vSendEmail flag. True emails the account information for this
            ' project; False returns to the project's user list.
            If CBool(voRes.UserState) Then
                Me.EmailAccountInformation(prProjectID)
            Else
                Me.Navigator.OnShowProjectSpecificUsers(prProjectID)
            End If
        Else
            Me.HandleError(voRes.Error, My.Resources.QMStrings.String21)
            voRes.MarkErrorAsHandled()
        End If
    End Sub

    Private Function CanSaveUser() As Boolean
        Dim lnRes As Boolean = False

        ' Only the expiration rule applies here, while the add view also checks the email and
        ' password. Example: UserAccountExpires True with no ExpirationDate gives False.
        If Me.UserAccountExpires = False OrElse (Me.UserAccountExpires And Me.ExpirationDate.HasValue) Then
            lnRes = True
        End If
        Return lnRes
    End Function

    Private Sub DeleteUser()
        Dim lnRes As MessageBoxResult
        ' The confirmation text embeds the current email. lnRes is compared after the call
        ' returns, so deletion continues only when it holds OK.
        Me.Navigator.OnShowMessageWithResult(String.Format(My.Resources.QMStrings.String61, Me.Email), "Project Specific User", lnRes)
        If lnRes = Windows.MessageBoxResult.OK Then
            If Me.StartLoading Then
                ' The delete is keyed by project ID and user ID. On success the view shows that
                ' project's user list; a failure is passed to HandleError and marked handled, and
                ' the view stays put.
                Me._BApp.DataWS.CreateProgramAccessConnection.DeleteProjectSpecificUser(Me.prProjectID, Me.prUserID, _
                                                                                        Sub(voRes As InvokeOperation(Of Boolean))
                                                                                            Me.CompleteLoading()
                                                                                            If Not voRes.HasError Then
                                                                                                Me.Navigator.OnShowProjectSpecificUsers(prProjectID)
                                                                                            Else
                                                                                                Me.HandleError(voRes.Error, "User Deleted")
                                                                                                voRes.MarkErrorAsHandled()
                                                                                            End If
                                                                                        End Sub, Nothing)
            End If
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        Me.Terminate()

    End Sub

End Class
