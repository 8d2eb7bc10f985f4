' Drives a page for copying letter connections from another project's letter library into the
' current project's library of the same type. Navigation parameters supply the destination
' project, its letter library ID and the library type. Initialize runs CheckAllUndoneProcedures
' and then loads the project info. From there the page either returns to the connect page, when a
' scheduling library's schedule is locked, or lists candidate source projects for that library
' type. The user picks SelectedProject and fires one of two copy commands. Copy then chains three
' server calls: source project info, a calculation check, and the copy itself, each bracketed by
' StartLoading and CompleteLoading.
Imports System.Collections.ObjectModel
Imports System.Windows.Input
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

Public Class vmCopyLetterConnections
    Inherits vmPageBase

#Region "Private Variables"
    'Private Variables
    Private prProjectLetterLibraryID As Integer  'From ProjectConnect
    Private prProjectID As Integer ' From ProjectConnect
    Private prLetterLibraryType As LetterLibraryType  'From ProjectConnect
    ''' <summary>
    ''' Filled by LoadProjectInfo; its ProjectID, ProjectNumber, Version and Name refresh the app's
    ''' current project, and ScheduleLocked decides whether copying is allowed.
    ''' </summary>
    Private proProjectInfo As BudgetProjectInfo 'Neccessaey to check if project is locked
#End Region

#Region "Public Vars"
    'Exposed Variables

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        ' The base page receives a string resource and the application bus; _BApp and Navigator
        ' used below come from that base.
        MyBase.New(My.Resources.ProdStrings.String29, voBApp)

        'Initialize Commands
        WireCommands()
        ' Starts unchecked, so a copy leaves out source locations until the bound property is set;
        ' the value is read only when the server copy is invoked.
        UseSourceLocations = False
    End Sub

    ''' <summary>
    ''' Releases all four commands created in WireCommands; Dispose calls this before the base
    ''' dispose runs.
    ''' </summary>
    Public Sub Terminate()
        'Terminate Commands
        TerminateCommand(CopyToAllCommand)
        TerminateCommand(CopyToUnassignedCommand)

        TerminateCommand(BreadCrumb1Command)
        TerminateCommand(BreadCrumb2Command)
    End Sub

    ''' <summary>
    ''' Check the received parameters. All parameters must be ok.
    ''' </summary>
    ''' <returns>The result of the check</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim viProjectLetterLibraryID As Integer
        Dim viProjectID As Integer
        Dim vlLetterLibraryType As LetterLibraryType = Nothing


        ' AndAlso stops at the first parameter that fails to parse, so the fields are assigned
        ' only when all three parse; on failure they keep their earlier values.
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, viProjectID) AndAlso _
           NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, viProjectLetterLibraryID) AndAlso _
           NavigationConsts.ProductionParams.TryParseLibraryType(voParams, vlLetterLibraryType) Then
            prProjectLetterLibraryID = viProjectLetterLibraryID
            prProjectID = viProjectID
            prLetterLibraryType = vlLetterLibraryType

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Intitialize the ViewModel
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)

        ' Bad or missing parameters send the user back to the project list instead of showing a
        ' half-initialised page.
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
    End Sub

    Public Sub Initialize()

        ' The project info load is passed as a lambda, so it runs from within
        ' CheckAllUndoneProcedures with the fields set by CheckParams.
        CheckAllUndoneProcedures(prProjectID, prProjectLetterLibraryID, prLetterLibraryType, _
                        Sub() LoadProjectInfo(prProjectID, prProjectLetterLibraryID, prLetterLibraryType))
    End Sub

    'Load project info for prProjectID
    'Get ProjectInfo
    Private Sub LoadProjectInfo(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)

        ' If a load cannot be started, nothing is queried and the matching CompleteLoading is
        ' never reached.
        If Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection

        vBCtx.Load(vBCtx.GetProjectInfoQuery(vProjectID),
                    Sub(voResult As LoadOperation(Of BudgetProjectInfo))

                        If Not voResult.HasError Then
                            If voResult.AllEntities.Count > 0 Then
                                ' Only the first returned entity is used; the query is keyed by a
                                ' single project ID.
                                proProjectInfo = CType(voResult.AllEntities(0), BudgetProjectInfo)

                                ' The shared current project on DataWS is replaced only when it
                                ' differs, so opening this page for another project also switches
                                ' the app's context to it.
                                If Not _BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID) Then
                                    _BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = proProjectInfo.ProjectID, .ProjectNumber = proProjectInfo.ProjectNumber, .Version = proProjectInfo.Version, .Name = proProjectInfo.Name}
                                End If
                                ' Breadcrumb texts are set only after a project is found;
                                ' BreadCrumb2Command uses the same fields to return to the connect
                                ' page.
                                BreadCrumb1Text = My.Resources.ProdStrings.String21
                                BreadCrumb2Text = My.Resources.ProdStrings.String24


                                'Redirect if controled lib and schedule is schedule and locked.
                                'Only copy from an source if source is not locked
                                If vLetterLibraryType = LetterLibraryType.Scheduling AndAlso proProjectInfo.ScheduleLocked Then
                                    ' A scheduling library whose schedule is locked cannot receive
                                    ' copies, so the user is redirected to the connect page and no
                                    ' source list is loaded; procurement and budget libraries
                                    ' ignore the lock.
                                    NavigateToConnect(vLetterLibraryType, vProjectID, vProjectLetterLibraryID)
                                Else
                                    'Everything is OK so we can load the projects
                                    LoadProjects()
                                End If
                            Else    'No project found. We should not be here
                                ' An empty result is treated like a bad parameter: back to the
                                ' project list.
                                Navigator.OnShowProjects()
                            End If
                        Else
                            ReportError(voResult.Error, My.Resources.ProdStrings.Title)
                            voResult.MarkErrorAsHandled()
                            Navigator.OnShowProjects()
                        End If


                        ' Runs on every branch and pairs with the StartLoading above; LoadProjects
                        ' has already begun its own load, which completes separately.
                        CompleteLoading()
                    End Sub)
    End Sub

