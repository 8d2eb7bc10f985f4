' Two view models for a quantity browser: one shows a single project and one lists that project's
' resources. vmProject follows a fixed order: InitializeWithParams calls CheckParams, which reads
' the "id" parameter into prProjectID, and only then does Initialize load the project and store it
' in Project. The Project setter re-raises every derived property and refreshes each browse
' command, so the UI moves from empty defaults to real values in one step. Each browse command
' first records the project as recent and navigates only after that call returns.
' vmProjectItemResources loads basic or detailed resource rows, chosen by the selected view.
Imports Talnotec.Silverlight.Common
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.MVVM
Imports System.Windows
Imports System.Windows.Input
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports System.ComponentModel.DataAnnotations

Public Class vmProject
    Inherits vmPageBase
    Implements IProjectBasicInfo


    ''' <summary>
    ''' Project id taken from the "id" page parameter; it stays -1 until CheckParams parses one, and
    ''' it is the key for both the load query and SetProjectFinished.
    ''' </summary>
    Private prProjectID As Integer = -1

    Private _Project As QBProjectInfo

    Private _CanAccessBuildingElements As Boolean
    Private _CanAccessComponents As Boolean
    Private _CanAccessResources As Boolean


    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String41, voBApp)
        WireCommands()
    End Sub


    Private Sub WireCommands()
        ' The breadcrumb goes back to the project list and is enabled only when the data service
        ' reports CanViewProjects; the Project setter does not refresh this command.
        _BreadCrumb1Command = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() Navigator.OnShowProjects(), Function() _BApp.DataWS.CanViewProjects)
        ' Each Execute lambda reads Project when it runs, not when the command is wired. The
        ' matching CanExecute checks Project IsNot Nothing, so every project command stays
        ' disabled until the load callback sets Project and the setter raises CanExecuteChanged.
        _BrowseUsersCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() SaveToRecentProjectsAndNavigate(Project.ProjectID, Sub() Navigator.OnShowProjectSpecificUsers(Project.ProjectID)),
                                                                        Function() Project IsNot Nothing AndAlso HasOwnerRights)
        _SetFinishedCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() SetProjectFinished(),
                                                                        Function() Project IsNot Nothing AndAlso HasOwnerRights)
        _BrowseElementsCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() SaveToRecentProjectsAndNavigate(Project.ProjectID, Sub() BrowseElements()),
                                                                           Function() Project IsNot Nothing AndAlso Project.HasBuildingElements)
        _BrowseComponentsCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() SaveToRecentProjectsAndNavigate(Project.ProjectID, Sub() BrowseComponents()),
                                                                             Function() Project IsNot Nothing AndAlso Project.HasComponents)
        _BrowseResourcesCommand = New Talnotec.Silverlight.MVVM.RelayCommand(Sub() SaveToRecentProjectsAndNavigate(Project.ProjectID, Sub() BrowseResources()),
                                                                            Function() Project IsNot Nothing AndAlso Project.HasResources)


    End Sub


    Public Sub Initialize()

        ' All three access flags come from the same check: a user limited to user management gets
        ' False for elements, components and resources alike.
        CanAccessBuildingElements = Not _BApp.DataWS.HasOnlyAccessToUserManagement
        CanAccessComponents = Not _BApp.DataWS.HasOnlyAccessToUserManagement
        CanAccessResources = Not _BApp.DataWS.HasOnlyAccessToUserManagement
        ' StartLoading gates the request. If it returns False, nothing is loaded and Project stays
        ' Nothing.
        If StartLoading() Then
            Dim loConn = _BApp.DataWS.CreateConnection()
            ' The callback has three outcomes: a found project, an empty result, or an error.
            ' Every branch calls CompleteLoading before it updates the header or navigates.
            Dim loLoadOp = loConn.Load(loConn.GetProjectInfoQuery(prProjectID),
                                       Sub(voResult As LoadOperation(Of QBProjectInfo))
                                           If Not voResult.HasError Then
                                               If voResult.Entities.Count() > 0 Then
                                                   Project = voResult.Entities.First()
                                                   ' The shared CurrentProject is replaced only when
                                                   ' its id differs. Reloading the same project keeps
                                                   ' the existing object, which other pages may be
                                                   ' holding.
                                                   If Not _BApp.DataWS.IsCurrentProjectSame(Project.ProjectID) Then
                                                       _BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = Project.ProjectID,
                                                                                                                .ProjectNumber = Project.ProjectNumber,
                                                                                                                .Version = Project.Version,
                                                                                                                .Name = Project.Name}
                                                   End If
                                                   BreadCrumb1Text = My.Resources.QMStrings.String32
                                                   ' The header is built from the shared CurrentProject
                                                   ' rather than the loaded entity, with 50 passed to
                                                   ' the helper. After the branch above, CurrentProject
                                                   ' has the same id as Project.
                                                   HeaderText = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)
                                                   CompleteLoading()
                                               Else
                                                   ' A query that succeeds but returns no row counts as
                                                   ' a missing project: the user sees a message and is
                                                   ' sent back to the project list.
                                                   CompleteLoading()
                                                   Navigator.OnShowMessage(My.Resources.QMStrings.String18, "GetProject")
                                                   Navigator.OnShowProjects()
                                               End If
                                           Else
                                               CompleteLoading()
                                               ' HandleError returns whether the page should be
                                               ' abandoned. MarkErrorAsHandled stops WCF RIA
                                               ' Services from rethrowing the failed load as an
                                               ' unhandled exception.
                                               Dim vbFinished As Boolean = HandleError(voResult.Error, "GetProject")
                                               voResult.MarkErrorAsHandled()
                                               If vbFinished Then
                                                   Navigator.OnShowProjects()
                                               End If
                                           End If
                                       End Sub, Nothing)
        End If
    End Sub

    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        ' Example: parameters {"id": "42"} set prProjectID to 42 and start the load. A missing id
        ' or a value like "abc" sends the user straight to the project list.
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If

    End Sub

    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim vsID As String = Nothing, viID As Integer

        ' Both the key and an integer parse must succeed. "12" passes, but "12a" fails and leaves
        ' prProjectID unchanged.
        If voParams.TryGetValue("id", vsID) AndAlso Integer.TryParse(vsID, viID) Then
            prProjectID = viID

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Administrators get owner rights even before a project is loaded. Any other role needs a
    ''' loaded Project whose IsOwner flag is set.
    ''' </summary>
    Public ReadOnly Property HasOwnerRights() As Boolean Implements IProjectBasicInfo.HasOwnerRights
        Get
            Dim vbHasOwnerRights As Boolean = False
            If _BApp.DataWS.UserRole = UserRoleEnum.Administrator Then
                vbHasOwnerRights = True
            Else
                If Not IsNothing(Project) AndAlso Project.IsOwner Then
                    vbHasOwnerRights = True
                End If
            End If

            Return vbHasOwnerRights
        End Get
    End Property

    Public Property Project() As QBProjectInfo
        Get
            Return _Project
        End Get
        Set(ByVal value As QBProjectInfo)
            ' The comparison is by reference, so assigning the same instance again does nothing.
            ' Every wrapper property below reads through Project, which is why all of them are
            ' re-notified and all five project commands re-evaluate CanExecute.
            If _Project IsNot value Then
                _Project = value
                NotifyPropertyChanged("Project")
                NotifyPropertyChanged("CreationDate")
                NotifyPropertyChanged("IsFinished")
                NotifyPropertyChanged("Name")
                NotifyPropertyChanged("ProjectNumber")
                NotifyPropertyChanged("Version")
                NotifyPropertyChanged("HasComponents")
                NotifyPropertyChanged("HasBuildingElements")
                NotifyPropertyChanged("HasResources")
                NotifyPropertyChanged("HasOwnerRights")

                _BrowseResourcesCommand.RaiseCanExecuteChanged()
                _BrowseElementsCommand.RaiseCanExecuteChanged()
                _BrowseComponentsCommand.RaiseCanExecuteChanged()
                _BrowseUsersCommand.RaiseCanExecuteChanged()
                _SetFinishedCommand.RaiseCanExecuteChanged()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string while no project is loaded; otherwise the creation date is formatted
    ''' as a short date string.
    ''' </summary>
    Public ReadOnly Property CreationDate() As String Implements IProjectBasicInfo.CreationDate
        Get
            Dim vsCreationDate As String = ""

            If Project IsNot Nothing Then
                vsCreationDate = Project.CreationDate.Value.ToShortDateString()
            End If

            Return vsCreationDate
        End Get
    End Property

    Public Property IsFinished() As Boolean Implements IProjectBasicInfo.IsFinished
        Get
            Dim viIsFinished As Boolean = False

            If Project IsNot Nothing Then
                viIsFinished = Project.IsFinished
            End If

            Return viIsFinished
        End Get
        Set(ByVal value As Boolean)
            ' The setter writes straight into the loaded entity, so Project must already be set.
            ' The getter returns False while no project is loaded.
            Project.IsFinished = value
        End Set
    End Property

    Public ReadOnly Property Name() As String Implements IProjectBasicInfo.Name
        Get
            Dim vsName As String = ""

            If Project IsNot Nothing Then
                vsName = Project.Name
            End If

            Return vsName
        End Get
    End Property

    Public ReadOnly Property ProjectNumber() As String Implements IProjectBasicInfo.ProjectNumber
        Get
            Dim vsProjectNumber As String = ""

            If Project IsNot Nothing Then
                vsProjectNumber = Project.ProjectNumber
            End If

            Return vsProjectNumber
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements IProjectBasicInfo.Version
        Get
            Dim vsVersion As String = ""

            If Project IsNot Nothing Then
                vsVersion = Project.Version
            End If

            Return vsVersion
        End Get
    End Property


    ''' <summary>
    ''' The Has* properties default to False before loading and mirror the flags that the browse
    ''' commands' CanExecute predicates test.
    ''' </summary>
    Public ReadOnly Property HasComponents() As Boolean
        Get
            Dim vbHasComponents As Boolean = False

            If Not IsNothing(Project) Then

                vbHasComponents = Project.HasComponents
            End If

            Return vbHasComponents
        End Get
    End Property

    Public ReadOnly Property HasBuildingElements() As Boolean
        Get
            Dim vbHasBuildingElements As Boolean = False

            If Not IsNothing(Project) Then
                vbHasBuildingElements = Project.HasBuildingElements
            End If

            Return vbHasBuildingElements
        End Get
    End Property

    Public ReadOnly Property HasResources() As Boolean
        Get
            Dim vbHasResources As Boolean = False

            If Not IsNothing(Project) Then
                vbHasResources = Project.HasResources
            End If

            Return vbHasResources
        End Get
    End Property

    ''' <summary>
    ''' The CanAccess* flags come from the user's access level, not from the project's content, and
    ''' are set once per Initialize call.
    ''' </summary>
    Public Property CanAccessBuildingElements() As Boolean
        Get
            Return _CanAccessBuildingElements
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_CanAccessBuildingElements, value, "CanAccessBuildingElements")
        End Set
    End Property

    Public Property CanAccessComponents() As Boolean
        Get
            Return _CanAccessComponents
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_CanAccessComponents, value, "CanAccessComponents")
        End Set
    End Property

    Public Property CanAccessResources() As Boolean
        Get
            Return _CanAccessResources
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_CanAccessResources, value, "CanAccessResources")
        End Set
    End Property

    ''' <summary>
    ''' The command fields are created once in WireCommands during construction; the public
    ''' properties expose them only as ICommand.
    ''' </summary>
    Private _BrowseUsersCommand As RelayCommand
    Private _BrowseElementsCommand As RelayCommand
    Private _BrowseComponentsCommand As RelayCommand
    Private _BrowseResourcesCommand As RelayCommand
    Private _SetFinishedCommand As RelayCommand

    Public ReadOnly Property BrowseUsersCommand() As ICommand
        Get
            Return _BrowseUsersCommand
        End Get
    End Property

    Public ReadOnly Property BrowseElementsCommand() As ICommand
        Get
            Return _BrowseElementsCommand
        End Get
    End Property

    Public ReadOnly Property BrowseComponentsCommand() As ICommand
        Get
            Return _BrowseComponentsCommand
        End Get
    End Property

    Public ReadOnly Property BrowseResourcesCommand() As ICommand
        Get
            Return _BrowseResourcesCommand
        End Get
    End Property

    Public ReadOnly Property SetFinishedCommand() As ICommand Implements IProjectBasicInfo.SetFinishedCommand
        Get
            Return _SetFinishedCommand
        End Get
    End Property

