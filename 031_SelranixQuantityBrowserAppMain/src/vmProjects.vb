' Backs the projects page. On first initialization it loads the recent, all and finished project
' lists and exposes each as an observable collection. Each load pairs StartLoading with
' CompleteLoading, replaces its collection only on success and routes errors through HandleError.
' Choosing a project makes it the data service's current project. It then either navigates
' straight to it or, when TEMPPI_TUOTANTO is set, loads the budget project and runs letter-value
' calculations for the Scheduling, Procurement and Budget libraries in turn, navigating when that
' chain ends. A remove command works on the selected finished project after the user confirms,
' then reloads every list.
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

Public Class vmProjects
    Inherits vmPageBase
    ''' <summary>
    ''' Raised only after a successful recent-projects load, once RecentProjects has been replaced;
    ''' the argument is the count of result.Entities.
    ''' </summary>
    Public Event RecentProjectsLoaded(ByVal vCount As Int32)

    ''' <summary>
    ''' Makes Initialize run its three loads once per instance, so later InitializeWithParams calls
    ''' reuse the loaded lists.
    ''' </summary>
    Dim prInitialized As Boolean = False

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        ' Commands must be wired before the view binds to them, so WireCommands runs in the
        ' constructor rather than in Initialize.
        MyBase.New(My.Resources.UIStrings.Projects_Header, voBApp)

        WireCommands()

        Me.BusyText = My.Resources.UIStrings.BusyIndicator_PleaseWait

    End Sub

    Private Sub Initialize()
        If prInitialized Then Exit Sub

        ' Ensimmäinen päivitys
        Me.LoadRecentProjects()
        Me.LoadAllProjects()
        Me.LoadFinishedProjects()
        prInitialized = True
    End Sub

    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        ' CheckParams returns True here, so every call reaches Initialize, and its guard stops
        ' repeat loads.
        If CheckParams(voParams, voSessionCache) Then Me.Initialize()
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Return True
    End Function

#Region "Commands"
    Private Sub WireCommands()
        ' The users command can always execute; whether it is shown is decided separately by
        ' ShowUsersCommand.
        Me._UsersCommand = New RelayCommand(Sub() Me.Navigator.OnShowNormalUsers(), Function() True)

        ' Can execute only with a finished project selected, and then only for an administrator or
        ' when that project reports IsOwner. The SelectedFinishedProject setter re-raises
        ' CanExecuteChanged so the button follows the selection.
        Me._RemoveFinishedCommand = New RelayCommand(Sub() Me.RemoveFinished(), _
                                                     Function()
                                                         Dim Tulos = False
                                                         If Not IsNothing(Me.SelectedFinishedProject) Then
                                                             If Me._BApp.DataWS.UserRole = Server.UserRoleEnum.Administrator Then
                                                                 Tulos = True
                                                             Else
                                                                 Tulos = Me.SelectedFinishedProject.IsOwner
                                                             End If
                                                         End If

                                                         Return Tulos
                                                     End Function)
    End Sub

    Public Overridable ReadOnly Property RemoveFinishedCommand As System.Windows.Input.ICommand
        Get
            Return Me._RemoveFinishedCommand
        End Get
    End Property
    ''' <summary>
    ''' Filled once by WireCommands; the SelectedFinishedProject setter also uses it to refresh the
    ''' command's enabled state.
    ''' </summary>
    Protected _RemoveFinishedCommand As RelayCommand


#End Region

