' View model for a maintenance page where the procurement types and responsibility titles that
' belong to one project letter library are listed, added, edited and deleted. InitializeWithParams
' parses the project and letter library IDs from the navigation parameters, and LoadProjectInfo
' then fetches the project asynchronously. On success it registers and loads one domain data
' source per record kind in the shared DomainDataSourceManager, keyed by the two string constants.
' Edit and delete commands first ask the server whether the selected record is in use and confirm
' with the user before acting. Every change is persisted per data source through the manager's
' SaveChanges, and views learn of reloads through change notifications on the DDS properties.
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Bus
Imports System.ServiceModel.DomainServices.Client
Imports System.Windows
Imports System.Windows.Input
Imports Talnotec.Silverlight.MVVM
Imports System.Windows.Controls

Public Class vmProcurementUpkeep
    Inherits vmPageBase

#Region "Constants"
    ''' <summary>
    ''' Keys under which the manager stores the two domain data sources; every add, remove, load,
    ''' save and terminate call passes one of them, so the two values must stay distinct.
    ''' </summary>
    Private Const DDSIDResponsibilityTitle As String = "ddsresp"
    Private Const DDSIDProcurementTypes As String = "ddsproc"
#End Region


#Region "Events"
    ''' <summary>
    ''' Handlers can veto an add by setting the passed flag, which AddProcurementType checks right
    ''' after raising this event.
    ''' </summary>
    Public Event ProcurementTypeAdding As CancellableDelegate
    ''' <summary>
    ''' Raised with a reference that holds Nothing; a handler must replace it with a new
    ''' ProcurementTypeBasic, because AddProcurementType writes into that object immediately
    ''' afterwards.
    ''' </summary>
    Public Event ProcurementTypeAdded As ReferenceDelegate(Of ProcurementTypeBasic)
    ''' <summary>
    ''' Raised once the new object has its generated ID and library ID and has been made the
    ''' selected record.
    ''' </summary>
    Public Event ProcurementTypeFilled As Action(Of ProcurementTypeBasic)
    Public Event ProcurementTypeRemoving As CancellableDelegate
    ''' <summary>
    ''' Raised only after the in-use check passes: either the record is unused, or the user answered
    ''' OK to the confirmation.
    ''' </summary>
    Public Event ProcurementTypeEdit As Action(Of ProcurementTypeBasic)

    Public Event ResponsibilityTitleAdding As CancellableDelegate
    Public Event ResponsibilityTitleAdded As ReferenceDelegate(Of ResponsibilityTitleBasic)
    Public Event ResponsibilityTitleFilled As Action(Of ResponsibilityTitleBasic)
    Public Event ResponsibilityTitleRemoving As CancellableDelegate
    Public Event ResponsibilityTitleEdit As Action(Of ResponsibilityTitleBasic)
    Public Event ProjectLoaded As EventHandler(Of SBSingleValueEventArgs(Of BudgetProjectInfo))

    ''' <summary>
    ''' Raised from the SelectedUpkeepSettings setter every time it runs, right after the change
    ''' notification.
    ''' </summary>
    Public Event SelectedUpkeepSettingsChanged As Action(Of ProcurementUpkeepSettings)
#End Region


#Region "Properties"

    ''' <summary>
    ''' The library and project IDs are set only by a successful CheckParams. They feed the data
    ''' source query parameter, the server in-use checks, the breadcrumb navigation and every newly
    ''' created record.
    ''' </summary>
    Private prProjectLetterLibraryID As Integer
    Private prProjectID As Integer
    ''' <summary>
    ''' Holds the first entity returned by the project info query in LoadProjectInfo.
    ''' </summary>
    Private proProjectInfo As BudgetProjectInfo
    ''' <summary>
    ''' Owns both domain data sources, addressed by the DDSID constants. It is created in the
    ''' constructor with the app bus and this view model.
    ''' </summary>
    Private _DDSManager As DomainDataSourceManager
#End Region

#Region "Construction"
    ''' <summary>
    ''' The manager and the commands are created here so that the command properties are already
    ''' filled when a view binds to them.
    ''' </summary>
    Public Sub New(ByVal voBApp As Bus.QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.ProcurementUpkeep_Title, voBApp)
        _DDSManager = New DomainDataSourceManager(voBApp, Me)
        WireCommands()
    End Sub

    ''' <summary>
    ''' Finalizer objektu - musí byť nazývaná explicitne z modulu, kde je objekt zavesený
    ''' </summary>
    Public Sub Terminate()
        TerminateCommand(BreadCrumb1Command)
        TerminateCommand(BreadCrumb2Command)
        TerminateCommand(AddProcurementTypeCommand)
        TerminateCommand(AddResponsibilityTitleCommand)
        TerminateCommand(EditProcurementTypeCommand)
        TerminateCommand(EditResponsibilityTitleCommand)
        TerminateCommand(DeleteProcurementTypeCommand)
        TerminateCommand(DeleteResponsibilityTitleCommand)
    End Sub

    ''' <summary>
    ''' Succeeds only when both IDs parse. Because AndAlso short-circuits, the library ID is not
    ''' parsed at all if the project ID fails. The fields are written only on success, so a failed
    ''' check leaves any earlier values in place.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim vnLLibID As Integer
        Dim vnProjectID As Integer
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, vnProjectID) AndAlso
           NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, vnLLibID) Then
            'nacitanie pocas inicializacie
            prProjectLetterLibraryID = vnLLibID
            prProjectID = vnProjectID
            Return True
        Else
            'parametre, ktore su buď chybné alebo chýbajú
            Return False
        End If
    End Function

    ''' <summary>
    ''' On bad or missing parameters the page does not load and the user is sent back to the project
    ''' list.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(voParams As System.Collections.Generic.IDictionary(Of System.String, System.String), voSessionCache As SessionCache)
        'kontrolovat parametre, parsovat
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
        Return
    End Sub

    ''' <summary>
    ''' Reloads from the stored IDs, so it can be called again after CheckParams to refresh the
    ''' page.
    ''' </summary>
    Public Sub Initialize()
        LoadProjectInfo(prProjectID, prProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Does nothing unless StartLoading returns True. The callback calls CompleteLoading on every
    ''' branch, which balances that call. Both the error case and the empty-result case navigate
    ''' back to the project list.
    ''' </summary>
    Private Sub LoadProjectInfo(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        If StartLoading() Then
            Dim voCtx = _BApp.DataWS.CreateBudgetConnection
            voCtx.Load(Of BudgetProjectInfo)(voCtx.GetProjectInfoQuery(vProjectID),
                Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                    If Not voResult.HasError Then
                        If voResult.AllEntities.Count > 0 Then
                            proProjectInfo = voResult.AllEntities(0)
                            ' The shared current project is replaced only when it differs, and the
                            ' header text below is built from that shared value.
                            If Not _BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID) Then
                                _BApp.DataWS.CurrentProject = New ProjectBasicData With
                                                                  {.ProjectID = proProjectInfo.ProjectID,
                                                                   .ProjectNumber = proProjectInfo.ProjectNumber,
                                                                   .Version = proProjectInfo.Version,
                                                                   .Name = proProjectInfo.Name}
                            End If
                            BreadCrumb1Text = My.Resources.ProdStrings.String21
                            BreadCrumb2Text = ProjectHelper.ReturnProjectNameForHeader(_BApp.DataWS.CurrentProject, 50)

                            ' Each data source is registered before its load, because LoadDDS
                            ' looks the source up by key. Registering only after the project loads
                            ' means the query parameter holds the library ID that CheckParams
                            ' parsed.
                            InitializeDDSProcurementTypes()
                            LoadProcurementTypes()

                            InitializeDDSResponsibilityTitles()
                            LoadResponsibilityTitles()

                            ' UpkeepSettings yields a single ResponsibilityTitle entry, so this
                            ' selects ResponsibilityTitle and raises
                            ' SelectedUpkeepSettingsChanged.
                            SelectedUpkeepSettings = UpkeepSettings.FirstOrDefault
                        Else
                            Navigator.OnShowProjects()
                        End If
                    Else
                        HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                        ' Marking the error as handled stops the RIA load operation from throwing
                        ' it again as an unhandled exception once HandleError has reported it.
                        voResult.MarkErrorAsHandled()
                        Navigator.OnShowProjects()
                    End If
                    CompleteLoading()
                End Sub, Nothing)
        End If
    End Sub

    Private Sub WireCommands()
        ' These lambdas read the fields when they run, not when they are created, so they use the
        ' IDs set by CheckParams after construction.
        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects())

        _BreadCrumb2Command = New RelayCommand(Sub() Navigator.OnShowProcurementManagement(prProjectID, prProjectLetterLibraryID))

        _DeleteProcurementTypeCommand = New RelayCommand( _
            Sub()
                ' Delete goes through the in-use check and then DeleteSelectedProcurementType,
                ' which can still be vetoed by ProcurementTypeRemoving.
                ProcurementTypeCheckInUseAndDoAction(My.Resources.ProdStrings.ProcurementUpkeep_ProcurementTypeInUseDeleteConfirm, AddressOf DeleteSelectedProcurementType)
            End Sub)

        _DeleteResponsibilityTitleCommand = New RelayCommand( _
              Sub()
                  ResponsibilityTitleCheckInUseAndDoAction(My.Resources.ProdStrings.ProcurementUpkeep_ResponsibilityTitleInUseDeleteConfirm, AddressOf DeleteSelectedResponsibilityTitle)
              End Sub)

        _AddProcurementTypeCommand = New RelayCommand( _
               Sub()
                   AddProcurementType()
               End Sub)

        _AddResponsibilityTitleCommand = New RelayCommand( _
              Sub()
                  AddResponsibilityTitle()
              End Sub)

        _EditProcurementTypeCommand = New RelayCommand( _
              Sub()
                  ' Edit uses the same in-use check with its own question; the action raises
                  ' ProcurementTypeEdit with whatever record is selected when the server answer
                  ' arrives.
                  ProcurementTypeCheckInUseAndDoAction(My.Resources.ProdStrings.ProcurementUpkeep_ProcurementTypeInUseEditConfirm, _
                                                       Sub()
                                                           RaiseEvent ProcurementTypeEdit(SelectedProcurementType)
                                                       End Sub)
              End Sub)

        _EditResponsibilityTitleCommand = New RelayCommand( _
              Sub()
                  ResponsibilityTitleCheckInUseAndDoAction(My.Resources.ProdStrings.ProcurementUpkeep_ResponsibilityTitleInUseEditConfirm, _
                                                           Sub()
                                                               RaiseEvent ResponsibilityTitleEdit(SelectedResponsibilityTitle)
                                                           End Sub)
              End Sub)

        ' Save and Cancel drive the inline editor state made up of Code, EditType and EditTarget.
        _SaveCommand = New RelayCommand(Sub() OnSave())
        _CancelCommand = New RelayCommand(Sub() OnCancel())
    End Sub

