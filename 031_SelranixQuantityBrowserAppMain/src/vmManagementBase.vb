' Base view model for management pages that work on one project and one letter library. It reads
' both IDs from the navigation parameters and runs the base class's check for unfinished
' procedures. It then loads the project record through a DomainDataSource that is built on first
' access, and fills the breadcrumb texts from it. Saving walks the data sources supplied by the
' derived class and submits each one that has changes under a lock; a source whose submit cannot
' start yet is queued and retried from the submit callback. Navigation and saving raise
' cancellable events first. Terminate releases the commands and the project source, after which
' the source is not rebuilt and a late load does nothing.
Imports System.ComponentModel
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Controls

Imports System.Linq

Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model

Imports config = Selranix.QuantityBrowser.Bus.QBAppConfig


''' <summary>
''' Derived pages supply their data sources, letter library type, navigation to the connect page and
''' the selected letter codes; this class drives loading, saving and teardown around them.
''' </summary>
Public MustInherit Class vmManagementBase : Inherits vmPageBase

    ''' <summary>
    ''' Raised only after a non-empty, error-free load of the project record, once CurrentProject
    ''' and both breadcrumb texts are set.
    ''' </summary>
    Public Event ProjectLoaded As EventHandler(Of SBSingleValueEventArgs(Of BudgetProjectInfo))
    ''' <summary>
    ''' Raised only for a source that has changes; a listener sets the ByRef flag to True to veto
    ''' that submit.
    ''' </summary>
    Public Event RIAUpdating As CancellableDelegate
    ''' <summary>
    ''' Breadcrumb navigation raises this first; setting the ByRef flag to True keeps the page where
    ''' it is.
    ''' </summary>
    Public Event Navigating As CancellableDelegate

    '******************************************************************************************************************************
    '
    ' ViewModel
    '
    '******************************************************************************************************************************
#Region "ViewModel"

    ''' <summary>
    ''' Built by InitializeDDSProjectInfo when the property is first read and released through the
    ''' setter by Terminate.
    ''' </summary>
    Private _DDSProjectInfo As DomainDataSource

    ''' <summary>
    ''' SaveAllChanges and CancelAllSubmits skip Nothing entries in the returned sequence.
    ''' </summary>
    Protected MustOverride Function GetAllDomainDataSources() As IEnumerable(Of DomainDataSource)

#End Region
    '******************************************************************************************************************************

    '******************************************************************************************************************************
    '            NavigateToConfigurationPage
    '******************************************************************************************************************************
#Region "Navigation"

    Public MustOverride ReadOnly Property LetterLibraryType As RIA.LetterLibraryType

    ''' <summary>
    ''' Both connect commands end here with the page's current IDs.
    ''' </summary>
    Protected MustOverride Sub NavigateToConnect(vProjectID As Integer, vProjectLetterLibraryID As Integer)

#End Region

    '******************************************************************************************************************************
#Region "Negotiation"

    Public MustOverride Function GetSelectedLetterCodes() As String()

#End Region

    '******************************************************************************************************************************
