' Backs a ribbon page for one project. Navigation parameters supply a project ID, and from it the
' page loads the project's info asynchronously, makes it the shared current project when the ID
' differs, and sets the header, breadcrumb and schedule button image. Each browse command first
' records the project in the recent-projects list through a server call. It then opens schedule,
' procurement or budget management, or letter library selection when the project has no library ID
' above zero. StartLoading and CompleteLoading bracket every server call, and a False from
' StartLoading makes that step return without acting. InitializeWithParams has to run before the
' browse commands are useful, since they read prProjectID and Project.
Imports System.Windows
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

Public Class vmProductionProject
    Inherits vmRibbonPageBase
    Implements IProjectBasicInfo

    ''' <summary>
    ''' The base class gets the page title from a resource string. The commands are wired here, so
    ''' the command properties already return objects when the view binds.
    ''' </summary>
    Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String20, voBApp)
        WireCommands()
    End Sub


#Region "IS_DISPOSABLE"
    ''' <summary>
    ''' Releases each command through TerminateCommand and drops the loaded project. Dispose calls
    ''' this before handing on to the base class.
    ''' </summary>
    Private Sub Terminate()
        TerminateCommand(BrowseScheduleLibraryCommand)
        TerminateCommand(BrowseBudgetCommand)
        TerminateCommand(BrowseCompareCommand)
        TerminateCommand(BrowseOtherCommand)
        TerminateCommand(BrowseProcurementCommand)
        TerminateCommand(BreadCrumb1Command)


        _Project = Nothing
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Terminate()
        MyBase.Dispose(disposing)
    End Sub

#End Region

    ''' <summary>
    ''' The lambdas capture Me, so prProjectID and Me.Project are read when a command runs, not when
    ''' it is wired. The commands therefore act on the project that LoadProject sets later.
    ''' </summary>
    Private Sub WireCommands()
        'Buttons

        _BrowseScheduleLibraryCommand = New RelayCommand(Sub() SaveToRecentProjectsAndNavigate(prProjectID, Sub() NavigateToScheduleManagement(Me.Project), Me.Project))
        _BrowseProcurementCommand = New RelayCommand(Sub() SaveToRecentProjectsAndNavigate(prProjectID, Sub() NavigateToProcurementManagement(Me.Project), Me.Project))
        _BrowseBudgetCommand = New RelayCommand(Sub() SaveToRecentProjectsAndNavigate(prProjectID, Sub() NavigateToBudgetManagement(Me.Project), Me.Project))
        _BrowseOtherCommand = New RelayCommand(Sub() MessageBox.Show("Not Implemented: Other"), Function() True)
        _BrowseCompareCommand = New RelayCommand(Sub() MessageBox.Show("Not Implemented: Compare"), Function() True)
        ' The breadcrumb leads back to the project list.
        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects(), Function() True)
    End Sub