#End Region

#Region "ProcurementType"

#Region "add"
    ''' <summary>
    ''' Adding proceeds in a fixed order: veto check, obtain the object from a handler, fill its
    ''' generated ID and library ID, select it, then announce it. The Added handler must supply an
    ''' object; otherwise the ID assignment below fails with a NullReferenceException.
    ''' </summary>
    Private Sub AddProcurementType()
        Dim cancel As Boolean = False
        RaiseEvent ProcurementTypeAdding(cancel)
        If cancel Then
            Exit Sub
        End If

        Dim voProcurementType As ProcurementTypeBasic = Nothing
        RaiseEvent ProcurementTypeAdded(voProcurementType)
        voProcurementType.ProcurementTypeID = Guid.NewGuid
        voProcurementType.ProjectLetterLibraryID = prProjectLetterLibraryID
        SelectedProcurementType = voProcurementType         'musí nastaviť ako selected, aby bol objekt spracovaný kliknutím na CustomCommand (event Save)
        RaiseEvent ProcurementTypeFilled(voProcurementType)
    End Sub

    ''' <summary>
    ''' Pridávanie priamo z modulu nadradnenej stránky (napriklad ProcurementManagement)
    ''' </summary>
    ''' <param name="type">Objekt ktory sa ma pridat, parametre musia byt vyplnene modulom nadradnenej stranky, t.j. ID, Project, ProjectLetterLibrary atď.</param>
    ''' <remarks>nevyvoláva sa SyncCtx, event Save sa nemusí robiť</remarks>
    Public Sub AddProcurementType(ByVal type As ProcurementTypeBasic)
        _DDSManager.AddItem(DDSIDProcurementTypes, type)
        SelectedProcurementType = type          'aby UI vedelo, ze sa prida k tomuto objektu, stampiglia atď...
        _DDSManager.SaveChanges(DDSIDProcurementTypes)
    End Sub