#End Region

#Region "Routines"
    Private Sub WireCommands()
        ' The lambdas read SelectedProject and the fields when the command executes, not when it
        ' is wired, so values set later by CheckParams are the ones used.
        _CopyToAllCommand = New RelayCommand(
              Sub() Me.CopyToAll(SelectedProject, prProjectID, prProjectLetterLibraryID))
        _CopyToUnassignedCommand = New RelayCommand(
            Sub() Me.CopyToUnassigned(SelectedProject, prProjectID, prProjectLetterLibraryID))

        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects())
        _BreadCrumb2Command = New RelayCommand(Sub() NavigateToConnect(prLetterLibraryType, prProjectID, prProjectLetterLibraryID))
    End Sub

    ''' <summary>
    ''' Passes True as the replace flag of the server copy; CopyToUnassigned differs only in passing
    ''' False.
    ''' </summary>
    Private Sub CopyToAll(ByVal voProject As ProjectBasicData, ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If CanCopy(voProject) Then Copy(vProjectID, vProjectLetterLibraryID, voProject, True, prLetterLibraryType)
    End Sub

    Private Sub CopyToUnassigned(ByVal voProject As ProjectBasicData, ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If CanCopy(voProject) Then Copy(vProjectID, vProjectLetterLibraryID, voProject, False, prLetterLibraryType)
    End Sub

    ''' <summary>
    ''' The destination is the page's project and library; the source library ID is not known yet
    ''' and is read from the source project's info below.
    ''' </summary>
    Private Sub Copy(ByVal vDestProjectID As Integer, ByVal vDestProjectLetterLibraryID As Integer,
                 ByVal voSourceProject As ProjectBasicData, ByVal vReplaceLitteraConnect As Boolean, ByVal vLetterLibraryType As LetterLibraryType)

        If Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection

        ' The source project is reloaded as BudgetProjectInfo because ProjectBasicData carries no
        ' letter library IDs.
        vBCtx.Load(vBCtx.GetProjectInfoQuery(voSourceProject.ProjectID),
               Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                   If Not voResult.HasError Then
                       If voResult.AllEntities.Count > 0 Then

                           ' A second, nested load is started for the calculation check; it is
                           ' completed at the end of that check's callback, independent of the
                           ' outer CompleteLoading.
                           If StartLoading() Then

                               Dim voSourceInfo As BudgetProjectInfo = CType(voResult.AllEntities(0), BudgetProjectInfo)

                               'Get letterLibrary
                               Dim vSourceProjectLetterLibraryID As Integer = 0
                               ' The source library is taken from the same type as the
                               ' destination, e.g. Procurement reads ProcurementLetterLibrary. A
                               ' type matching no case leaves the ID at 0. The candidate list
                               ' comes from queries filtered by this same type.
                               Select Case vLetterLibraryType
                                   Case QuantityBrowser.Server.RIA.LetterLibraryType.Scheduling
                                       vSourceProjectLetterLibraryID = voSourceInfo.SchedulingLetterLibrary.Value
                                       Exit Select

                                   Case QuantityBrowser.Server.RIA.LetterLibraryType.Procurement
                                       vSourceProjectLetterLibraryID = voSourceInfo.ProcurementLetterLibrary.Value
                                       Exit Select

                                   Case QuantityBrowser.Server.RIA.LetterLibraryType.Budget
                                       vSourceProjectLetterLibraryID = voSourceInfo.BudgetLetterLibrary.Value
                                       Exit Select

                               End Select

                               ' The server answers True or False for the source library; True
                               ' shows an error page and stops, False goes on to the copy.
                               vBCtx.GetCalculateLetterValues(vSourceProjectLetterLibraryID, _
                                            Sub(result As InvokeOperation(Of Boolean))

                                                If Not result.HasError Then
                                                    If result.Value Then
                                                        Navigator.OnShowError(My.Resources.ProdStrings.String115, My.Resources.ProdStrings.String116)
                                                    Else
                                                        ' A third nested load wraps the copy call; its
                                                        ' CompleteLoading is inside the copy callback.
                                                        If StartLoading() Then
                                                            'Normal copy operation by defaut copies only details without locations
                                                            'The new bvailable option defined by the user with a checkbox will copy the underlining locations
                                                            vBCtx.CopyLetterConnectionsFromProject(voSourceInfo.ProjectID, vSourceProjectLetterLibraryID, vDestProjectID, vDestProjectLetterLibraryID, vReplaceLitteraConnect, UseSourceLocations,
                                                           Sub(voCopyResult As InvokeOperation)
                                                               If Not voCopyResult.HasError Then
                                                                   ' On success the user lands on the connect page of
                                                                   ' the destination library, where the copied
                                                                   ' connections can be seen.
                                                                   NavigateToConnect(vLetterLibraryType, vDestProjectID, vDestProjectLetterLibraryID)
                                                               Else
                                                                   ReportError(voCopyResult.Error, My.Resources.ProdStrings.Title)
                                                                   ' Marking the error handled stops it from surfacing
                                                                   ' as an unhandled exception after ReportError has
                                                                   ' shown it.
                                                                   voCopyResult.MarkErrorAsHandled()
                                                               End If


                                                               CompleteLoading()
                                                           End Sub, Nothing)
                                                        End If

                                                    End If


                                                Else
                                                    ReportError(result.Error, My.Resources.ProdStrings.Title)
                                                    result.MarkErrorAsHandled()
                                                End If

                                                ' Completes the load started before the calculation
                                                ' check, whichever branch was taken, including when
                                                ' the copy was not attempted.
                                                CompleteLoading()
                                            End Sub, Nothing)
                           End If

                       End If
                   Else
                       ReportError(voResult.Error, My.Resources.ProdStrings.Title)
                       voResult.MarkErrorAsHandled()
                   End If

                   ' Completes the load started at the top of Copy; when the source project is not
                   ' found, nothing else happens and no message is shown.
                   CompleteLoading()
               End Sub, Nothing)

    End Sub

    Private Sub NavigateToConnect(ByVal vLetterLibraryType As LetterLibraryType, ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Navigator.OnShowConnect(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    ''' <summary>
    ''' The only precondition on the source is that a project is selected; without one a message is
    ''' shown and no server call is made.
    ''' </summary>
    Private Function CanCopy(ByVal voProject As ProjectBasicData) As Boolean
        If voProject IsNot Nothing Then
            Return True
        Else
            Navigator.OnShowMessage(My.Resources.ProdStrings.String33, My.Resources.ProdStrings.Title)
            Return False
        End If

    End Function

    Private Sub LoadProjects()
        If Not StartLoading() Then Exit Sub

        ' The old list is emptied before the query, so stale candidates are not offered while the
        ' new list loads.
        ClearProjects()

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection

        Dim vEQuery As EntityQuery(Of ProjectBasicData) = Nothing

        ' Each library type has its own server query, given the page's project ID.
        Select Case prLetterLibraryType
            Case LetterLibraryType.Scheduling
                vEQuery = vBCtx.GetProjectsWithScheduleLetterLibraryQuery(prProjectID)
                Exit Select

            Case LetterLibraryType.Procurement
                vEQuery = vBCtx.GetProjectsWithProcurementLetterLibraryQuery(prProjectID)
                Exit Select

            Case LetterLibraryType.Budget
                vEQuery = vBCtx.GetProjectsWithBudgetLetterLibraryQuery(prProjectID)
                Exit Select
        End Select

        ' With no matching type there is no query, so the loading state is closed at once to
        ' balance StartLoading.
        If vEQuery IsNot Nothing Then
            vBCtx.Load(vEQuery, Sub(voResult As LoadOperation(Of ProjectBasicData))
                                    If Not voResult.HasError Then
                                        ' A new collection replaces the cleared one; the property
                                        ' setter raises the change so bound lists pick up the new
                                        ' instance.
                                        Projects = New ObservableCollection(Of ProjectBasicData)(voResult.AllEntities.Cast(Of ProjectBasicData)())
                                    Else
                                        HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                        voResult.MarkErrorAsHandled()
                                    End If

                                    CompleteLoading()
                                End Sub, Nothing)
        Else
            CompleteLoading()
        End If


    End Sub

    Private Sub ClearProjects()
        If Projects IsNot Nothing Then Projects.Clear()
    End Sub

    ''' <summary>
    ''' Thin wrapper so every error path goes through HandleError; callers here ignore its result.
    ''' </summary>
    Private Function ReportError(ByVal voError As Exception, ByVal vTitle As String) As Boolean
        Return HandleError(voError, vTitle)
    End Function
#End Region

#Region "Properties"

    Private _SelectedProject As ProjectBasicData
    Public Property SelectedProject() As ProjectBasicData
        Get
            Return _SelectedProject
        End Get
        Set(value As ProjectBasicData)
            ' The name string must match the property name or bindings will not see the change.
            SetValueAndNotify(_SelectedProject, value, "SelectedProject")
        End Set
    End Property

    Private _Projects As ObservableCollection(Of ProjectBasicData)
    Public Property Projects() As ObservableCollection(Of ProjectBasicData)
        Get
            Return _Projects
        End Get
        Set(value As ObservableCollection(Of ProjectBasicData))
            SetValueAndNotify(_Projects, value, "Projects")
        End Set
    End Property

    ''' <summary>
    ''' Backing value for the user's choice to copy source locations as well; it is passed directly
    ''' to CopyLetterConnectionsFromProject.
    ''' </summary>
    Private _UseSourceLocations As Boolean
    Public Property UseSourceLocations() As Boolean
        Get
            Return _UseSourceLocations
        End Get
        Set(value As Boolean)
            SetValueAndNotify(_UseSourceLocations, value, "UseSourceLocations")
        End Set
    End Property



#End Region

#Region "Commands"

    Private _CopyToAllCommand As RelayCommand
    ''' <summary>
    ''' Exposed as ICommand for binding; the instance is created in WireCommands and released in
    ''' Terminate.
    ''' </summary>
    Public ReadOnly Property CopyToAllCommand() As ICommand
        Get
            Return _CopyToAllCommand
        End Get
    End Property

    Private _CopyToUnassignedCommand As RelayCommand
    Public ReadOnly Property CopyToUnassignedCommand() As ICommand
        Get
            Return _CopyToUnassignedCommand
        End Get
    End Property


#End Region

#Region "Dispose"
    ''' <summary>
    ''' Commands are terminated before the base class disposes, so they do not outlive the page.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Terminate()

        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
