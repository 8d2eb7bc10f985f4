' Backs the project-item pages, which show one project's data through a user-chosen data view.
' InitializeWithParams reads the project id and calls Initialize. Initialize loads the project
' header when needed, restores the saved views and picks a selected view. Setting SelectedView
' hands ViewChanged to SetValueAndNotify; ViewChanged saves the view name and calls the derived
' class's RunQuery. The derived class then calls AfterLoadQuery, which may load cost classes
' before SelectedViewChanged is raised. prProjectID and the two cost-class collections are shared
' by the queries and by GetCostClassesForView.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.ServiceModel.DomainServices.Client
Imports System.Windows.Input
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.AppMain.QBNavigator
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

Public MustInherit Class vmProjectItemBase
    Inherits vmPageBase
    Implements IViewBar

    Public Delegate Sub SelectedViewChangedEventHandler()
    Public Event SelectedViewChanged As SelectedViewChangedEventHandler
    Public Delegate Sub CopyToClipboardEventHandler()
    Public Event CopyToClipboard As CopyToClipboardEventHandler
    Public Delegate Sub BeforeModifyViewsEventHandler()
    Public Event BeforeModifyViews As BeforeModifyViewsEventHandler
    Private prInitialized As Boolean
    Protected prProjectID As Integer
    ''' <summary>
    ''' This field initializer reads the MustOverride ViewOwner while the base part is being
    ''' constructed, before the derived constructor runs, so an override must not depend on fields
    ''' that the derived constructor sets.
    ''' </summary>
    Private prOwner As DataViewHelper.ViewOwnerEnum = ViewOwner

    Protected Sub New(ByVal vTitle As String, ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(vTitle, voBApp)
        WireCommands()
    End Sub

    ''' <summary>
    ''' The breadcrumb commands navigate back to the project list or to this project. ModifyViews
    ''' raises BeforeModifyViews first so that listeners act before the derived class navigates
    ''' away.
    ''' </summary>
    Private Sub WireCommands()
        _BreadCrumb1Command = New RelayCommand(Sub()
                                                   Me.Navigator.OnShowProjects()
                                               End Sub,
                                               Function()
                                                   Return _BApp.DataWS.CanViewProjects
                                               End Function)
        _BreadCrumb2Command = New RelayCommand(Sub()
                                                   Me.Navigator.OnShowProject(prProjectID)
                                               End Sub)
        _ModifyViewsCommand = New RelayCommand(Sub()
                                                   RaiseEvent BeforeModifyViews()
                                                   ModifyViews()
                                               End Sub,
                                               Function()
                                                   Return True
                                               End Function)
    End Sub

    ''' <summary>
    ''' Clearing the command and the views drops their references when the page is disposed.
    ''' </summary>
    Private Sub Terminate()
        _ModifyViewsCommand = Nothing
        _Views = Nothing
    End Sub

    Friend ReadOnly Property ProjectID As Integer
        Get
            Return prProjectID
        End Get
    End Property

    ''' <summary>
    ''' Initialize runs only when a valid id was found; otherwise the page keeps its previous
    ''' project id.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        End If
    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim voIDString As String = vbNullString
        Dim viID As Integer = 0
        ' Both the key and the integer parse must succeed. For example "id"="17" sets prProjectID
        ' to 17 and returns True, while "id"="abc" or a missing key returns False.
        If voParams.TryGetValue("id", voIDString) AndAlso Integer.TryParse(voIDString, viID) Then
            Me.prProjectID = viID
            Return True
        End If
        Return False
    End Function

    Private Sub Initialize()
        ' The guard makes repeated InitializeWithParams calls skip both the reload and the
        ' reselection of a view.
        If Not prInitialized Then
            Dim voCtx As QBContext = _BApp.DataWS.CreateConnection
            ' The header comes from the cached CurrentProject when it already matches this id;
            ' otherwise it is fetched first.
            If Not _BApp.DataWS.IsCurrentProjectSame(prProjectID) Then
                ' The request is sent only when StartLoading returns True. Each callback calls
                ' CompleteLoading first so that it pairs with that call whatever the outcome.
                If StartLoading() Then
                    voCtx.Load(voCtx.GetProjectInfoQuery(prProjectID), Sub(voResult As LoadOperation(Of QBProjectInfo))
                                                                           CompleteLoading()
                                                                           If Not voResult.HasError Then
                                                                               ' An empty result means the id matched no project,
                                                                               ' so the user is told and sent back to the project
                                                                               ' list.
                                                                               If voResult.Entities.Count > 0 Then
                                                                                   Dim voProjectInfo As QBProjectInfo = voResult.Entities(0)
                                                                                   _BApp.DataWS.CurrentProject = ProjectHelper.ReturnProjectBasicDataFromQBProjectInfo(voProjectInfo)
                                                                                   SetProjectHeader()
                                                                               Else
                                                                                   Me.Navigator.OnShowMessage(My.Resources.QMStrings.String18, "GetProject")
                                                                                   Me.Navigator.OnShowProjects()
                                                                               End If
                                                                           Else
                                                                               ' HandleError reports whether the user dismissed the
                                                                               ' error, and only then does the page leave.
                                                                               ' MarkErrorAsHandled stops the load operation from
                                                                               ' treating the error as unhandled.
                                                                               Dim viDismissed As Boolean = HandleError(voResult.Error, "GetProject")
                                                                               voResult.MarkErrorAsHandled()
                                                                               If viDismissed Then
                                                                                   Me.Navigator.OnShowProjects()
                                                                               End If
                                                                           End If
                                                                       End Sub, Nothing)
                End If
            Else
                SetProjectHeader()
            End If

            ' Temporary users get the view list without detailed views.
            Dim viShowDetailedView As Boolean = _BApp.DataWS.UserRole <> UserRoleEnum.TemporaryUser
            ' This runs without waiting for the project-info load above, so a query may start
            ' before the header is set.
            Views = DataViewHelper.LoadFromSettings(prOwner, viShowDetailedView)
            If _Views.Count > 0 Then
                ' The view saved by ViewChanged is restored by name; if that name is no longer in
                ' the list, the first view is used.
                If Not String.IsNullOrWhiteSpace(DataViewStorage.SelectedDataViewName) Then
                    SelectedView = (From dataview In Views Where dataview.Name = DataViewStorage.SelectedDataViewName).FirstOrDefault
                End If
                ' With zero views nothing is selected and no query runs.
                If SelectedView Is Nothing Then SelectedView = _Views(0)
            End If

            ' This flag is set even while the project-info request may still be pending.
            prInitialized = True
        End If
    End Sub

    Private Sub SetProjectHeader()
        Me.BreadCrumb1Text = My.Resources.QMStrings.String32
        ' CurrentProject must already be set, either from the cache check or by the load callback
        ' just before this call.
        Me.BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)
    End Sub

    Protected MustOverride Sub ModifyViews()
    Protected Friend MustOverride ReadOnly Property ViewOwner As DataViewHelper.ViewOwnerEnum
    Protected MustOverride Sub NavigateToDetailsView(ByVal voItem As Object)
    Public MustOverride Function RunQuery(ByVal voSelectedView As DataView) As Boolean
    Public MustOverride ReadOnly Property BusyText As String Implements IViewBar.BusyText

    Public ReadOnly Property ModifyViewsCommand As ICommand Implements IViewBar.ModifyViewsCommand
        Get
            Return _ModifyViewsCommand
        End Get
    End Property

    Public Property SelectedItem As Object
        Get
            Return _SelectedItem
        End Get
        Set(ByVal value As Object)
            ' Reference comparison, so assigning the same item again does not trigger a second
            ' navigation.
            If _SelectedItem IsNot value Then
                _SelectedItem = value

                Me.NavigateToDetailsView(_SelectedItem)
            End If
        End Set
    End Property

    Private _Views As ObservableCollection(Of DataView)
    Public Property Views As ObservableCollection(Of DataView)
        Get
            Return _Views
        End Get
        Set(ByVal value As ObservableCollection(Of DataView))
            SetValueAndNotify(_Views, value, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Set
    End Property

    Private _SelectedView As DataView
    Public Property SelectedView As DataView
        Get
            Return _SelectedView
        End Get
        Set(ByVal value As DataView)
            ' Nothing is ignored, so once a view is selected it can only be replaced, never
            ' cleared, through this setter.
            If Not IsNothing(value) Then
                SetValueAndNotify(_SelectedView, value, System.Reflection.MethodBase.GetCurrentMethod.Name, Sub()
                                                                                                                 ViewChanged()
                                                                                                             End Sub)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Saving the name lets a later Initialize restore this view. The query then runs for it.
    ''' </summary>
    Protected Overridable Sub ViewChanged()
        DataViewStorage.SelectedDataViewName = SelectedView.Name
        RunQuery(SelectedView)
    End Sub

    Private _ModifyViewsCommand As RelayCommand
    Private _SelectedItem As Object

    ''' <summary>
    ''' This is the last step of the query chain: views listen for it to show the loaded rows.
    ''' </summary>
    Protected Sub RaiseSelectedViewChanged()
        RaiseEvent SelectedViewChanged()
    End Sub

    ''' <summary>
    ''' ShowAllCostClasses is checked before HasLaborByCostClassSelected. A view with both flags set
    ''' loads all cost classes, one with only the labor flag loads labor cost classes, and one with
    ''' neither raises the event at once. The two loading paths raise it only after their load
    ''' succeeds.
    ''' </summary>
    Protected Sub AfterLoadQuery(ByVal voSelectedView As DataView)
        If voSelectedView.ShowAllCostClasses Then
            LoadAllCostClasses()
        Else
            If voSelectedView.HasLaborByCostClassSelected Then
                LoadLaborCostClasses()
            Else
                RaiseSelectedViewChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The result fills ProjectCostClasses, which GetCostClassesForView returns for views that show
    ''' all cost classes.
    ''' </summary>
    Private Sub LoadAllCostClasses()
        If StartLoading() Then
            Dim voCtx As QBContext = _BApp.DataWS.CreateConnection
            voCtx.Load(voCtx.GetProjectCostClassesQuery(prProjectID), Sub(voResult As LoadOperation(Of ProjectCostClass))
                                                                          CompleteLoading()
                                                                          If Not voResult.HasError Then
                                                                              ProjectCostClasses = voResult.Entities
                                                                              RaiseSelectedViewChanged()
                                                                          Else
                                                                              Dim viDismissed As Boolean = HandleError(voResult.Error, "GetProjectCostClasses")
                                                                              voResult.MarkErrorAsHandled()
                                                                              If viDismissed Then
                                                                                  Me.Navigator.OnShowProjects()
                                                                              End If
                                                                          End If
                                                                      End Sub, Nothing)

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as LoadAllCostClasses, but it fills ProjectLaborCostClasses from the labor-only
    ''' query.
    ''' </summary>
    Private Sub LoadLaborCostClasses()
        If StartLoading() Then
            Dim voCtx As QBContext = _BApp.DataWS.CreateConnection
            voCtx.Load(voCtx.GetProjectLaborCostClassesQuery(prProjectID), Sub(voResult As LoadOperation(Of ProjectCostClass))
                                                                               CompleteLoading()
                                                                               If Not voResult.HasError Then
                                                                                   ProjectLaborCostClasses = voResult.Entities
                                                                                   RaiseSelectedViewChanged()
                                                                               Else
                                                                                   Dim viDismissed As Boolean = HandleError(voResult.Error, "GetProjectLaborCostClasses")
                                                                                   voResult.MarkErrorAsHandled()
                                                                                   If viDismissed Then
                                                                                       Me.Navigator.OnShowProjects()
                                                                                   End If
                                                                               End If
                                                                           End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The base class is disposed before this class drops its own command and views.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        Terminate()
    End Sub

    ''' <summary>
    ''' Derived classes assign rows through ListItems so that the change is notified; this protected
    ''' property only holds the value.
    ''' </summary>
    Protected Property _ListItems As IEnumerable
    Public Property ListItems As IEnumerable Implements IViewBar.ListItems
        Get
            Return _ListItems
        End Get
        Set(value As IEnumerable)
            SetValueAndNotify(_ListItems, value, System.Reflection.MethodBase.GetCurrentMethod.Name)
        End Set
    End Property

    Friend Property ProjectLaborCostClasses As IEnumerable(Of ProjectCostClass)
    Friend Property ProjectCostClasses As IEnumerable(Of ProjectCostClass)

    ''' <summary>
    ''' Uses the same precedence as AfterLoadQuery so that the columns match the data loaded. It
    ''' returns an empty array when neither flag is set, and returns whatever the matching property
    ''' holds, possibly Nothing, if its load has not finished.
    ''' </summary>
    Friend Function GetCostClassesForView(view As DataView) As IEnumerable(Of ProjectCostClass)
        If view.ShowAllCostClasses Then
            Return Me.ProjectCostClasses
        Else
            If view.HasLaborByCostClassSelected Then
                Return Me.ProjectLaborCostClasses
            Else
                Return New ProjectCostClass() {}
            End If
        End If
    End Function

End Class