#Region "CommandParams"
    Private _Project As BudgetProjectInfo
    ''' <summary>
    ''' Filled by CheckParams from the navigation parameters and zero until then. LoadProject and
    ''' the recent-projects call both use it.
    ''' </summary>
    Private prProjectID As Integer


    ''' <summary>
    ''' Image path for the schedule button; LoadProject sets it from the project's lock state.
    ''' </summary>
    Private _ScheduleButtonImage As String

    Private _BrowseScheduleLibraryCommand As RelayCommand
    Private _BrowseProcurementCommand As RelayCommand
    Private _BrowseBudgetCommand As RelayCommand
    Private _BrowseOtherCommand As RelayCommand
    Private _BrowseCompareCommand As RelayCommand

#End Region

#Region "Properties"

    Public Property ScheduleButtonImage() As String
        Get
            Return _ScheduleButtonImage
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_ScheduleButtonImage, value, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Set
    End Property

#End Region

#Region "Private Methods"

    Private Sub Initialize()
        LoadProject(prProjectID)

    End Sub

    ''' <summary>
    ''' Queries project info by ID and uses the first entity returned. An empty result or a server
    ''' error sends the user back to the project list after a message.
    ''' </summary>
    Private Sub LoadProject(ByVal vProjectID As Integer)
        If Not StartLoading() Then Return
        Dim loContext = _BApp.DataWS.CreateBudgetConnection()
        loContext.Load(loContext.GetProjectInfoQuery(vProjectID),
            Sub(voResult)
                ' Every branch calls CompleteLoading, so the loading state opened by StartLoading
                ' is released whatever the outcome.
                If Not voResult.HasError Then
                    If voResult.Entities.Count > 0 Then
                        Project = voResult.Entities.First
                        ' CurrentProject is replaced only when its ID differs, and the new
                        ' ProjectBasicData copies just ID, number, version and name.
                        If Not _BApp.DataWS.IsCurrentProjectSame(Project.ProjectID) Then
                            _BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = Project.ProjectID, .ProjectNumber = Project.ProjectNumber, .Version = Project.Version, .Name = Project.Name}
                        End If
                        BreadCrumb1Text = My.Resources.ProdStrings.String21
                        ' The header is built from CurrentProject after the update above, so it
                        ' names the project just loaded.
                        HeaderText = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)
                        'Make sure Schedule Library isn't locked
                        If Project.ScheduleLocked Then
                            ' Component paths inside the AppMain assembly: the lock variant is
                            ' used when the schedule library is locked.
                            ScheduleButtonImage = "/Selranix.QuantityBrowser.AppMain;component/Images/Carousel/browse_schedule_lock.png"
                        Else
                            ScheduleButtonImage = "/Selranix.QuantityBrowser.AppMain;component/Images/Carousel/browse_schedule.png"
                        End If

                        CompleteLoading()
                    Else
                        CompleteLoading()
                        Navigator.OnShowMessage(My.Resources.ProdStrings.String22, My.Resources.ProdStrings.Title)
                        Navigator.OnShowProjects()
                    End If
                Else
                    CompleteLoading()
                    HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                    ' With RIA Services, an operation error that is not marked handled is raised
                    ' as an exception, so it is marked right after HandleError reports it.
                    voResult.MarkErrorAsHandled()
                    Navigator.OnShowProjects()
                End If
            End Sub, Nothing)
    End Sub

#End Region


#Region "OVERRIDES"

    ''' <summary>
    ''' An invalid parameter set gives the same message and return to the project list as an empty
    ''' load result.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            'Go back to loading project screen
            Navigator.OnShowMessage(My.Resources.ProdStrings.String22, My.Resources.ProdStrings.Title)
            Navigator.OnShowProjects()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when TryParseProjectID succeeds. On failure prProjectID keeps whatever
    ''' value it had.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim vnProjectID As Integer
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, vnProjectID) Then
            prProjectID = vnProjectID
            Return True
        End If
        Return False
    End Function

#End Region

#Region "IProjectBasicInfo Interface"

    Public Property Project() As BudgetProjectInfo
        Get
            Return _Project
        End Get
        Set(ByVal value As BudgetProjectInfo)
            ' The callback raises change notifications for Project and every property derived from
            ' it, so bindings read them again. It also asks the schedule command to re-evaluate
            ' whether it can run. The Nothing check covers a call before the command exists.
            SetValueAndNotify(_Project, value, "Project",
            Sub()
                NotifyPropertyChanged("Project")
                NotifyPropertyChanged("CreationDate")
                NotifyPropertyChanged("IsFinished")
                NotifyPropertyChanged("Name")
                NotifyPropertyChanged("ProjectNumber")
                NotifyPropertyChanged("Version")

                If _BrowseScheduleLibraryCommand IsNot Nothing Then
                    _BrowseScheduleLibraryCommand.RaiseCanExecuteChanged()
                End If
            End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string while no project is loaded. Otherwise the date is formatted with the
    ''' current culture's short date pattern.
    ''' </summary>
    Public ReadOnly Property CreationDate() As String Implements IProjectBasicInfo.CreationDate
        Get
            Dim vsResult As String = String.Empty
            If Project IsNot Nothing Then
                vsResult = Project.CreationDate.Value.ToShortDateString
            End If
            Return vsResult
        End Get
    End Property

    Public ReadOnly Property HasOwnerRights() As Boolean Implements IProjectBasicInfo.HasOwnerRights
        Get
            Return False 'Dashboard doesn't need this
        End Get
    End Property

    Public Property IsFinished() As Boolean Implements IProjectBasicInfo.IsFinished
        Get
            Return False 'Dashboard doesn't need this
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Like the other derived getters, returns an empty string until a project is loaded.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IProjectBasicInfo.Name
        Get
            Dim vsResult As String = String.Empty
            If Project IsNot Nothing Then
                vsResult = Project.Name
            End If
            Return vsResult
        End Get
    End Property

    Public ReadOnly Property ProjectNumber() As String Implements IProjectBasicInfo.ProjectNumber
        Get
            Dim vsResult As String = String.Empty
            If Project IsNot Nothing Then
                vsResult = Project.ProjectNumber
            End If
            Return vsResult
        End Get
    End Property


    Public ReadOnly Property Version() As String Implements IProjectBasicInfo.Version
        Get
            Dim vsResult As String = String.Empty
            If Project IsNot Nothing Then
                vsResult = Project.Version
            End If
            Return vsResult
        End Get
    End Property
#End Region


#Region "Commands"

    ''' <summary>
    ''' Each command property exposes its field as ICommand for view binding.
    ''' </summary>
    Public ReadOnly Property BrowseScheduleLibraryCommand() As System.Windows.Input.ICommand
        Get
            Return _BrowseScheduleLibraryCommand
        End Get
    End Property
    Public ReadOnly Property BrowseProcurementCommand() As System.Windows.Input.ICommand
        Get
            Return _BrowseProcurementCommand
        End Get
    End Property
    Public ReadOnly Property BrowseBudgetCommand() As System.Windows.Input.ICommand
        Get
            Return _BrowseBudgetCommand
        End Get
    End Property
    Public ReadOnly Property BrowseOtherCommand() As System.Windows.Input.ICommand
        Get
            Return _BrowseOtherCommand
        End Get
    End Property
    Public ReadOnly Property BrowseCompareCommand() As System.Windows.Input.ICommand
        Get
            Return _BrowseCompareCommand
        End Get
    End Property