#End Region

#Region "delete"
    ''' <summary>
    ''' Odstránenie položky z DDS. Zistí sa, či je záznam v používaní. Ak áno, tak najprv otázka. Až potom odstránenie.
    ''' </summary>
    Public Sub ProcurementTypeCheckInUseAndDoAction(ByVal question As String, ByVal callback As System.Action)
        Dim voCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        If SelectedProcurementType IsNot Nothing AndAlso StartLoading() Then
            voCtx.GetProcurementTypeInUse(prProjectID, prProjectLetterLibraryID, SelectedProcurementType.ProcurementTypeID,
                                              Sub(result As InvokeOperation(Of Boolean))
                                                  ' Loading is completed first, so the busy state is
                                                  ' already cleared while the confirmation message is
                                                  ' shown.
                                                  CompleteLoading()
                                                  Dim answer As MessageBoxResult
                                                  If Not result.HasError Then
                                                      If result.Value Then
                                                          'existujú entity, ktorých verzia je použitá položka
                                                          Me.Navigator.OnShowMessageWithResult(question, My.Resources.ProdStrings.Title, answer)
                                                          If answer = MessageBoxResult.OK Then
                                                              callback.Invoke()
                                                          End If
                                                      Else
                                                          'žiadne entity s verziou s danou položkou v zozname nie sú; možnosť vymazať bez požadovania
                                                          callback.Invoke()
                                                      End If
                                                  Else
                                                      HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                      result.MarkErrorAsHandled()
                                                  End If
                                              End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' After the veto check the record is removed, the selection is cleared before the list
    ''' notification so the refreshed view does not show the removed record as selected, and only
    ''' then is the removal saved.
    ''' </summary>
    Private Sub DeleteSelectedProcurementType()
        Dim cancel As Boolean = False
        RaiseEvent ProcurementTypeRemoving(cancel)
        If cancel Then
            Exit Sub
        End If

        _DDSManager.RemoveItem(DDSIDProcurementTypes, SelectedProcurementType)
        SelectedProcurementType = Nothing
        RefreshProcurementTypesByDDS()
        _DDSManager.SaveChanges(DDSIDProcurementTypes)
    End Sub