#Region "Project Lists"

    ''' <summary>
    ''' If StartLoading returns False nothing is requested and RecentProjects keeps its previous
    ''' value.
    ''' </summary>
    Private Sub LoadRecentProjects()

        ' Projektit
        If Not Me.StartLoading Then Exit Sub

        Dim RecentResult = Sub(result As LoadOperation(Of ProjectBasicData))
                               ' CompleteLoading runs first in the callback, on success and on
                               ' error alike, so every load that StartLoading accepted is
                               ' balanced.
                               Me.CompleteLoading()

                               If Not result.HasError Then
                                   ' A new collection is assigned rather than the old one being
                                   ' refilled, so the property setter notifies bindings of the
                                   ' whole list at once.
                                   Me.RecentProjects = New ObjectModel.ObservableCollection(Of ProjectBasicData)(result.AllEntities.Cast(Of ProjectBasicData)())
                                   RaiseEvent RecentProjectsLoaded(result.Entities.Count)
                               Else
                                   Me.HandleError(result.Error, "Recent Projects")
                                   ' Marking the error handled after HandleError keeps the failed
                                   ' load operation from being raised again as an unhandled error.
                                   result.MarkErrorAsHandled()
                               End If
                           End Sub

        ' The TEMPPI_TUOTANTO flag picks the budget connection instead of the normal one. Both run
        ' the same recent-projects query with the same callback.
        If TEMPPI_TUOTANTO = False Then
            Dim oContext = Me._BApp.DataWS.CreateConnection
            oContext.Load(Of ProjectBasicData)(oContext.GetRecentProjectsQuery, RecentResult, Nothing)
        Else
            ' Budget production server connection
            Dim oContext = Me._BApp.DataWS.CreateBudgetConnection
            oContext.Load(Of ProjectBasicData)(oContext.GetRecentProjectsQuery, RecentResult, Nothing)
        End If

    End Sub

    Private Sub LoadAllProjects()

        ' Projektit
        If Not Me.StartLoading Then Exit Sub

        Dim AllResult = Sub(result As LoadOperation(Of ProjectBasicData))
                            Me.CompleteLoading()
                            If Not result.HasError Then
                                Me.AllProjects = New ObjectModel.ObservableCollection(Of ProjectBasicData)(result.AllEntities.Cast(Of ProjectBasicData)())
                            Else
                                Me.HandleError(result.Error, "All Projects")
                                result.MarkErrorAsHandled()
                            End If
                        End Sub

        If TEMPPI_TUOTANTO = False Then
            ' This context comes from the application-wide bus (clsApp.QBApp.QBAppBus) rather than
            ' from the _BApp instance passed to the constructor.
            Dim oContext = clsApp.QBApp.QBAppBus.DataWS.CreateConnection
            oContext.Load(Of ProjectBasicData)(oContext.GetProjectsQuery, AllResult, Nothing)
        Else
            ' Budget production server connection
            Dim oContext = Me._BApp.DataWS.CreateBudgetConnection
            oContext.Load(Of ProjectBasicData)(oContext.GetProjectsQuery, AllResult, Nothing)
        End If
    End Sub

    Private Sub LoadFinishedProjects()

        ' While TEMPPI_TUOTANTO is set, finished projects are never loaded, and
        ' ShowFinishedProjects returns False to match. This exit comes before StartLoading, so no
        ' loading count is left open.
        If TEMPPI_TUOTANTO = True Then Exit Sub

        ' Projektit
        If Not Me.StartLoading Then Exit Sub

        Dim FinResult = Sub(result As LoadOperation(Of ProjectBasicData))
                            Me.CompleteLoading()
                            If Not result.HasError Then
                                Me.FinishedProjects = New ObjectModel.ObservableCollection(Of ProjectBasicData)(result.AllEntities.Cast(Of ProjectBasicData)())
                            Else
                                Me.HandleError(result.Error, "Finished Projects")
                                result.MarkErrorAsHandled()
                            End If
                        End Sub

        Dim oContext = clsApp.QBApp.QBAppBus.DataWS.CreateConnection
        oContext.Load(Of ProjectBasicData)(oContext.GetFinishedProjectsQuery, FinResult, Nothing)
    End Sub

    ' Projektilistat
    Public Property AllProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)
        Get
            Return Me._AllProjects
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of ProjectBasicData))
            Me.SetValueAndNotify(Me._AllProjects, value, NameOf(AllProjects))
        End Set
    End Property
    Private _AllProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)

    Public Property RecentProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)
        Get
            Return Me._RecentProjects
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of ProjectBasicData))
            Me.SetValueAndNotify(Me._RecentProjects, value, NameOf(RecentProjects))
        End Set
    End Property
    Private _RecentProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)

    Public Property FinishedProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)
        Get
            Return Me._FinishedProjects
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of ProjectBasicData))
            Me.SetValueAndNotify(Me._FinishedProjects, value, NameOf(FinishedProjects))
        End Set
    End Property
    Private _FinishedProjects As ObjectModel.ObservableCollection(Of ProjectBasicData)

    '' Projektin valinta projektilistasta
    Public Property SelectedProject As Object
        Get
            Return Me._SelectedProject
        End Get
        Set(ByVal value As Object)
            ' Assigning Nothing is ignored: the previous selection stays stored and no navigation
            ' or calculation starts.
            If value Is Nothing Then Exit Property

            Me._SelectedProject = value

            ' The value must be a ProjectBasicData, because CType throws on any other type. The
            ' same object becomes the data service's CurrentProject, and its ProjectID drives the
            ' rest of the setter.
            Me._BApp.DataWS.CurrentProject = CType(Me.SelectedProject, ProjectBasicData)

            Dim CurrentProjectID = Me._BApp.DataWS.CurrentProject.ProjectID

            ' On the budget side, navigation is deferred until UpdateLetterValues finishes its
            ' calculation chain. Otherwise the project opens at once.
            If TEMPPI_TUOTANTO Then
                ' Ensin päivitellään tarjous yritykselle kirjainarvot, sitten navigoidaan projektiin...
                ' Start the calculating chain
                Me.UpdateLetterValues(CurrentProjectID)
            Else
                NavigateToProject(CurrentProjectID)
            End If

        End Set
    End Property
    Private _SelectedProject As Object

    ''' <summary>
    ''' Counts CalculateLetterValues calls still in flight. It goes up before each call and down in
    ''' its callback, and the chain navigates only when it is back to zero.
    ''' </summary>
    Private prIsUpdating As Int32 = 0   ' Counter

    Private Sub UpdateLetterValues(ByVal vProjectID As Int32)
        ' Ladataan projektin tiedot
        LoadBudgetProject(vProjectID,
                          Sub(ByVal voProject As Model.BudgetProjectInfo)
                              ' A project that cannot be found shows a message and reloads all
                              ' three lists in place of navigating. The chain always starts at
                              ' Scheduling.
                              If voProject IsNot Nothing Then
                                  CalculateLetterValuesChained(voProject, LetterLibraryType.Scheduling)
                              Else
                                  Me.Navigator.OnShowMessage(My.Resources.UIStrings.String17, My.Resources.ProdStrings.Title)

                                  Me.LoadAllProjects()
                                  Me.LoadFinishedProjects()
                                  Me.LoadRecentProjects()
                              End If
                          End Sub)
    End Sub

    Private Sub LoadBudgetProject(ByVal vProjectID As Int32,
                                  ByVal voCallback As System.Action(Of Model.BudgetProjectInfo))

        ' When StartLoading returns False the callback is never invoked, so the selection chain
        ' stops silently.
        If Me.StartLoading() Then
            Dim LoadRecentProjects As BudgetContext = Me._BApp.DataWS.CreateBudgetConnection
            LoadRecentProjects.Load(LoadRecentProjects.GetProjectInfoQuery(vProjectID),
                                    Sub(voResult As LoadOperation(Of Model.BudgetProjectInfo))
                                        If Not voResult.HasError Then
                                            If voCallback IsNot Nothing Then
                                                ' The callback gets the first entity returned, or
                                                ' Nothing when the query returns none. On a load
                                                ' error it is not invoked at all.
                                                Dim oProject = voResult.AllEntities.Cast(Of Model.BudgetProjectInfo).FirstOrDefault
                                                voCallback.Invoke(oProject)
                                            End If
                                        Else
                                            Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                            voResult.MarkErrorAsHandled()
                                        End If
                                        ' Unlike the list loaders, CompleteLoading runs after the
                                        ' callback, so the busy state stays on while the callback
                                        ' starts the next request.
                                        Me.CompleteLoading()
                                    End Sub, Nothing)
        End If
    End Sub

    Private Sub CalculateLetterValuesChained(ByVal voProject As Model.BudgetProjectInfo,
                                             ByVal vLetterLibraryType As LetterLibraryType)
        ' A missing or non-positive library ID for this type skips the server calls and moves
        ' straight to the next step of the chain.
        Dim vLibID As Int32? = voProject.GetLetterLibraryID(vLetterLibraryType)


        If vLibID IsNot Nothing AndAlso vLibID > 0 Then
            If Me.StartLoading Then
                Dim oContext = Me._BApp.DataWS.CreateBudgetConnection
                ' First asks the server whether this library needs recalculation. Only a True
                ' answer leads to CalculateLetterValues; False or an error continues the chain
                ' from this callback.
                oContext.GetCalculateLetterValues(vLibID.Value,
                                                  Sub(voResult As InvokeOperation(Of Boolean))
                                                      Dim bContinue = True
                                                      If Not voResult.HasError Then
                                                          If voResult.Value Then
                                                              ' Once a calculation is issued, the inner callback
                                                              ' takes over continuing the chain, so this outer
                                                              ' callback must not continue it a second time.
                                                              bContinue = False
                                                              Me.BusyText = My.Resources.UIStrings.String11
                                                              ' This is a second StartLoading on top of the outer
                                                              ' one. It is balanced by the CompleteLoading in the
                                                              ' inner callback, and the outer CompleteLoading
                                                              ' below balances the first.
                                                              If Me.StartLoading Then
                                                                  ' Start updating
                                                                  Me.prIsUpdating += 1
                                                                  oContext.CalculateLetterValues(vLibID.Value,
                                                                                                 Sub(voCalcResult As InvokeOperation)
                                                                                                     ' CallBack: LetterValuesChained
                                                                                                     Me.prIsUpdating -= 1

                                                                                                     ' A failed calculation is reported but does not stop
                                                                                                     ' the chain; the next library is still processed.
                                                                                                     If voCalcResult.HasError Then
                                                                                                         Me.HandleError(voCalcResult.Error, My.Resources.ProdStrings.Title)
                                                                                                         voCalcResult.MarkErrorAsHandled()
                                                                                                     End If

                                                                                                     Me.CompleteLoading()

                                                                                                     ' Jatketaan projektien kirjainarvojen päivityksiä tai hypätään EstimationDetailsiin...
                                                                                                     Me.ContinueLetterValuesChainOrNavigate(voProject, vLetterLibraryType)
                                                                                                 End Sub, Nothing)
                                                              End If
                                                          End If
                                                      Else
                                                          Me.HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                          voResult.MarkErrorAsHandled()
                                                      End If

                                                      ' If the nested StartLoading returned False,
                                                      ' bContinue is already False and no calculation was
                                                      ' issued, so the chain ends here without navigating.
                                                      If bContinue Then Me.ContinueLetterValuesChainOrNavigate(voProject, vLetterLibraryType)
                                                      Me.CompleteLoading()
                                                  End Sub, Nothing)
            End If
        Else
                ' Jatketaan muita kirjainpäivityksiä..
                Me.ContinueLetterValuesChainOrNavigate(voProject, vLetterLibraryType)
        End If
    End Sub

    Private Sub ContinueLetterValuesChainOrNavigate(ByVal voProject As Model.BudgetProjectInfo,
                                                    ByVal vLetterLibraryType As LetterLibraryType)
        ' Budget is the last step. Starting from Scheduling, the calls run Scheduling, then
        ' Procurement, then Budget, and only after Budget has been handled does navigation happen.
        Select Case vLetterLibraryType
            Case LetterLibraryType.Budget
                ' Navigation waits for prIsUpdating to reach zero. Each calculation's callback
                ' decrements the counter before calling here, so in a normal chain the counter is
                ' zero at this point.
                If Me.prIsUpdating = 0 Then Me.NavigateToProject(voProject.ProjectID)
            Case Else
                Me.CalculateLetterValuesChained(voProject, Me.GetNextLetterLibraryType(vLetterLibraryType))
        End Select
    End Sub

    ' Palauttaa seuraavan LetterLibaryTypen ketjutukseen
    Private Function GetNextLetterLibraryType(ByVal vCurrentType As LetterLibraryType) As LetterLibraryType
        ' Maps Scheduling to Procurement and Procurement to Budget. Any other value maps to
        ' Normal.
        Select Case vCurrentType
            Case LetterLibraryType.Scheduling : Return LetterLibraryType.Procurement
            Case LetterLibraryType.Procurement : Return LetterLibraryType.Budget
            Case Else : Return LetterLibraryType.Normal
        End Select
    End Function

    ''' <summary>
    ''' Bound by the busy indicator. It starts as the please-wait text and switches to another
    ''' resource string once a letter-value calculation begins.
    ''' </summary>
    Public Property BusyText As String
        Get
            Return Me._BusyText
        End Get

        Set(ByVal value As String)
            Me.SetValueAndNotify(Me._BusyText, value, NameOf(BusyText))
        End Set
    End Property
    Private _BusyText As String


    Public Property SelectedFinishedProject As Model.ProjectBasicData
        Get
            Return Me._SelectedFinishedProject
        End Get
        Set(ByVal value As Model.ProjectBasicData)
            ' The extra action re-raises CanExecuteChanged on the remove command, so clearing or
            ' changing the selection updates its enabled state.
            Me.SetValueAndNotify(Me._SelectedFinishedProject, value, System.Reflection.MethodBase.GetCurrentMethod.Name,
                                 Sub()
                                     Me._RemoveFinishedCommand.RaiseCanExecuteChanged()
                                 End Sub)
        End Set
    End Property
    Private _SelectedFinishedProject As Model.ProjectBasicData

    ''' <summary>
    ''' Mirrors the early exit in LoadFinishedProjects: the finished list is hidden exactly when it
    ''' is never loaded.
    ''' </summary>
    Public ReadOnly Property ShowFinishedProjects As Boolean
        Get
            ' Temporarily removed
            If TEMPPI_TUOTANTO Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ' Temporarily here: Show Users Tab
    Public ReadOnly Property ShowUsersCommand As Boolean
        Get
            ' True only for the Administrator role. The users command's own can-execute test
            ' always returns True, so this property is what limits access.
            Return (Me._BApp.DataWS.UserRole = Server.UserRoleEnum.Administrator) ' Only for special useronly
        End Get
    End Property