#Region "Conposition"

    ''' <summary>
    ''' Set when a submit had to be deferred; the next successful submit callback clears it and
    ''' resubmits the queued sources.
    ''' </summary>
    Private prSubmitAgain As Boolean = False
    Private prSubmitAgainDDS As New List(Of DomainDataSource)
    ''' <summary>
    ''' Serializes RIASaveChanges so the has-changes, veto, submit and queue steps for one source
    ''' are not interleaved with another call.
    ''' </summary>
    Private prRIALock As New Object
    ''' <summary>
    ''' Once True, the DDSProjectInfo getter stops rebuilding the source and LoadProjectInfo returns
    ''' at once.
    ''' </summary>
    Private prTerminated As Boolean = False

    '******************************************************************************************************************************
    Protected Sub New(vTitle As String, voBApp As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)

        ' The commands exist as soon as construction ends, so bindings never read an unset
        ' command.
        WireCommands()
    End Sub

    '******************************************************************************************************************************

    Private Sub WireCommands()
        ' Both breadcrumb commands pass through OnNavigating, so a Navigating listener can cancel
        ' leaving the page.
        _BreadCrumb1Command = New RelayCommand(Sub()
                                                   Me.OnNavigating(Sub() Me.Navigator.OnShowProjects())
                                               End Sub)
        _BreadCrumb2Command = New RelayCommand(Sub()
                                                   Me.OnNavigating(Sub() Me.Navigator.OnShowProject(Me.ProjectID))
                                               End Sub)

        _AddConnectionCommand = New RelayCommand(Sub() Me.AddConnection(ProjectID, Me.ProjectLetterLibraryID))
        _ConnectCostItemsCommand = New RelayCommand(Sub() Me.ConnectCostItems(Me.ProjectID, Me.ProjectLetterLibraryID))
        ' RIASaveChanges skips a source that is already submitting. Cancelling in-flight submits
        ' first lets the following save submit every source's pending changes again.
        _RIASaveChangesCommand = New RelayCommand(Sub()
                                                      Me.CancelAllSubmits()
                                                      Me.SaveAllChanges()
                                                  End Sub)
    End Sub

    Protected Sub SaveAllChanges()
        For Each ds As DomainDataSource In Me.GetAllDomainDataSources()
            ' DDSProjectInfo is Nothing once Terminate has run.
            If ds IsNot Nothing Then Me.RIASaveChanges(ds)
        Next
    End Sub

    Protected Sub CancelAllSubmits()
        For Each ds As DomainDataSource In Me.GetAllDomainDataSources()
            If ds IsNot Nothing AndAlso ds.IsSubmittingChanges Then ds.CancelSubmit()
        Next
    End Sub

    Public Overridable Sub Terminate()
        Me.TerminateCommand(Me.BreadCrumb1Command)
        Me.TerminateCommand(Me.BreadCrumb2Command)

        Me.TerminateCommand(Me.AddConnectionCommand)
        Me.TerminateCommand(Me.ConnectCostItemsCommand)

        Me.TerminateCommand(Me.HelpCommand)

        Me.TerminateCommand(Me.RIASaveChangesCommand)

        Me.TerminateCommand(Me.UsersCommand)

        ' Because _ProjectInfo is declared WithEvents, assigning Nothing also detaches any
        ' Handles-clause handlers bound to it.
        Me.ProjectInfo = Nothing

        ' This must precede clearing DDSProjectInfo. The setter notifies listeners, and a getter
        ' read after the clear would otherwise build a new source.
        prTerminated = True
        Me.DDSProjectInfo = Nothing
    End Sub

#End Region

    '******************************************************************************************************************************
