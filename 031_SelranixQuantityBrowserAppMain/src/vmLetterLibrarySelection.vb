' Drives a page where the user picks an existing letter library of one type (scheduling,
' procurement or budget) for a project, or creates one, and then opens that type's management
' page. Navigation parameters supply the project ID and library type. The project info is loaded
' first, which sets headers and breadcrumbs, and then the libraries of that type are queried. No
' results switch the page to the Create state; one or more results switch it to Choose with a
' preselection. The OK command either creates and attaches a library or attaches the selected one,
' then reloads the project to read the new library ID before navigating. Each asynchronous step is
' bracketed by StartLoading and CompleteLoading, and the bound lists are the BudgetContext's own
' entity sets.
Imports Selranix.QuantityBrowser.Server.RIA
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Server.Model
Imports Talnotec.Silverlight.MVVM
Imports System.Collections.ObjectModel

''' <summary>
''' Implements both the choose and create interfaces, so one object serves both views; ProjectName
''' and LetterLibraryType satisfy both interfaces at once.
''' </summary>
Public Class vmLetterLibrarySelection
    Inherits vmRibbonPageBase
    Implements IChooseLetterLibrary, ICreateLetterLibrary

    ''' <summary>
    ''' Written only by CheckParams when parsing succeeds, and then used by every later load, the OK
    ''' action, Back and the second breadcrumb.
    ''' </summary>
    Private prProjectID As Int32
    ''' <summary>
    ''' Holds the first project entity returned by LoadProject. The Create branch of OK reads its
    ''' YleLibraryID. The Create state is only reached through LoadYleLetterLibraries, which runs
    ''' from LoadProject's callback after this field is assigned.
    ''' </summary>
    Private proProjectInfo As BudgetProjectInfo
    ''' <summary>
    ''' Prefix chosen per library type in LoadProject and placed before the library name in
    ''' ProjectNameHeader by LoadYleLetters.
    ''' </summary>
    Private prProjectNameHeaderType As String

    ''' <summary>
    ''' Created from DataWS in the constructor; its YleLetterLibraryBasics and LetterBasics sets are
    ''' what LetterLibraries and Letters expose to the view.
    ''' </summary>
    Private _RIA As BudgetContext
    Private _LetterLibraries As New ObservableCollection(Of Object)
    Private _Letters As New ObservableCollection(Of Object)
    Private _ProjectName As String
    Private _SelectedLetterLibrary As Object
    Private _LetterLibraryName As String
    Private _LetterLibraryType As LetterLibraryType
    Private _State As LetterLibrarySelectionState
    Private _OkCommand As RelayCommand
    Private _BackCommand As RelayCommand
    Private _ShowLettersCommand As RelayCommand
    Private _ClearLettersCommand As RelayCommand
    Private _ProjectNameHeader As String '@160118

    Public Sub New(voBApp As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String1, voBApp)

        ' The commands must exist before State is assigned below, because the State setter calls
        ' _BackCommand.RaiseCanExecuteChanged, which would fail on Nothing.
        WireCommands()

        RIA = _BApp.DataWS.CreateBudgetConnection()
        State = LetterLibrarySelectionState.Loading
    End Sub

    ''' <summary>
    ''' Called from Dispose to drop the commands, the selection and the collections held by this
    ''' view model.
    ''' </summary>
    Private Sub Terminate()

        _BackCommand = Nothing
        _OkCommand = Nothing
        _ShowLettersCommand = Nothing
        ' Assigns the field directly rather than through the property, so no change notification
        ' fires and _OkCommand, set to Nothing just above, is not called.
        _SelectedLetterLibrary = Nothing

        If _LetterLibraries IsNot Nothing Then
            _LetterLibraries.Clear()
            _LetterLibraries = Nothing
        End If

        If _Letters IsNot Nothing Then
            _Letters.Clear()
            _Letters = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Entry point from navigation; when the parameters cannot be parsed, the page falls back to
    ''' the project list instead of loading.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
    End Sub
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), voSessionCache As SessionCache) As Boolean
        Dim lnProjectId As Int32 = 0
        ' Starting value only; TryParseLibraryType overwrites it when it succeeds.
        Dim loLibraryType As New LetterLibraryType

        ' AndAlso skips the type parse when the project ID fails. The fields are written only when
        ' both succeed, so a valid ID with a missing type returns False and leaves prProjectID
        ' unchanged.
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, lnProjectId) AndAlso _
            NavigationConsts.ProductionParams.TryParseLibraryType(voParams, loLibraryType) Then
            prProjectID = lnProjectId
            LetterLibraryType = loLibraryType
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub Initialize()
        LoadProject(prProjectID, LetterLibraryType)
    End Sub

    Private Sub WireCommands()
        ' When nothing is selected, DirectCast of Nothing gives Nothing, and LoadYleLetters exits
        ' at its guard.
        _ShowLettersCommand = New RelayCommand(Sub()
                                                   LoadYleLetters(DirectCast(SelectedLetterLibrary, YleLetterLibraryBasic))
                                               End Sub)

        ' OK branches on State. In Create it makes a library from the typed name; in Choose it
        ' attaches the selection; in Loading neither branch runs. The predicate enables OK when a
        ' library is selected or a name is non-empty; the setters of those two properties raise
        ' CanExecuteChanged.
        _OkCommand = New RelayCommand(Sub()
                                          Select Case State
                                              Case LetterLibrarySelectionState.Create
                                                  CreateYleLibrary(prProjectID, LetterLibraryName, proProjectInfo.YleLibraryID, LetterLibraryType)
                                              Case LetterLibrarySelectionState.Choose
                                                  ChooseYleLibrary(prProjectID, DirectCast(SelectedLetterLibrary, YleLetterLibraryBasic), LetterLibraryType)
                                          End Select
                                      End Sub, Function() (SelectedLetterLibrary IsNot Nothing OrElse Not String.IsNullOrEmpty(LetterLibraryName)))

        _BackCommand = New RelayCommand(Sub()
                                            NavigateToProject(prProjectID)
                                        End Sub)
        ' The breadcrumb command fields are inherited from the base page. The first breadcrumb
        ' returns to the project list and the second to this project.
        _BreadCrumb1Command = New RelayCommand(Sub()
                                                   Navigator.OnShowProjects()
                                               End Sub)
        _BreadCrumb2Command = New RelayCommand(Sub()
                                                   NavigateToProject(prProjectID)
                                               End Sub)
        _ClearLettersCommand = New RelayCommand(Sub()
                                                 ClearYleLetters()
                                               End Sub)
    End Sub

    ''' <summary>
    ''' Loads the project, fills names, breadcrumbs and headers, and then chains the library load.
    ''' Nothing happens if StartLoading returns False.
    ''' </summary>
    Private Sub LoadProject(vProjectID As Int32, vLetterLibraryType As LetterLibraryType)
        If StartLoading() Then
            RIA.Load(RIA.GetProjectInfoQuery(vProjectID), _
                      Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                          If Not voResult.HasError Then
                              ' A successful query with no project sends the user back to the
                              ' project list instead of showing an empty page.
                              If voResult.AllEntities.Count > 0 Then
                                  proProjectInfo = voResult.Entities.First
                                  ProjectName = proProjectInfo.Name
                                  ' Replaces the shared current project only when it differs, so
                                  ' DataWS.CurrentProject matches the project shown here before
                                  ' the breadcrumb text is built from it.
                                  If Not _BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID) Then
                                      _BApp.DataWS.CurrentProject = New Server.Model.ProjectBasicData With {.ProjectID = proProjectInfo.ProjectID,
                                                                                                            .ProjectNumber = proProjectInfo.ProjectNumber,
                                                                                                            .Version = proProjectInfo.Version,
                                                                                                            .Name = proProjectInfo.Name}
                                  End If
                                  BreadCrumb1Text = My.Resources.ProdStrings.String21
                                  BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)

                                  ' The library type picks both the page header and the header
                                  ' prefix; a type outside these three leaves both unchanged.
                                  Select Case vLetterLibraryType
                                      Case LetterLibraryType.Scheduling
                                          HeaderText = My.Resources.ProdStrings.String25 'Scheduling management
                                          prProjectNameHeaderType = My.Resources.ProdStrings.String84 'Scheduling set
                                      Case LetterLibraryType.Procurement
                                          HeaderText = My.Resources.ProdStrings.String58 'Procurement management
                                          prProjectNameHeaderType = My.Resources.ProdStrings.String85 'Procurement set
                                      Case LetterLibraryType.Budget
                                          HeaderText = My.Resources.ProdStrings.String87  'Budget
                                          prProjectNameHeaderType = My.Resources.ProdStrings.String86 'Budget set
                                  End Select

                                  ' Chained inside this callback so it runs after proProjectInfo
                                  ' is set. Its own StartLoading is called before this callback
                                  ' reaches CompleteLoading.
                                  LoadYleLetterLibraries(proProjectInfo.YleLibraryID, vLetterLibraryType)
                              Else
                                  Navigator.OnShowProjects()
                              End If
                          Else
                              HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                              ' RIA Services rethrows a failed load's error unless it is marked
                              ' handled, so each error path does so after reporting.
                              voResult.MarkErrorAsHandled()
                          End If
                          ' Runs on success, empty result and error alike, pairing with the
                          ' StartLoading above.
                          CompleteLoading()
                      End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Queries the libraries of the given type, then decides between the Create and Choose states
    ''' and sets a starting selection.
    ''' </summary>
    Private Sub LoadYleLetterLibraries(vYleLibraryID As String, vLetterLibraryType As LetterLibraryType)
        If StartLoading() Then
            State = LetterLibrarySelectionState.Loading
            RIA.Load(RIA.GetYleLetterLibrariesBasicQuery(vLetterLibraryType, vYleLibraryID), _
                      Sub(voResult As LoadOperation(Of YleLetterLibraryBasic))
                          If Not voResult.HasError Then
                              ' No library of this type yet, so the page offers creation instead
                              ' of a list.
                              If voResult.AllEntities.Count = 0 Then
                                  State = LetterLibrarySelectionState.Create
                              Else
                                  _LetterLibraries = New ObservableCollection(Of Object)(voResult.AllEntities.Cast(Of Object))
                                  ' Counts the context's entity set rather than this result. A
                                  ' single library is preselected. With several, the first one
                                  ' flagged DefaultSelect is chosen, or Nothing when none is
                                  ' flagged; OK then stays disabled until the user picks one or
                                  ' types a name.
                                  If RIA.YleLetterLibraryBasics.Count = 1 Then
                                      SelectedLetterLibrary = RIA.YleLetterLibraryBasics.First
                                  ElseIf RIA.YleLetterLibraryBasics.Count > 1 Then
                                      SelectedLetterLibrary = (From letter As YleLetterLibraryBasic In RIA.YleLetterLibraryBasics Where letter.DefaultSelect Select letter).FirstOrDefault
                                  End If
                                  State = LetterLibrarySelectionState.Choose
                              End If
                          Else
                              HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                              voResult.MarkErrorAsHandled()
                          End If
                          CompleteLoading()
                      End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Loads the letters of one library into the context, switching to Loading while the query
    ''' runs.
    ''' </summary>
    Private Sub LoadYleLetters(vLetterLibrary As YleLetterLibraryBasic) ':160118
        If vLetterLibrary Is Nothing Then Exit Sub                      ':160118
        If StartLoading() Then
            ' Empties the previous library's letters first so the bound list never mixes two
            ' libraries.
            ClearYleLetters()
            State = LetterLibrarySelectionState.Loading
            ' Builds the header as prefix, a space, then the library name; with prefix P and
            ' library "Main" the header is "P Main".
            ProjectNameHeader = String.Format("{0} {1}", prProjectNameHeaderType, vLetterLibrary.Name)     ':160118
            ' The loaded LetterBasic entities go into RIA.LetterBasics, which Letters returns, so
            ' the callback has nothing to copy.
            RIA.Load(RIA.GetYleLettersBasicQuery(vLetterLibrary.YleLetterLibraryID), _
                      Sub(voResult As LoadOperation(Of LetterBasic))
                          ' Restores Choose whether the load succeeded or failed, so the page does
                          ' not stay in Loading.
                          State = LetterLibrarySelectionState.Choose ':160118
                          If voResult.HasError Then
                              HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                              voResult.MarkErrorAsHandled()
                          End If
                          CompleteLoading()
                      End Sub)
        End If
    End Sub

    ''' <summary>
    ''' Letters returns the context's LetterBasics set, so clearing that set empties the list bound
    ''' to Letters.
    ''' </summary>
    Private Sub ClearYleLetters()
        If Not Letters Is Nothing Then RIA.LetterBasics.Clear()
    End Sub


    ''' <summary>
    ''' Calls the server to create a library with the given name and attach it to the project. On
    ''' success it navigates through the overload that reloads the project, because the new
    ''' library's ID is only read from that reload.
    ''' </summary>
    Private Sub CreateYleLibrary(vProjectID As Int32, vLetterLibraryName As String, vYleLibraryID As String, vLetterLibraryType As LetterLibraryType)
        If StartLoading() Then
            RIA.AddToYleLetterLibraryAndProject(vProjectID, vLetterLibraryName, vYleLibraryID, vLetterLibraryType, True,
                                                     Sub(voResult As InvokeOperation(Of Boolean))
                                                         If Not voResult.HasError Then
                                                             NavigateToManagement(vProjectID, vLetterLibraryType)
                                                         Else
                                                             HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                             voResult.MarkErrorAsHandled()
                                                         End If
                                                         CompleteLoading()
                                                     End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The selection is checked before StartLoading, so a missing selection starts no loading. On
    ''' success it navigates the same way as creation.
    ''' </summary>
    Private Sub ChooseYleLibrary(vProjectID As Int32, voLetterLibrary As YleLetterLibraryBasic, vLetterLibraryType As LetterLibraryType)
        If voLetterLibrary IsNot Nothing AndAlso StartLoading() Then
            RIA.SelectYleLetterLibraryToProject(voLetterLibrary.YleLetterLibraryID, vProjectID,
                                                     Sub(voResult As InvokeOperation(Of Boolean))
                                                         If Not voResult.HasError Then
                                                             NavigateToManagement(vProjectID, vLetterLibraryType)
                                                         Else
                                                             HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                             voResult.MarkErrorAsHandled()
                                                         End If
                                                         CompleteLoading()
                                                     End Sub, Nothing)
        End If
    End Sub

    Public Property RIA As BudgetContext
        Get
            Return _RIA
        End Get
        Set(value As BudgetContext)
            SetValueAndNotify(_RIA, value, "RIA")
        End Set
    End Property
    ''' <summary>
    ''' Returns the context's entity set rather than a separate copy, so the list shows every
    ''' library entity the context holds.
    ''' </summary>
    Public ReadOnly Property LetterLibraries As System.Collections.IEnumerable Implements IChooseLetterLibrary.LetterLibraries
        Get
            Return RIA.YleLetterLibraryBasics
        End Get
    End Property
    Public ReadOnly Property Letters As System.Collections.IEnumerable Implements IChooseLetterLibrary.Letters
        Get
            Return RIA.LetterBasics
        End Get
    End Property
    Public Property ProjectName As String Implements IChooseLetterLibrary.ProjectName, ICreateLetterLibrary.ProjectName
        Get
            Return _ProjectName
        End Get
        Set(value As String)
            SetValueAndNotify(_ProjectName, value, "ProjectName")
        End Set
    End Property
    ''' <summary>
    ''' Typed as Object for binding; OK and ShowLetters cast it to YleLetterLibraryBasic before use.
    ''' </summary>
    Public Property SelectedLetterLibrary As Object Implements IChooseLetterLibrary.SelectedLetterLibrary
        Get
            Return _SelectedLetterLibrary
        End Get
        Set(value As Object)
            ' A change of selection re-evaluates whether OK is enabled.
            SetValueAndNotify(_SelectedLetterLibrary, value, "SelectedLetterLibrary",
                              Sub()
                                  _OkCommand.RaiseCanExecuteChanged()
                              End Sub)
        End Set
    End Property

    Public Property LetterLibraryName As String Implements ICreateLetterLibrary.LetterLibraryName
        Get
            Return _LetterLibraryName
        End Get
        Set(value As String)
            ' Typing a name re-evaluates OK, so a non-empty name enables it even with no library
            ' selected.
            SetValueAndNotify(_LetterLibraryName, value, "LetterLibraryName",
                              Sub()
                                  _OkCommand.RaiseCanExecuteChanged()
                              End Sub)
        End Set
    End Property

    Public Property LetterLibraryType As LetterLibraryType Implements IChooseLetterLibrary.LetterLibraryType, ICreateLetterLibrary.LetterLibraryType
        Get
            Return _LetterLibraryType
        End Get
        Set(value As LetterLibraryType)
            SetValueAndNotify(_LetterLibraryType, value, "LetterLibraryType")
        End Set
    End Property

    Public Property State As LetterLibrarySelectionState
        Get
            Return _State
        End Get
        Set(value As LetterLibrarySelectionState)
            ' Each state change raises CanExecuteChanged on Back, so bindings re-query that
            ' command whenever the page switches between Loading, Create and Choose.
            SetValueAndNotify(_State, value, "State",
                              Sub()
                                  _BackCommand.RaiseCanExecuteChanged()
                              End Sub)
        End Set
    End Property

    Public ReadOnly Property OkCommand As System.Windows.Input.ICommand
        Get
            Return _OkCommand
        End Get
    End Property

    Public ReadOnly Property BackCommand As System.Windows.Input.ICommand
        Get
            Return _BackCommand
        End Get
    End Property

    Public ReadOnly Property ShowLettersCommand As System.Windows.Input.ICommand Implements IChooseLetterLibrary.ShowLettersCommand
        Get
            Return _ShowLettersCommand
        End Get
    End Property
    Public ReadOnly Property ClearLettersCommand As System.Windows.Input.ICommand Implements IChooseLetterLibrary.ClearLettersCommand
        Get
            Return _ClearLettersCommand
        End Get
    End Property

    Private Sub NavigateToProject(vProjectID As Int32)
        Navigator.OnShowProject(vProjectID)
    End Sub

    ''' <summary>
    ''' Maps the library type to its management page, passing the project and project-letter-library
    ''' IDs; any other type navigates nowhere.
    ''' </summary>
    Private Sub NavigateToManagement(vProjectID As Int32, vProjectLetterLibraryID As Int32, vLetterLibraryType As LetterLibraryType)
        Select Case vLetterLibraryType
            Case LetterLibraryType.Scheduling
                Navigator.OnShowScheduleManagement(vProjectID, vProjectLetterLibraryID)
            Case LetterLibraryType.Procurement
                Navigator.OnShowProcurementManagement(vProjectID, vProjectLetterLibraryID)
            Case LetterLibraryType.Budget
                Navigator.OnShowBudgetManagement(vProjectID, vProjectLetterLibraryID)
        End Select
    End Sub
    ''' <summary>
    ''' Reloads the project after a create or choose so the library ID now attached for this type
    ''' can be read, then hands off to the overload above.
    ''' </summary>
    Private Sub NavigateToManagement(vProjectID As Int32, vLetterLibraryType As LetterLibraryType)
        ' Need to fetch the project from the DB
        If StartLoading() Then
            ' RIA loads keep already cached entities unchanged by default, so the cached project
            ' info is cleared to make sure the reload carries the library IDs just written on the
            ' server.
            RIA.BudgetProjectInfos.Clear()
            RIA.Load(RIA.GetProjectInfoQuery(vProjectID),
                     Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                         If Not voResult.HasError Then
                             ' Reads the letter-library ID field matching the type; for example,
                             ' Procurement passes ProcurementLetterLibrary to the navigating
                             ' overload.
                             Dim projectInfo As BudgetProjectInfo = CType(voResult.AllEntities.First, BudgetProjectInfo)
                             Select Case vLetterLibraryType
                                 Case Selranix.QuantityBrowser.Server.RIA.LetterLibraryType.Scheduling
                                     NavigateToManagement(vProjectID, projectInfo.SchedulingLetterLibrary.Value, vLetterLibraryType)
                                 Case Selranix.QuantityBrowser.Server.RIA.LetterLibraryType.Procurement
                                     NavigateToManagement(vProjectID, projectInfo.ProcurementLetterLibrary.Value, vLetterLibraryType)
                                 Case Selranix.QuantityBrowser.Server.RIA.LetterLibraryType.Budget
                                     NavigateToManagement(vProjectID, projectInfo.BudgetLetterLibrary.Value, vLetterLibraryType)
                             End Select
                         Else
                             HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                             voResult.MarkErrorAsHandled()
                         End If
                         CompleteLoading()
                     End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Clears this view model's commands and collections before the base class disposes.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Terminate()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Set by LoadYleLetters to the type prefix followed by the chosen library's name.
    ''' </summary>
    Public Property ProjectNameHeader As String Implements IChooseLetterLibrary.ProjectNameHeader
        Get
            Return _ProjectNameHeader
        End Get
        Set(value As String)
            SetValueAndNotify(_ProjectNameHeader, value, "ProjectNameHeader")
        End Set
    End Property


    ''' <summary>
    ''' Loading covers every running query. Create means the type has no libraries for this project,
    ''' and Choose means at least one was found or letters were just loaded.
    ''' </summary>
    Public Enum LetterLibrarySelectionState
        Create
        Choose
        Loading
    End Enum

End Class