#Region "Commands execution"


    ''' <summary>
    ''' Asks for confirmation first and continues only when the dialog result is OK. On success the
    ''' user returns to the project list; on failure the error is shown and the page stays open.
    ''' </summary>
    Private Sub SetProjectFinished()
        Dim loResult As MessageBoxResult
        Navigator.OnShowMessageWithResult(My.Resources.QMStrings.String82, My.Resources.QMStrings.String83, loResult)
        If loResult = MessageBoxResult.OK Then
            If StartLoading() Then
                Dim loConn = _BApp.DataWS.CreateConnection()
                ' Marks the project finished by prProjectID with the flag True; the Boolean result
                ' of the invoke is not read.
                loConn.SetProjectFinished(prProjectID, True, Sub(voRes As InvokeOperation(Of Boolean))
                                                                 CompleteLoading()
                                                                 If voRes.HasError Then
                                                                     Navigator.OnShowError(voRes.Error, "Set project finished")
                                                                     voRes.MarkErrorAsHandled()
                                                                 Else
                                                                     Navigator.OnShowProjects()
                                                                 End If
                                                             End Sub, Nothing)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the _Project field directly. This runs only through commands whose CanExecute already
    ''' requires a loaded Project.
    ''' </summary>
    Private Sub BrowseElements()
        Navigator.OnShowElements(_Project.ProjectID)
    End Sub

    Private Sub BrowseComponents()
        Navigator.OnShowComponents(_Project.ProjectID)
    End Sub

    Private Sub BrowseResources()
        Navigator.OnShowResources(_Project.ProjectID)
    End Sub

    ''' <summary>
    ''' Temporary users cannot return to the project list; every other role can.
    ''' </summary>
    Public ReadOnly Property CanGoBackToProjects() As Boolean
        Get
            Dim vbCanGo As Boolean

            If _BApp.DataWS.UserRole = UserRoleEnum.TemporaryUser Then
                vbCanGo = False
            Else
                vbCanGo = True
            End If
            Return vbCanGo
        End Get
    End Property

    ''' <summary>
    ''' Shared gate for every browse command: the project is added to the recent list and the
    ''' navigation action runs only afterwards. vbFinished starts True, so a successful call always
    ''' navigates, while after an error navigation depends on HandleError's answer. Nothing happens
    ''' if StartLoading returns False.
    ''' </summary>
    Private Sub SaveToRecentProjectsAndNavigate(ByVal vProjectID As Integer, ByVal voNavigationSub As Action)
        If StartLoading() Then

            clsApp.QBApp.QBAppBus.DataWS.CreateConnection().AddToRecentProjects(vProjectID _
                                                                         , Sub(voRes)
                                                                               CompleteLoading()
                                                                               Dim vbFinished As Boolean = True
                                                                               If voRes.HasError Then
                                                                                   vbFinished = HandleError(voRes.Error, "Save Recent")
                                                                                   voRes.MarkErrorAsHandled()
                                                                               End If
                                                                               If vbFinished Then
                                                                                   voNavigationSub.Invoke()

                                                                               End If
                                                                           End Sub, Nothing)

        End If
    End Sub

#End Region

    ''' <summary>
    ''' The base class is disposed first; then the command references are released when disposing is
    ''' True.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing Then


            _BrowseComponentsCommand = Nothing
            _BrowseElementsCommand = Nothing
            _BrowseResourcesCommand = Nothing
            _BrowseUsersCommand = Nothing
        End If

    End Sub