#Region "Basic Features"

    ''' <summary>
    ''' With both IDs present the page loads; with either one missing or invalid it returns to the
    ''' project list.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(voParams As IDictionary(Of String, String), voSessionCache As SessionCache)
        If Me.CheckParams(voParams, voSessionCache) Then
            Me.Initialize()
        Else
            Me.Navigator.OnShowProjects()
        End If
    End Sub

    ''' <summary>
    ''' Both IDs must parse before anything is stored. On failure UserID, ProjectID and
    ''' ProjectLetterLibraryID keep their previous values and False is returned.
    ''' </summary>
    Protected Overrides Function CheckParams(voParams As IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Dim lProjectLetterLibraryID As Integer
        Dim lProjectID As Integer

        If NavigationConsts.CommonParams.TryParseProjectID(voParams, lProjectID) AndAlso _
            NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, lProjectLetterLibraryID) Then
            Me.UserID = voSessionCache.ReadPageParameter_String("useriddisplaypagekey", "useriddisplay")
            Me.ProjectLetterLibraryID = lProjectLetterLibraryID
            Me.ProjectID = lProjectID

            Return True
        Else
            Return False
        End If
    End Function


    Private Sub Initialize()
        ' The project load runs as the callback of the base check and may arrive after the page
        ' was terminated, hence the guard in LoadProjectInfo.
        MyBase.CheckAllUndoneProcedures(Me.ProjectID, Me.ProjectLetterLibraryID, Me.LetterLibraryType, Sub() Me.LoadProjectInfo(Me.ProjectID))
    End Sub

#Region "ProjectInfo"

#Region "DDSProjectInfo "

    ''' <summary>
    ''' Assigning Nothing first detaches the handlers and clears the query parameters of the current
    ''' source, then stores Nothing and raises the change notification.
    ''' </summary>
    Public Overridable Property DDSProjectInfo As DomainDataSource
        Get
            ' The getter creates the source on first access, so reading it never returns
            ' Nothing while ProjectID is set, until Terminate has run.
            If Not prTerminated Then Me.InitializeDDSProjectInfo(Me.ProjectID)
            Return _DDSProjectInfo
        End Get
        Set(value As DomainDataSource)
            If value Is Nothing Then
                Me.TerminateDDSProjectInfo()
            End If
            MyBase.SetValueAndNotify(_DDSProjectInfo, value, "DDSProjectInfo")
        End Set
    End Property

    ''' <summary>
    ''' The project ID is copied into the query parameter once; a later change to ProjectID does not
    ''' alter a source that already exists. The assignment goes through the setter, and the reads
    ''' below re-enter this method through the getter, which does nothing now that the field is set.
    ''' </summary>
    Protected Overridable Sub InitializeDDSProjectInfo(vProjectID As Integer)
        If _DDSProjectInfo Is Nothing Then
            Me.DDSProjectInfo = New DomainDataSource
            Me.DDSProjectInfo.DomainContext = Me._BApp.DataWS.CreateBudgetConnection
            Me.DDSProjectInfo.QueryName = "GetProjectInfoQuery"
            Me.DDSProjectInfo.QueryParameters.Add(
                New Parameter() With {
                    .ParameterName = "ProjectID",
                    .Value = vProjectID
                }
            )
            ' LoadedData fills ProjectInfo, LoadingData cancels the load when StartLoading refuses
            ' it, and SubmittedChanges resumes deferred submits.
            AddHandler Me.DDSProjectInfo.LoadedData, AddressOf Me.DDSProjectInfo_Loaded
            AddHandler Me.DDSProjectInfo.LoadingData, AddressOf Me.DDSLoadingData
            AddHandler Me.DDSProjectInfo.SubmittedChanges, AddressOf Me.DDSSubmitChangesCallback
        End If
    End Sub

    ''' <summary>
    ''' Undoes what InitializeDDSProjectInfo attached; the setter clears the field itself
    ''' afterwards.
    ''' </summary>
    Protected Overridable Sub TerminateDDSProjectInfo()
        If _DDSProjectInfo Is Nothing Then
            Return
        End If

        Me.DDSProjectInfo.QueryParameters.Clear()

        RemoveHandler Me.DDSProjectInfo.LoadedData, AddressOf Me.DDSProjectInfo_Loaded
        RemoveHandler Me.DDSProjectInfo.LoadingData, AddressOf Me.DDSLoadingData
        RemoveHandler Me.DDSProjectInfo.SubmittedChanges, AddressOf Me.DDSSubmitChangesCallback
    End Sub

    ' DDSLoadedData
    '-----------------------------------------------

    Private Sub DDSProjectInfo_Loaded(sender As Object, e As System.Windows.Controls.LoadedDataEventArgs)
        ' There are three outcomes. An error is reported, marked handled so it is not rethrown,
        ' and the page returns to the project list. An empty result also returns to the list.
        ' Otherwise the first entity becomes ProjectInfo.
        If Not e.HasError Then
            If Enumerable.Count(e.AllEntities) > 0 Then
                Me.ProjectInfo = DirectCast(e.AllEntities(0), BudgetProjectInfo)
                ' CurrentProject is replaced only when it refers to another project, so an
                ' existing object for the same project is kept.
                If Not Me._BApp.DataWS.IsCurrentProjectSame(Me.ProjectInfo.ProjectID) Then
                    Me._BApp.DataWS.CurrentProject = New ProjectBasicData() With {
                            .ProjectID = Me.ProjectInfo.ProjectID,
                            .ProjectNumber = Me.ProjectInfo.ProjectNumber,
                            .Version = Me.ProjectInfo.Version,
                            .Name = Me.ProjectInfo.Name
                    }
                End If
                Me.BreadCrumb1Text = My.Resources.ProdStrings.String21
                Me.BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(Me._BApp.DataWS.CurrentProject, 50)

                RaiseEvent ProjectLoaded(Me, New SBSingleValueEventArgs(Of BudgetProjectInfo)(Me.ProjectInfo))
            Else
                Me.Navigator.OnShowProjects()
            End If
        Else
            Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
            e.MarkErrorAsHandled()

            Me.Navigator.OnShowProjects()
        End If

        ' Runs on every outcome and balances the StartLoading taken in DDSLoadingData before this
        ' load began.
        Me.CompleteLoading()
    End Sub