#End Region

#End Region

#Region "ResponsibilityTitles"

#Region "add"

    ''' <summary>
    ''' Same order as AddProcurementType. A ResponsibilityTitleAdded handler must supply the object,
    ''' or the ID assignment below fails.
    ''' </summary>
    Private Sub AddResponsibilityTitle()
        Dim cancel As Boolean = False
        RaiseEvent ResponsibilityTitleAdding(cancel)
        If cancel Then
            Exit Sub
        End If

        Dim voResponsibilityTitle As ResponsibilityTitleBasic = Nothing
        RaiseEvent ResponsibilityTitleAdded(voResponsibilityTitle)
        voResponsibilityTitle.ResponsibilityTitleID = Guid.NewGuid
        voResponsibilityTitle.ProjectLetterLibraryID = prProjectLetterLibraryID
        SelectedResponsibilityTitle = voResponsibilityTitle         'musí nastaviť ako selected, aby bol objekt spracovaný kliknutím na CustomCommand (event Save)
        RaiseEvent ResponsibilityTitleFilled(voResponsibilityTitle)
    End Sub

    ''' <summary>
    ''' Pridávanie priamo z modulu nadradnenej stránky (napriklad ProcurementManagement)
    ''' </summary>
    ''' <param name="title">Objekt ktory sa ma pridat, parametre musia byt vyplnene modulom nadradnenej stranky, t.j. ID, Project, ProjectLetterLibrary atď.</param>
    ''' <remarks>nevyvoláva sa SyncCtx, event Save sa nemusí robiť</remarks>
    Public Sub AddResponsibilityTitle(ByVal title As ResponsibilityTitleBasic)
        ' Adds, selects and saves immediately without raising events; the caller fills the IDs.
        _DDSManager.AddItem(DDSIDResponsibilityTitle, title)
        SelectedResponsibilityTitle = title          'aby UI vedelo, ze sa prida k tomuto objektu, stampiglia atď...
        _DDSManager.SaveChanges(DDSIDResponsibilityTitle)
    End Sub

#End Region


#Region "interface"

    ''' <summary>
    ''' Saves only the data source that matches SelectedUpkeepSettings; any other value saves
    ''' nothing.
    ''' </summary>
    Public Sub SaveChanges()
        Select Case SelectedUpkeepSettings
            Case ProcurementUpkeepSettings.ProcurementType
                _DDSManager.SaveChanges(DDSIDProcurementTypes)
            Case ProcurementUpkeepSettings.ResponsibilityTitle
                _DDSManager.SaveChanges(DDSIDResponsibilityTitle)
        End Select
    End Sub

#End Region

#Region "delete"
    ''' <summary>
    ''' Odstránenie položky z DDS. Zistí sa, či je záznam v používaní. Ak áno, tak najprv otázka. Až potom odstránenie.
    ''' </summary>
    Public Sub ResponsibilityTitleCheckInUseAndDoAction(ByVal question As String, ByVal callback As System.Action)
        Dim voCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        If SelectedResponsibilityTitle IsNot Nothing AndAlso StartLoading() Then
            ' Mirrors ProcurementTypeCheckInUseAndDoAction: no selection or a refused StartLoading
            ' means nothing happens, an in-use record needs OK before the callback runs, and an
            ' error suppresses the callback.
            voCtx.GetResponsibilityTitleInUse(prProjectID, prProjectLetterLibraryID, SelectedResponsibilityTitle.ResponsibilityTitleID,
                                              Sub(result As InvokeOperation(Of Boolean))
                                                  CompleteLoading()
                                                  Dim answer As MessageBoxResult
                                                  If Not result.HasError Then
                                                      If result.Value Then
                                                          'existujú entity, ktorých verzia je použitá položka
                                                          Me.Navigator.OnShowMessageWithResult(question, My.Resources.ProdStrings.Title, answer)
                                                          If answer = MessageBoxResult.OK Then
                                                              callback.Invoke()
                                                          End If
                                                      Else
                                                          'žiadne entity s verziou s danou položkou v zozname nie sú; možnosť vymazať bez požadovania
                                                          callback.Invoke()
                                                      End If
                                                  Else
                                                      HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                      result.MarkErrorAsHandled()
                                                  End If
                                              End Sub, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The removal is saved immediately after the list refresh, in the same order as
    ''' DeleteSelectedProcurementType.
    ''' </summary>
    Private Sub DeleteSelectedResponsibilityTitle()
        Dim cancel As Boolean = False
        RaiseEvent ResponsibilityTitleRemoving(cancel)
        If cancel Then
            Exit Sub
        End If

        _DDSManager.RemoveItem(DDSIDResponsibilityTitle, SelectedResponsibilityTitle)
        SelectedResponsibilityTitle = Nothing
        RefreshResponsibilityTitlesByDDS()
        _DDSManager.SaveChanges(DDSIDResponsibilityTitle)
    End Sub
#End Region

#End Region


#Region "DATA SOURCES"


#Region "Responsibility Titles"

    ''' <summary>
    ''' Responsibility Titles domain source.
    ''' </summary>
    Protected Overridable Sub InitializeDDSResponsibilityTitles()
        ' Registers the server query by name with the loaded callback and a single
        ' ProjectLetterLibraryID parameter taken from the field. That field must already be set,
        ' which is why this runs from LoadProjectInfo.
        _DDSManager.AddDomainDataSource(DDSIDResponsibilityTitle, "GetResponsibilityTitlesQuery", AddressOf DDSResponsibilityTitles_Loaded, Nothing,
                                        New Parameter() {New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = prProjectLetterLibraryID}})
        'aj keď nie je Public, pre istotu použijem Raise metódu, lebo v DDS_Loaded ju takisto volám, nie vždy to bude priamo táto DDS, v derivovaných triedach to tak môže byť
        NotifyPropertyChanged("DDSResponsibilityTitles")
    End Sub

    Protected Overridable Sub TerminateDDSResponsibilityTitles()
        ' Termination goes through the manager, keyed by the responsibility title constant.
        _DDSManager.TerminateDDSResponsibilityTitles(DDSIDResponsibilityTitle)
    End Sub

    ''' <summary>
    ''' The getter looks the source up by key on every read. The setter ignores any non-null value
    ''' and terminates the source when given Nothing, so a binding that writes null tears the source
    ''' down.
    ''' </summary>
    Public Property DDSResponsibilityTitles As DomainDataSource
        Get
            Return _DDSManager.GetDomainDataSource(DDSIDResponsibilityTitle)
        End Get
        Set(ByVal value As DomainDataSource)
            'sem by mohol ist kód, ktorý nastaví LoadSettings a volanie load
            If value Is Nothing Then
                _DDSManager.TerminateDDSResponsibilityTitles(DDSIDResponsibilityTitle)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Záznam vybraný z domenového zdroja. Má formát ResponsibilityTitleBasic, keďže zobrazenie a práca s ním bude v rámci tejto triedy.
    ''' </summary>
    Private _SelectedResponsibilityTitle As ResponsibilityTitleBasic
    Public Property SelectedResponsibilityTitle As ResponsibilityTitleBasic
        Get
            Return _SelectedResponsibilityTitle
        End Get
        Set(ByVal value As ResponsibilityTitleBasic)
            ' SetValueAndNotify stores the value and raises the change notification named
            ' SelectedResponsibilityTitle for bound views.
            SetValueAndNotify(_SelectedResponsibilityTitle, value, "SelectedResponsibilityTitle")
        End Set
    End Property

    ''' <summary>
    ''' Runs after each load; re-raising the property notification makes bindings re-read the data
    ''' source.
    ''' </summary>
    Private Sub DDSResponsibilityTitles_Loaded(ByVal e As System.Windows.Controls.LoadedDataEventArgs)
        RefreshResponsibilityTitlesByDDS()                        'restartovanim DDS sa budú refreshovať binds (napríklad pre Dates)
    End Sub

    Private Sub RefreshResponsibilityTitlesByDDS()
        NotifyPropertyChanged("DDSResponsibilityTitles")
    End Sub

    ''' <summary>
    ''' Must follow InitializeDDSResponsibilityTitles, since loading uses the source registered
    ''' under this key.
    ''' </summary>
    Protected Sub LoadResponsibilityTitles()
        _DDSManager.LoadDDS(DDSIDResponsibilityTitle)
    End Sub

#End Region

#Region "Procurement types"

    ''' <summary>
    ''' Procurement types domain source. Asi bude proste zoznam
    ''' </summary>
    Protected Overridable Sub InitializeDDSProcurementTypes()
        ' Same registration as the responsibility titles, with the procurement types query and the
        ' same library ID parameter.
        _DDSManager.AddDomainDataSource(DDSIDProcurementTypes, "GetProcurementTypesQuery", AddressOf DDSProcurementTypes_Loaded, Nothing,
                                        New Parameter() {New Parameter() With {.ParameterName = "ProjectLetterLibraryID", .Value = prProjectLetterLibraryID}})
        'aj keď nie je Public, pre istotu použijem Raise metódu, lebo v DDS_Loaded ju takisto volám, nie vždy to bude priamo táto DDS, v derivovaných triedach to tak môže byť
        NotifyPropertyChanged("DDSProcurementTypes")
    End Sub

    Protected Overridable Sub TerminateDDSProcurementTypes()
        ' The manager's termination method is keyed, so here it is called with the procurement
        ' types key.
        _DDSManager.TerminateDDSResponsibilityTitles(DDSIDProcurementTypes)
    End Sub

    ''' <summary>
    ''' As with DDSResponsibilityTitles, only writing Nothing has an effect: it terminates the
    ''' procurement types source.
    ''' </summary>
    Public Property DDSProcurementTypes As DomainDataSource
        Get
            Return _DDSManager.GetDomainDataSource(DDSIDProcurementTypes)
        End Get
        Set(ByVal value As DomainDataSource)
            'sem by mohol ist kód, ktorý nastaví LoadSettings a volanie load
            If value Is Nothing Then
                _DDSManager.TerminateDDSResponsibilityTitles(DDSIDProcurementTypes)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Záznam vybraný z domenového zdroja. Má formát ProcurementTypeBasic, keďže zobrazenie a práca s ním bude v rámci tejto triedy.
    ''' </summary>
    Private _SelectedProcurementType As ProcurementTypeBasic
    Public Property SelectedProcurementType As ProcurementTypeBasic
        Get
            Return _SelectedProcurementType
        End Get
        Set(ByVal value As ProcurementTypeBasic)
            ' SetValueAndNotify stores the value and notifies views under the
            ' SelectedProcurementType name.
            SetValueAndNotify(_SelectedProcurementType, value, "SelectedProcurementType")
        End Set
    End Property

    Private Sub DDSProcurementTypes_Loaded(ByVal e As System.Windows.Controls.LoadedDataEventArgs)
        ' The loaded callback only re-raises the list notification so bindings pick up the
        ' reloaded data.
        RefreshProcurementTypesByDDS()                        'restartovanim DDS sa budú refreshovať binds (napríklad pre Dates)
    End Sub

    Private Sub RefreshProcurementTypesByDDS()
        NotifyPropertyChanged("DDSProcurementTypes")
    End Sub

    Protected Sub LoadProcurementTypes()
        ' Valid only after InitializeDDSProcurementTypes has registered the source under this key.
        _DDSManager.LoadDDS(DDSIDProcurementTypes)
    End Sub

#End Region
#End Region


#Region "Commands"

    ''' <summary>Command pre pridanie záznamu</summary>
    Private _AddProcurementTypeCommand As RelayCommand
    ''' <summary>
    ''' The command properties are read-only ICommand wrappers over fields that WireCommands fills
    ''' during construction.
    ''' </summary>
    Public ReadOnly Property AddProcurementTypeCommand As ICommand
        Get
            Return _AddProcurementTypeCommand
        End Get
    End Property

    ''' <summary>Command pre odstránenie vybraného záznamu</summary>
    Private _DeleteProcurementTypeCommand As RelayCommand
    Public ReadOnly Property DeleteProcurementTypeCommand As ICommand
        Get
            Return _DeleteProcurementTypeCommand
        End Get
    End Property

    ''' <summary>Command pre editovanie vybraného záznamu</summary>
    Private _EditProcurementTypeCommand As RelayCommand
    Public ReadOnly Property EditProcurementTypeCommand As ICommand
        Get
            Return _EditProcurementTypeCommand
        End Get
    End Property

    ''' <summary>Command pre pridanie záznamu</summary>
    Private _AddResponsibilityTitleCommand As RelayCommand
    Public ReadOnly Property AddResponsibilityTitleCommand As ICommand
        Get
            Return _AddResponsibilityTitleCommand
        End Get
    End Property

    ''' <summary>Command pre odstránenie vybraného záznamu</summary>
    Private _DeleteResponsibilityTitleCommand As RelayCommand
    Public ReadOnly Property DeleteResponsibilityTitleCommand As ICommand
        Get
            Return _DeleteResponsibilityTitleCommand
        End Get
    End Property

    ''' <summary>Command pre editovanie vybraného záznamu</summary>
    Private _EditResponsibilityTitleCommand As RelayCommand
    Public ReadOnly Property EditResponsibilityTitleCommand As ICommand
        Get
            Return _EditResponsibilityTitleCommand
        End Get
    End Property

    Private _SaveCommand As RelayCommand
    ''' <summary>
    ''' Runs OnSave, which applies the inline editor's Code according to EditType and EditTarget.
    ''' </summary>
    Public ReadOnly Property SaveCommand As ICommand
        Get
            Return _SaveCommand
        End Get
    End Property

    Private _CancelCommand As RelayCommand
    ''' <summary>
    ''' Runs OnCancel, which resets the inline editor state without touching either data source.
    ''' </summary>
    Public ReadOnly Property CancelCommand As ICommand
        Get
            Return _CancelCommand
        End Get
    End Property

#End Region

#Region "EditTarget + General EditType"
    ''' <summary>
    ''' Chooses which record kind the inline editor works on. GetDDSIDByEditTarget maps None to an
    ''' empty key, which makes OnSave skip all data work.
    ''' </summary>
    Public Enum UpkeepEditTarget
        None
        ProcurementType
        ResponsibilityTitle
    End Enum

    ''' <summary>
    ''' Add creates a new record from Code on save, Edit writes Code into the selected record, and
    ''' None does neither.
    ''' </summary>
    Public Enum UpkeepEditType
        None
        Add
        Edit
    End Enum

    Private _Code As String
    ''' <summary>
    ''' Working text of the inline editor. It is copied from the selection when editing starts,
    ''' emptied for Add and on Cancel, and applied by OnSave.
    ''' </summary>
    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_Code, value, "Code")
        End Set
    End Property

    Private _EditType As UpkeepEditType
    Public Property EditType As UpkeepEditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As UpkeepEditType)
            SetValueAndNotify(_EditType, value, "EditType")
        End Set
    End Property

    Private _EditTarget As UpkeepEditTarget
    Public Property EditTarget As UpkeepEditTarget
        Get
            Return _EditTarget
        End Get
        Set(ByVal value As UpkeepEditTarget)
            SetValueAndNotify(_EditTarget, value, "EditTarget")
        End Set
    End Property

    Public Event BeginEditOrAdd(ByVal sender As Object, ByVal e As EventArgs)


    ''' <summary>
    ''' EditType and EditTarget are set before the branch because the branch reads them back. Edit
    ''' requires a selected record of the target kind. Example: Edit with ProcurementType, where the
    ''' selected Code is A1, sets Code to A1; Add always sets Code to an empty string.
    ''' </summary>
    Protected Sub OnBeginEditOrAdd(ByVal type As UpkeepEditType, ByVal target As UpkeepEditTarget)
        EditType = type
        EditTarget = target

        If EditType = UpkeepEditType.Edit Then
            If EditTarget = UpkeepEditTarget.ProcurementType Then
                Code = SelectedProcurementType.Code
            ElseIf EditTarget = UpkeepEditTarget.ResponsibilityTitle Then
                Code = SelectedResponsibilityTitle.Code
            End If
        Else
            Code = ""
        End If

        RaiseEvent BeginEditOrAdd(Me, EventArgs.Empty)

    End Sub


    Public Event Cancel(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Clears the editor back to None and an empty Code; no entity or data source is changed.
    ''' </summary>
    Protected Sub OnCancel()
        EditType = UpkeepEditType.None
        EditTarget = UpkeepEditTarget.None
        Code = ""
        RaiseEvent Cancel(Me, EventArgs.Empty)
    End Sub


    Public Event Save(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' With target None the key is empty, so no data work happens, but Save is still raised.
    ''' Example: Add with ResponsibilityTitle and Code X builds a new title with Code X, a new Guid
    ''' and the current library ID, adds it under DDSIDResponsibilityTitle, clears the selection,
    ''' refreshes and saves.
    ''' </summary>
    Protected Sub OnSave()
        Dim vsID As String = GetDDSIDByEditTarget(EditTarget)

        If Not String.IsNullOrWhiteSpace(vsID) Then
            If EditType = UpkeepEditType.Add Then
                If EditTarget = UpkeepEditTarget.ProcurementType Then
                    _DDSManager.AddItem(vsID, CreateNewProcurementType())
                    SelectedProcurementType = Nothing
                    RefreshProcurementTypesByDDS()
                ElseIf EditTarget = UpkeepEditTarget.ResponsibilityTitle Then
                    _DDSManager.AddItem(vsID, CreateNewResponsibilityTitle())
                    SelectedResponsibilityTitle = Nothing
                    RefreshResponsibilityTitlesByDDS()
                End If
            ElseIf EditType = UpkeepEditType.Edit Then
                If EditTarget = UpkeepEditTarget.ProcurementType Then
                    ' The selected entity is the one held by the data source, so changing its Code
                    ' here is what the SaveChanges call below persists.
                    SelectedProcurementType.Code = Code
                ElseIf EditTarget = UpkeepEditTarget.ResponsibilityTitle Then
                    SelectedResponsibilityTitle.Code = Code
                End If
            End If

            ' Runs for every non-empty key, including when EditType is None, so any pending
            ' changes in that source are saved as well.
            _DDSManager.SaveChanges(vsID)
        End If

        RaiseEvent Save(Me, EventArgs.Empty)
    End Sub

    Private Function CreateNewProcurementType() As ProcurementTypeBasic
        ' The ID is generated on the client, and the library ID comes from the navigation
        ' parameters.
        Return New ProcurementTypeBasic With {.Code = Code, .ProjectLetterLibraryID = prProjectLetterLibraryID, .ProcurementTypeID = Guid.NewGuid}
    End Function

    Private Function CreateNewResponsibilityTitle() As ResponsibilityTitleBasic
        ' Built the same way as a procurement type: Code from the editor, the current library ID
        ' and a new Guid.
        Return New ResponsibilityTitleBasic With {.Code = Code, .ProjectLetterLibraryID = prProjectLetterLibraryID, .ResponsibilityTitleID = Guid.NewGuid}
    End Function

    ''' <summary>
    ''' Maps ProcurementType and ResponsibilityTitle to their data source keys; None and any other
    ''' value give an empty string.
    ''' </summary>
    Private Function GetDDSIDByEditTarget(ByVal target As UpkeepEditTarget) As String
        Dim vsID As String = ""

        Select Case target
            Case UpkeepEditTarget.ProcurementType
                vsID = DDSIDProcurementTypes
            Case UpkeepEditTarget.ResponsibilityTitle
                vsID = DDSIDResponsibilityTitle
        End Select

        Return vsID
    End Function

#End Region


#Region "Settings"

    ''' <summary>
    ''' Each read returns a new one-element array holding only ResponsibilityTitle, so the
    ''' ProcurementType branch of SaveChanges runs only if SelectedUpkeepSettings is set to
    ''' ProcurementType by other code.
    ''' </summary>
    Public ReadOnly Property UpkeepSettings As IEnumerable(Of ProcurementUpkeepSettings)
        Get
            Return New ProcurementUpkeepSettings() {ProcurementUpkeepSettings.ResponsibilityTitle}
        End Get
    End Property

    Private _SelectedUpkeepSettings As ProcurementUpkeepSettings
    ''' <summary>
    ''' The setter stores and notifies, then always raises SelectedUpkeepSettingsChanged with the
    ''' new value.
    ''' </summary>
    Public Property SelectedUpkeepSettings As ProcurementUpkeepSettings
        Get
            Return _SelectedUpkeepSettings
        End Get
        Set(ByVal value As ProcurementUpkeepSettings)
            SetValueAndNotify(_SelectedUpkeepSettings, value, "SelectedUpkeepSettings")
            RaiseEvent SelectedUpkeepSettingsChanged(value)
        End Set
    End Property

#End Region

End Class