#End Region

#Region "NavigateToProject"
    Private Sub NavigateToProject(ByVal vProjectID As Int32)
        Me.Navigator.OnShowProject(vProjectID)
    End Sub
#End Region

#Region "Finished projects"

    Private Sub RemoveFinished()
        ' A message is shown when nothing is selected; the command's can-execute test normally
        ' prevents reaching this branch.
        If IsNothing(Me.SelectedFinishedProject) Then
            Me.Navigator.OnShowMessage(My.Resources.QMStrings.String84, My.Resources.QMStrings.String86)
            Exit Sub
        End If

        Dim Res As Windows.MessageBoxResult
        ' The dialog result is read from Res afterwards, and only OK goes on to change the
        ' project.
        Navigator.OnShowMessageWithResult(My.Resources.QMStrings.String85, My.Resources.QMStrings.String86, Res)

        If Res = Windows.MessageBoxResult.OK Then
            ' Start
            If Not Me.StartLoading Then Exit Sub
            ' Calls SetProjectFinished with False for the selected project's ID, using the
            ' application-wide bus's normal connection.
            clsApp.QBApp.QBAppBus.DataWS.CreateConnection.SetProjectFinished(Me.SelectedFinishedProject.ProjectID, False,
                                                                      Sub(voRes As InvokeOperation(Of Boolean))
                                                                          Me.CompleteLoading()
                                                                          If Not voRes.HasError Then
                                                                              ' On success, all three lists are reloaded so the
                                                                              ' project moves between them. Clearing the selection
                                                                              ' afterwards disables the remove command through the
                                                                              ' setter's CanExecuteChanged action.
                                                                              Me.LoadFinishedProjects()
                                                                              Me.LoadAllProjects()
                                                                              Me.LoadRecentProjects()

                                                                              Me.SelectedFinishedProject = Nothing
                                                                          Else
                                                                              Me.HandleError(voRes.Error, My.Resources.QMStrings.String86)
                                                                              voRes.MarkErrorAsHandled()
                                                                          End If
                                                                      End Sub, Nothing)
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Adds no cleanup of its own; all disposal is left to vmPageBase.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

End Class