#End Region

    Private Sub LoadProjectInfo(vProjectID As Integer)
        ' The checks before this load can answer after the screen was left; a terminated
        ' screen loads nothing.
        If prTerminated Then Return
        ' A source without a DomainContext means CreateBudgetConnection gave none; the user sees
        ' an error and is sent to login instead of loading.
        If Me.DDSProjectInfo.DomainContext Is Nothing Then
            Me.Navigator.OnShowError(My.Resources.QMStrings.String89, My.Resources.QMStrings.String90)
            Me.Navigator.OnShowLogin()
        Else
            Me.DDSLoad(Me.DDSProjectInfo)

        End If
    End Sub


    Protected Sub ConnectCostItems(vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Me.NavigateToConnect(vProjectID, vProjectLetterLibraryID)
    End Sub

    Protected Sub AddConnection(vProjectID As Integer, vProjectLetterLibraryID As Integer)
        Me.ConnectCostItems(vProjectID, vProjectLetterLibraryID)
    End Sub

#End Region
#End Region

    '******************************************************************************************************************************
    ' RIA
    '******************************************************************************************************************************
#Region "RIA"

    ''' <summary>
    ''' The action runs only if no Navigating listener set the cancel flag.
    ''' </summary>
    Protected Sub OnNavigating(vAction As Action)
        Dim lCancel = False
        Me.OnNavigating(lCancel)
        If Not lCancel Then vAction.Invoke()
    End Sub

    Protected Sub OnNavigating(ByRef vrCancel As Boolean)
        RaiseEvent Navigating(vrCancel)
    End Sub

    ''' <summary>
    ''' SubmitChanges for voDDS
    ''' </summary>
    ''' <param name="voDDS"></param>
    ''' <remarks></remarks>
    Protected Function RIASaveChanges(voDDS As DomainDataSource) As Boolean
        ' Returns False when the source has no changes, a listener vetoed the update, or the
        ' submit had to be deferred. The outer StartLoading is balanced by the CompleteLoading
        ' below. The inner one stays open until DDSSubmitChangesCallback completes it after the
        ' submit.
        Dim lStarted As Boolean = True

        SyncLock Me.prRIALock
            If Me.StartLoading Then

                If voDDS.HasChanges Then
                    Dim lCancel = False
                    RaiseEvent RIAUpdating(lCancel)
                    If Not lCancel Then
                        If Not voDDS.IsSubmittingChanges Then
                            If Me.StartLoading Then
                                voDDS.SubmitChanges()
                            Else
                                ' Example: if the inner StartLoading refuses, the source is queued
                                ' and prSubmitAgain is set. Submission waits for the next
                                ' successful SubmittedChanges callback, which calls this method
                                ' again for it.
                                lStarted = False
                                prSubmitAgain = True
                                ' The Contains check keeps each source in the queue once, however
                                ' often a save is requested meanwhile.
                                If Not prSubmitAgainDDS.Contains(voDDS) Then prSubmitAgainDDS.Add(voDDS)
                            End If
                        End If
                    Else
                        lStarted = False
                    End If
                Else
                    lStarted = False
                End If

                Me.CompleteLoading()
            End If
        End SyncLock

        Return lStarted
    End Function

    ''' <summary>
    ''' The deferred list is copied and cleared before resubmitting, because RIASaveChanges may
    ''' queue sources again during the loop. On error the queue is kept for a later successful
    ''' submit.
    ''' </summary>
    Protected Sub DDSSubmitChangesCallback(sender As Object, e As SubmittedChangesEventArgs)
        If Not e.HasError Then
            If prSubmitAgain Then
                prSubmitAgain = False
                Dim lDeferred As DomainDataSource() = prSubmitAgainDDS.ToArray()
                prSubmitAgainDDS.Clear()
                For Each lDDS As DomainDataSource In lDeferred
                    Me.RIASaveChanges(lDDS)
                Next
            End If
        Else
            Me.HandleError(e.Error, My.Resources.ProdStrings.Title)
            e.MarkErrorAsHandled()
        End If

        ' Balances the StartLoading taken in RIASaveChanges just before SubmitChanges.
        Me.CompleteLoading()
    End Sub

    Protected Sub DDSLoadingData(sender As Object, e As LoadingDataEventArgs)
        ' The load proceeds only when StartLoading grants it; DDSProjectInfo_Loaded calls
        ' CompleteLoading once it has finished.
        e.Cancel = Not MyBase.StartLoading()
    End Sub

    Protected Overloads Sub DDSLoad(voDDS As DomainDataSource)
        Me.DDSLoad(voDDS, Nothing)
    End Sub

    ''' <summary>
    ''' A busy source has its running load or submit cancelled and its pending changes discarded, so
    ''' a reload replaces unsaved edits. The optional action runs after that cleanup and before
    ''' Load, which happens only if the source can load by then.
    ''' </summary>
    Protected Overloads Sub DDSLoad(voDDS As DomainDataSource, vBeforeLoadAction As Action)
        If Not voDDS.CanLoad Then
            If voDDS.IsLoadingData Then
                voDDS.CancelLoad()
            ElseIf voDDS.IsSubmittingChanges Then
                voDDS.CancelSubmit()
            End If
            voDDS.RejectChanges()
        End If

        If vBeforeLoadAction IsNot Nothing Then
            vBeforeLoadAction.Invoke()
        End If

        If voDDS.CanLoad Then
            voDDS.Load()
        End If
    End Sub

#End Region

    '******************************************************************************************************************************
    ' Tools
    '******************************************************************************************************************************
#Region "Tools"

    ''' <summary>
    ''' Returns Nothing when the container has no entity set for T or when any step throws, for
    ''' example because voDDS or its DomainContext is Nothing.
    ''' </summary>
    Public Shared Function GetEntitySet(Of T As Entity)(voDDS As DomainDataSource) As EntitySet(Of T)
        Dim lReturn As EntitySet(Of T) = Nothing

        Try
            Dim lEntitySet As EntitySet = Nothing
            If voDDS.DomainContext.EntityContainer.TryGetEntitySet(GetType(T), lEntitySet) Then
                lReturn = voDDS.DomainContext.EntityContainer.GetEntitySet(Of T)()
            End If
        Catch ex As Exception
            ' Ignore
        End Try

        Return lReturn
    End Function

#End Region

    '**************************************************************************************************************************
    ' Public interface
    '**************************************************************************************************************************
#Region "Public properties"

    ''' <summary>
    ''' Set only by CheckParams, from the session cache page parameter.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return _UserID
        End Get
        Private Set(value As String)
            _UserID = value
        End Set
    End Property
    Protected _UserID As String

    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get

        Private Set(value As Integer)
            _ProjectID = value
        End Set
    End Property
    Private _ProjectID As Integer

    Public Property ProjectLetterLibraryID() As Integer
        Get
            Return _ProjectLetterLibraryID
        End Get

        Private Set(value As Integer)
            _ProjectLetterLibraryID = value
        End Set
    End Property
    Private _ProjectLetterLibraryID As Integer

    ''' <summary>
    ''' Declared WithEvents so handlers with Handles clauses follow whatever ProjectInfo is set to;
    ''' the setter raises no change notification.
    ''' </summary>
    Protected WithEvents _ProjectInfo As BudgetProjectInfo

    Public Property ProjectInfo() As BudgetProjectInfo
        Get
            Return _ProjectInfo
        End Get
        Protected Set(value As BudgetProjectInfo)
            _ProjectInfo = value
        End Set
    End Property

#End Region

    '***********************************************************************************************************************
#Region "Derived properties"



#End Region

    '*************************************************************************************************************************
    ' Commands
    '*************************************************************************************************************************
#Region "Commands"


#Region "..."

    ''' <summary>
    ''' These commands are created in WireCommands and passed to TerminateCommand in Terminate.
    ''' </summary>
    Public ReadOnly Property RIASaveChangesCommand As System.Windows.Input.ICommand
        Get
            Return _RIASaveChangesCommand
        End Get
    End Property
    Private _RIASaveChangesCommand As RelayCommand

    Public ReadOnly Property ConnectCostItemsCommand As System.Windows.Input.ICommand
        Get
            Return Me._ConnectCostItemsCommand
        End Get
    End Property
    Private _ConnectCostItemsCommand As RelayCommand

    Public ReadOnly Property AddConnectionCommand As System.Windows.Input.ICommand
        Get
            Return Me._AddConnectionCommand
        End Get
    End Property
    Private _AddConnectionCommand As RelayCommand

#End Region


#End Region

End Class