End Class

''' <summary>
''' Resource list view model for one project; it loads resources through the view selected in
''' vmProjectItemBase.
''' </summary>
Public Class vmProjectItemResources
    Inherits vmProjectItemBase
    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.QMStrings.String36, voBApp)
    End Sub

    ''' <summary>
    ''' Resources have no details page, so selecting an item does nothing.
    ''' </summary>
    Protected Overrides Sub NavigateToDetailsView(ByVal voItem As Object)

    End Sub

    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        MyBase.InitializeWithParams(voParams, voSessionCache)
    End Sub

    ''' <summary>
    ''' Stores the selected view's name in the session cache, under the "ViewSettings" page and the
    ''' "view" key, before navigating to the resource view settings for this project.
    ''' </summary>
    Protected Overrides Sub ModifyViews()
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("ViewSettings", "view", SelectedView.Name)
        Navigator.OnShowResourceViewSettings(prProjectID)
    End Sub

    ''' <summary>
    ''' Identifies resources as the owner of these data views, so the base class can tell them apart
    ''' from other item types.
    ''' </summary>
    Protected Friend Overrides ReadOnly Property ViewOwner As Selranix.QuantityBrowser.AppMain.DataViewHelper.ViewOwnerEnum
        Get
            Return DataViewHelper.ViewOwnerEnum.Resource
        End Get
    End Property

    ''' <summary>
    ''' The selected view decides the query. A detailed view loads ResourceDetailed rows, passing
    ''' whether a space code and any production column are selected; otherwise the basic query loads
    ''' ResourceBasic rows. Both paths replace ListItems and then call AfterLoadQuery with the same
    ''' view.
    ''' </summary>
    Public Overrides Function RunQuery(ByVal voSelectedView As DataView) As Boolean
        Dim vbResult As Boolean
        If MyBase.StartLoading Then

            Dim oCtx = _BApp.DataWS.CreateConnection()

            If voSelectedView.IsDetailedView Then

                oCtx.Load(oCtx.GetResourceDetailedDataQuery(prProjectID, voSelectedView.HasSpaceCodeSelected, voSelectedView.HasAnyProductionColumnSelected) _
                          , Sub(voResult As LoadOperation(Of ResourceDetailed))
                                CompleteLoading()
                                If Not voResult.HasError Then
                                    ListItems = voResult.Entities
                                    AfterLoadQuery(voSelectedView)
                                Else
                                    ' On error the list is left as it was; HandleError decides
                                    ' whether to leave for the project list, and the error is
                                    ' marked handled either way.
                                    Dim vbFinished As Boolean = HandleError(voResult.Error, "GetResourcesDetailed")
                                    voResult.MarkErrorAsHandled()
                                    If vbFinished Then
                                        Navigator.OnShowProjects()
                                    End If
                                End If
                            End Sub, Nothing)
            Else

                oCtx.Load(oCtx.GetResourceBasicDataQuery(prProjectID), _
                          Sub(voResult As LoadOperation(Of ResourceBasic))
                              CompleteLoading()

                              If Not voResult.HasError Then
                                  ListItems = voResult.Entities
                                  AfterLoadQuery(voSelectedView)
                              Else
                                  Dim vbFinished As Boolean = HandleError(voResult.Error, "GetResourcesBasic")
                                  voResult.MarkErrorAsHandled()
                                  If vbFinished Then
                                      Navigator.OnShowProjects()
                                  End If
                              End If

                          End Sub, Nothing)
            End If

        End If

        Return vbResult
    End Function

    ''' <summary>
    ''' Text shown while a resource query is running.
    ''' </summary>
    Public Overrides ReadOnly Property BusyText As String
        Get
            Return My.Resources.QMStrings.String44
        End Get
    End Property


End Class