#End Region


#Region "Navigation"

    Private Sub NavigateToScheduleManagement(ByVal voProject As BudgetProjectInfo)
        ' A library ID must be present and above zero to open management directly. Otherwise
        ' the user picks a schedule library first; with no project loaded yet nothing happens.
        If (voProject IsNot Nothing) AndAlso (voProject.SchedulingLetterLibrary.HasValue) AndAlso (voProject.SchedulingLetterLibrary.Value > 0) Then
            ' The snapshot check is a server call, so it sits inside the loading bracket.
            ' CompleteLoading at the end of the callback runs after either navigation or an error.
            ' For example, a library value of 0 or no value skips this block and opens library
            ' selection instead.
            If Not StartLoading() Then Return
            Dim loContext As BudgetContext = _BApp.DataWS.CreateBudgetConnection()
            ' The server reports whether the project's location snapshot changed. True opens the
            ' snapshot dialog, and False opens schedule management directly with the library ID.
            loContext.GetLocationSnapshotChanged(voProject.ProjectID,
                Sub(result)
                    If Not result.HasError Then
                        If result.Value Then
                            'Snapshot changed, popup dialog to pick snapshot
                            Navigator.OnShowProjectLocationSnapshotChanged(voProject.ProjectID, voProject.SchedulingLetterLibrary.Value, LetterLibraryType.Scheduling)
                        Else
                            'Snapshot unchanged, navigate directly to management screen
                            Navigator.OnShowScheduleManagement(voProject.ProjectID, voProject.SchedulingLetterLibrary.Value)
                        End If
                    Else
                        HandleError(result.Error, My.Resources.ProdStrings.Title)
                        result.MarkErrorAsHandled()
                    End If
                    CompleteLoading()
                End Sub, Nothing)


        ElseIf voProject IsNot Nothing Then
            'Need to pick letter
            Me.Navigator.OnShowLetterLibrarySelection(voProject.ProjectID, LetterLibraryType.Scheduling)
        End If

    End Sub


    ''' <summary>
    ''' Resets a shared page parameter of procurement management before any navigation, even when
    ''' voProject is Nothing. No server call is made here. For example, ProcurementLetterLibrary 7
    ''' opens management with library 7, while 0 or no value opens Procurement library selection.
    ''' </summary>
    Private Sub NavigateToProcurementManagement(ByVal voProject As BudgetProjectInfo)
        vmProcurementManagement.ResetLoadedQuantitySourceTypePageParameter()
        If (voProject IsNot Nothing) AndAlso (voProject.ProcurementLetterLibrary.HasValue) AndAlso (voProject.ProcurementLetterLibrary.Value > 0) Then
            Navigator.OnShowProcurementManagement(voProject.ProjectID, voProject.ProcurementLetterLibrary.Value)
        ElseIf voProject IsNot Nothing Then
            'Need to pick letter
            Navigator.OnShowLetterLibrarySelection(voProject.ProjectID, LetterLibraryType.Procurement)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as procurement: the reset always runs, and a budget library ID above zero goes
    ''' straight to management. Otherwise Budget library selection opens, or nothing happens when no
    ''' project is loaded.
    ''' </summary>
    Private Sub NavigateToBudgetManagement(ByVal voProject As BudgetProjectInfo)
        vmBudgetManagement.ResetLoadedQuantitySourceTypePageParameter()
        'Simply navigate to the page and pass that LetterLibraryID.
        If (voProject IsNot Nothing) AndAlso (voProject.BudgetLetterLibrary.HasValue) AndAlso (voProject.BudgetLetterLibrary.Value > 0) Then
            Navigator.OnShowBudgetManagement(voProject.ProjectID, voProject.BudgetLetterLibrary.Value)
        ElseIf voProject IsNot Nothing Then
            'Need to pick letter
            Navigator.OnShowLetterLibrarySelection(voProject.ProjectID, LetterLibraryType.Budget)
        End If
    End Sub

    ''' <summary>
    ''' Navigation waits for the server to record the project as recent, and the action is invoked
    ''' only inside the callback. If StartLoading refuses, the click is dropped and nothing happens.
    ''' </summary>
    Private Sub SaveToRecentProjectsAndNavigate(ByVal vProjectID As Integer, ByVal voNavigationSub As Action(Of BudgetProjectInfo), ByVal voProject As BudgetProjectInfo)
        If StartLoading() Then
            Dim loContext As BudgetContext = Me._BApp.DataWS.CreateBudgetConnection
            loContext.AddToRecentProjects(vProjectID, Sub(voRes)
                                                          ' CompleteLoading runs before the navigation action.
                                                          ' The schedule path's action calls StartLoading
                                                          ' again for its own server call.
                                                          CompleteLoading()
                                                          Dim vbContinue As Boolean = True
                                                          If voRes.HasError Then
                                                              ' On a save error, HandleError's return value
                                                              ' decides whether navigation still goes ahead.
                                                              vbContinue = HandleError(voRes.Error, "Save Recent")
                                                              voRes.MarkErrorAsHandled()
                                                          End If
                                                          If vbContinue Then
                                                              voNavigationSub.Invoke(voProject)
                                                          End If
                                                      End Sub, Nothing)
        End If
    End Sub

#End Region

    Public ReadOnly Property SetFinishedCommand As System.Windows.Input.ICommand Implements IProjectBasicInfo.SetFinishedCommand
        Get
            Return Nothing
        End Get
    End Property

End Class
