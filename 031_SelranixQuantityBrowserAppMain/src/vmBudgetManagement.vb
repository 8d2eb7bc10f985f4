' Drives a budget-letter management screen: it loads a project's cost classes and budget letters,
' and keeps each letter's quantity in step with the component or resource cost items linked to it.
' The constructor subscribes to the component and resource entity sets, so every item added later
' gets a PropertyChanged handler. A change to an item's Sum flag then recomputes the selected
' letter's Quantity and QuantityLocked and saves both sets. A state controller created when the
' project loads reports the publish state; IsLocked follows it and gates deleting cost item
' connections and the publish command. Terminate undoes the subscriptions made in the constructor.
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.RIA
Imports Selranix.QuantityBrowser.Server.Model
Imports System.ServiceModel.DomainServices.Client
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Public Class vmBudgetManagement
    Inherits vmManagementBase(Of BudgetLetter, LetterConnectComponentLocation, LetterConnectResourceLocation)

    ''' <summary>
    ''' Raised after the cost-class query succeeds and before the letters themselves are reloaded,
    ''' carrying the same list stored in ProjectCostClasses.
    ''' </summary>
    Public Event ProjectCostClassesLoaded As EventHandler(Of SBSingleValueEventArgs(Of IEnumerable(Of ProjectCostClass)))

#Region "Properties && Fields"

    ''' <summary>
    ''' Re-entrancy guard for the selected letter's PropertyChanged handler: it is cleared while the
    ''' handler runs, so the Unit rollback made inside that handler does not trigger a second pass.
    ''' </summary>
    Private prCallPropertyChange As Boolean

    Private _ProjectCostClasses As List(Of ProjectCostClass)
    Public Property ProjectCostClasses() As List(Of ProjectCostClass)
        Get
            Return _ProjectCostClasses
        End Get
        Set(ByVal value As List(Of ProjectCostClass))
            ' Goes through SetValueAndNotify so bound views are notified by property name when a
            ' new cost-class list is assigned.
            SetValueAndNotify(_ProjectCostClasses, value, "ProjectCostClasses")
        End Set
    End Property

    Private _DeleteUnusedLettersCommand As RelayCommand
    Private _LoadCostClassesCommand As RelayCommand
    Private _PublishToTCMCostControlCommand As RelayCommand


    ''' <summary>
    ''' Backing field for IsLocked; set True only while the publish state is
    ''' PublishedFromProduction.
    ''' </summary>
    Private _IsLocked As Boolean
#End Region

#Region "Construction"

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))

        MyBase.New(My.Resources.ProdStrings.String71, voBApp)

        ' Must start as True, or the selected letter's PropertyChanged handler would skip its
        ' whole Select block from the first event.
        prCallPropertyChange = True

        WireCommands()

        'only index changes in XamGrid.
        'HasQuantityChanges won't fire, so we should reCalculate sum for parent letter manually in SelectedComponent_PropertyChanged.
        Dim DDSComponents = GetEntitySet(Of LetterConnectComponentLocation)(Me.DDSComponents)
        Dim DDSResources = GetEntitySet(Of LetterConnectResourceLocation)(Me.DDSResources)
        ' Either entity set may be Nothing; in that case no item handlers are attached, and
        ' Terminate makes the same check before detaching.
        If DDSComponents IsNot Nothing Then
            AddHandler DDSComponents.EntityAdded, AddressOf ComponentSet_ComponentAdded
            AddHandler DDSComponents.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If
        If DDSResources IsNot Nothing Then
            AddHandler DDSResources.EntityAdded, AddressOf ResourceSet_ResourceAdded
            AddHandler DDSResources.EntityRemoved, AddressOf ResourceSet_ResourceRemoved
        End If

    End Sub

#End Region

#Region "Proecudres"

    Private Sub WireCommands()

        ' Reloads cost classes first and then the letters, using the library id held by this
        ' instance.
        _LoadCostClassesCommand = New RelayCommand(
            Sub()
                LoadLetters(ProjectLetterLibraryID, True)
            End Sub)

        _PublishToTCMCostControlCommand = New RelayCommand(
            Sub()
                PublishToTCM()
            End Sub)

        _DeleteUnusedLettersCommand = New RelayCommand(
            Sub()
                DeleteUnusedBudgetLetters()

            End Sub)

    End Sub

    Private Sub ComponentSet_ComponentAdded(ByVal sender As Object, ByVal e As EntityCollectionChangedEventArgs(Of LetterConnectComponentLocation))
        ' Each component entering the set is watched for changes to its Sum flag, whether or not
        ' it is the selected one.
        AddHandler DirectCast(e.Entity, LetterConnectComponentLocation).PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    Private Sub ComponentSet_ComponentRemoved(ByVal sender As Object, ByVal e As EntityCollectionChangedEventArgs(Of LetterConnectComponentLocation))
        ' Detaches the handler so a removed component no longer triggers recalculation of the
        ' selected letter.
        RemoveHandler DirectCast(e.Entity, LetterConnectComponentLocation).PropertyChanged, AddressOf SelectedComponent_PropertyChanged
    End Sub

    Private Sub ResourceSet_ResourceAdded(ByVal sender As Object, ByVal e As EntityCollectionChangedEventArgs(Of LetterConnectResourceLocation))
        AddHandler DirectCast(e.Entity, LetterConnectResourceLocation).PropertyChanged, AddressOf SelectedResource_PropertyChanged
    End Sub

    Private Sub ResourceSet_ResourceRemoved(ByVal sender As Object, ByVal e As EntityCollectionChangedEventArgs(Of LetterConnectResourceLocation))
        RemoveHandler DirectCast(e.Entity, LetterConnectResourceLocation).PropertyChanged, AddressOf SelectedResource_PropertyChanged
    End Sub

    ''' <summary>
    ''' Releases the three commands and the entity-set handlers before the base class terminates, in
    ''' the reverse of the order the constructor set them up.
    ''' </summary>
    Public Overrides Sub Terminate()

        TerminateCommand(DeleteUnusedLettersCommand)
        TerminateCommand(PublishToTCMCostControlCommand)
        TerminateCommand(LoadCostClassesCommand)

        'the same as above
        Dim DDSComponents = GetEntitySet(Of LetterConnectComponentLocation)(Me.DDSComponents)
        Dim DDSResources = GetEntitySet(Of LetterConnectResourceLocation)(Me.DDSResources)
        If DDSComponents IsNot Nothing Then
            RemoveHandler DDSComponents.EntityAdded, AddressOf ComponentSet_ComponentAdded
            RemoveHandler DDSComponents.EntityRemoved, AddressOf ComponentSet_ComponentRemoved
        End If
        If DDSResources IsNot Nothing Then
            RemoveHandler DDSResources.EntityAdded, AddressOf ResourceSet_ResourceAdded
            RemoveHandler DDSResources.EntityRemoved, AddressOf ResourceSet_ResourceRemoved
        End If

        MyBase.Terminate()

    End Sub

    Private Sub SelectedComponent_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        ' Only the Sum flag counts here; other component property changes are ignored.
        Select Case e.PropertyName
            'If Sum was changed then do:
            Case "Sum"
                ' Pending submits are cancelled before the recalculation queues a new save of
                ' components and letters.
                CancelAllSubmits()

                'As Quantity was changed here we should handle QuantityLocked property of parent letter and parent letter Quantity
                ComponentSumChanged(GetEntitySet(Of LetterConnectComponentLocation)(Me.DDSComponents), SelectedLetter)

        End Select

    End Sub

    ''' <summary>
    ''' With vLoadCostClass True the cost classes load first, and the letters load only from that
    ''' query's success callback; with False the base letter load runs directly. When StartLoading
    ''' returns False, nothing happens at all.
    ''' </summary>
    Protected Overloads Sub LoadLetters(ByVal vProjectLetterLibraryID As Integer, ByVal vLoadCostClass As Boolean)

        If vLoadCostClass = True Then
            If StartLoading() Then

                Dim qrContext As BudgetContext = _BApp.DataWS.CreateBudgetConnection

                ' The current page index and selected letter are captured before ClearLetters
                ' empties the view, presumably so the reload can restore them.
                CurrentInfo = New DDSCurrentInfo(DDSLetters.DataView.PageIndex, SelectedLetter)

                ClearLetters()

                qrContext.Load(qrContext.GetProjectCostClassQuery(Me.ProjectID), Sub(voResult)

                                                                                     If Not voResult.HasError Then

                                                                                         'added on 2009-04-07
                                                                                         ProjectCostClasses = voResult.AllEntities.Cast(Of ProjectCostClass).ToList
                                                                                         Dim vlargs = New SBSingleValueEventArgs(Of IEnumerable(Of ProjectCostClass))()
                                                                                         vlargs.Value = ProjectCostClasses
                                                                                         RaiseEvent ProjectCostClassesLoaded(Me, vlargs)
                                                                                         ' The letter reload starts before CompleteLoading
                                                                                         ' below, so it begins while this load is still
                                                                                         ' marked active.
                                                                                         LoadLetters(ProjectLetterLibraryID)
                                                                                     Else
                                                                                         ' On failure the error is shown and marked handled,
                                                                                         ' no event is raised, and the letters are not
                                                                                         ' reloaded.
                                                                                         HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                         voResult.MarkErrorAsHandled()
                                                                                     End If

                                                                                     ' Runs on success and failure alike, balancing the
                                                                                     ' StartLoading call above.
                                                                                     CompleteLoading()

                                                                                 End Sub, Nothing)
            End If

        Else
            LoadLetters()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Handles component removal from the base class. Quantity and lock are recomputed only when
    ''' the letter sums from components. KuaTotalSum is recomputed in every case, and then letters
    ''' and components are saved in that order.
    ''' </summary>
    Protected Sub MyBase_CostItemsRemoved(ByVal voCostItem As IEnumerable(Of LetterConnectComponentLocation)) Handles MyBase.ComponentsRemoved
        CancelAllSubmits()

        If SelectedQuantitySourceType = LetterQuantitySumLevel.Component Then
            'As Quantity was changed here we should handle QuantityLocked property of parent letter and parent letter Quantity
            SetQuantityLockedForBudgetLetter(SelectedLetter, HasSumChecks(GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents)))
            ReCalculateSumForBudgetLetter(SelectedLetter, GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents))
        End If

        SelectedLetter.KuaTotalSum = CalculationFormulas.BudgetLetter.CalculateKuaTotalSum(SelectedLetter, GetEntitySet(Of LetterConnectComponentLocation)(DDSComponents))

        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSComponents)
    End Sub

    ''' <summary>
    ''' Resource counterpart of the component removal handler: quantity and lock follow resources
    ''' only when the selected source type is Resource.
    ''' </summary>
    Protected Sub MyBase_CostItemsRemoved(ByVal voCostItem As IEnumerable(Of LetterConnectResourceLocation)) Handles MyBase.ResourcesRemoved

        CancelAllSubmits()

        If SelectedQuantitySourceType = LetterQuantitySumLevel.Resource Then
            SetQuantityLockedForBudgetLetter(SelectedLetter, HasSumChecks(GetEntitySet(Of LetterConnectResourceLocation)(DDSResources)))
            ReCalculateSumForBudgetLetter(SelectedLetter, GetEntitySet(Of LetterConnectResourceLocation)(DDSResources))
        End If

        SelectedLetter.KuaTotalSum = CalculationFormulas.BudgetLetter.CalculateKuaTotalSum(SelectedLetter, GetEntitySet(Of LetterConnectResourceLocation)(DDSResources))

        RIASaveChanges(DDSLetters)
        RIASaveChanges(DDSResources)
    End Sub

    ''' <summary>
    ''' Same Sum-only reaction as for components, but it recomputes from the resource set.
    ''' </summary>
    Private Sub SelectedResource_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

        Select Case e.PropertyName
            'If Sum was changed then do:
            Case "Sum"
                CancelAllSubmits()

                'As Quantity was changed here we should handle QuantityLocked property of parent letter and parent letter Quantity
                ResourceSumChanged(GetEntitySet(Of LetterConnectResourceLocation)(DDSResources), SelectedLetter)

        End Select

    End Sub


    ''' <summary>
    ''' Read-only letters are left untouched. Otherwise the lock flag is set before Quantity is
    ''' recomputed, and components are saved before letters.
    ''' </summary>
    Private Sub ComponentSumChanged(ByVal voComponents As EntitySet(Of LetterConnectComponentLocation), ByVal voBudgetLetter As BudgetLetter)

        If voBudgetLetter.IsReadOnly Then Exit Sub

        SetQuantityLockedForBudgetLetter(voBudgetLetter, HasSumChecks(voComponents))
        ReCalculateSumForBudgetLetter(voBudgetLetter, voComponents)
        RIASaveChanges(DDSComponents)
        RIASaveChanges(DDSLetters)

    End Sub

    ''' <summary>
    ''' Mirrors ComponentSumChanged for resources, saving resources before letters.
    ''' </summary>
    Private Sub ResourceSumChanged(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation), ByVal voBudgetLetter As BudgetLetter)

        If voBudgetLetter.IsReadOnly Then Exit Sub

        SetQuantityLockedForBudgetLetter(voBudgetLetter, HasSumChecks(voResources))
        ReCalculateSumForBudgetLetter(voBudgetLetter, voResources)
        RIASaveChanges(DDSResources)
        RIASaveChanges(DDSLetters)

    End Sub

    ''' <summary>
    ''' True when at least one component has its Sum flag set; an empty sequence gives False.
    ''' </summary>
    Private Function HasSumChecks(ByVal voResources As IEnumerable(Of LetterConnectComponentLocation)) As Boolean

        Dim lastCheckedResource = voResources.Where(Function(voCostItem) voCostItem.Sum = True).FirstOrDefault()
        Return lastCheckedResource IsNot Nothing

    End Function

    ''' <summary>
    ''' Resource overload of the same test: True only if some resource has Sum set.
    ''' </summary>
    Private Function HasSumChecks(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation)) As Boolean

        Dim lastCheckedResource = voResources.Where(Function(voCostItem) voCostItem.Sum = True).FirstOrDefault()
        Return lastCheckedResource IsNot Nothing

    End Function

    ''' <summary>
    ''' The letter's quantity is locked exactly while some linked item has Sum checked; the Unit
    ''' handler uses this flag to refuse unit edits.
    ''' </summary>
    Private Sub SetQuantityLockedForBudgetLetter(ByVal voBudgetLetter As BudgetLetter, ByVal vHasSumChecks As Boolean)
        If vHasSumChecks = True Then
            voBudgetLetter.QuantityLocked = True
        Else
            voBudgetLetter.QuantityLocked = False
        End If
    End Sub

    ''' <summary>
    ''' Quantity becomes the total of the checked items only. For example, checked components with
    ''' quantities 2 and 3.5 plus an unchecked one with 10 give 5.5; with nothing checked the total
    ''' is 0.
    ''' </summary>
    Private Sub ReCalculateSumForBudgetLetter(ByVal voBudgetLetter As BudgetLetter, ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation))

        Dim llSumOfComponents = (From voCostItem In voComponents
                                 Where voCostItem.Sum = True
                                 Select voCostItem.Quantity).Sum()

        voBudgetLetter.Quantity = llSumOfComponents

    End Sub

    ''' <summary>
    ''' Resource version: sums Quantity over the resources with Sum set and overwrites the letter's
    ''' Quantity with that total.
    ''' </summary>
    Private Sub ReCalculateSumForBudgetLetter(ByVal voBudgetLetter As BudgetLetter, ByVal voResources As IEnumerable(Of LetterConnectResourceLocation))

        Dim llSumOfResources = (From voCostItem In voResources
                                Where voCostItem.Sum = True
                                Select voCostItem.Quantity).Sum()

        voBudgetLetter.Quantity = llSumOfResources

    End Sub

    ''' <summary>
    ''' Only the project and library ids are filled in here; FillNewLetter adds the change stamp and
    ''' user.
    ''' </summary>
    Protected Overrides Function CreateEmptyLetter(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) As BudgetLetter
        Return New BudgetLetter() With {.ProjectID = vProjectID, .ProjectLetterLibraryID = vProjectLetterLibraryID}
    End Function

    ''' <summary>
    ''' Budget letters need nothing extra after being added, so this override does nothing.
    ''' </summary>
    Protected Overrides Sub FillAddedLetter(ByVal voLetter As BudgetLetter)

    End Sub

    ''' <summary>
    ''' Stamps the new letter with this screen's project and library, the current UTC time and the
    ''' current user.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(ByVal voLetter As BudgetLetter)
        voLetter.ProjectID = Me.ProjectID
        voLetter.ProjectLetterLibraryID = Me.ProjectLetterLibraryID
        voLetter.ChangeDate = DateTime.UtcNow
        voLetter.User = UserID
    End Sub

    ''' <summary>
    ''' Copy variant: it applies the standard stamp and then copies code, name, quantity and unit
    ''' from the source letter.
    ''' </summary>
    Protected Overrides Sub FillNewLetter(ByVal voNewLetter As BudgetLetter, ByVal voLetter As BudgetLetter)
        FillNewLetter(voNewLetter)
        voNewLetter.Code = voLetter.Code
        voNewLetter.Name = voLetter.Name
        voNewLetter.Quantity = voLetter.Quantity
        voNewLetter.Unit = voLetter.Unit
    End Sub

    Protected Overrides Function GetAllDomainDataSources() As IEnumerable(Of DomainDataSource)
        ' The four domain data sources this screen owns, returned for the base class to handle as
        ' a group.
        Return New DomainDataSource() {DDSComponents, DDSLetters, DDSProjectInfo, DDSResources}
    End Function

    Protected Overrides Function GetGetCostItemsEntityQuery() As String
        ' The base class uses these strings as query names on the domain context, so they must
        ' match the service's query methods.
        Return "GetComponentCostItemsQuery"
    End Function


    Protected Overrides Function GetGetResourcesEntityQuery() As String
        Return "GetResourceCostItemsQuery"
    End Function

    Protected Overrides Function GetLettersQueryName() As String
        Return "GetBudgetLettersQuery"
    End Function

    Protected Overrides Function GetNoLettersErrorString() As String
        Return My.Resources.ProdStrings.String74
    End Function

    Protected Overrides Function GetSelectLetterForCostItemRemovalErrorString() As String
        Return My.Resources.ProdStrings.String72
    End Function

    Protected Overrides Function GetSelectLettersErrorString() As String
        Return My.Resources.ProdStrings.String73
    End Function

    Protected Overrides Sub LoadCostItems(ByVal voLetter As BudgetLetter, ByVal vProjectLetterLibraryID As Integer, ByVal vQuantitySourceType As LetterQuantitySumLevel)
        ' Budget cost items are looked up by the letter's code rather than by the letter entity
        ' itself.
        LoadCostItems(voLetter.Code, vProjectLetterLibraryID, vQuantitySourceType)
    End Sub

    Protected Overrides Sub NavigateToConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        ' Opens the connect view for this project and library as a budget library.
        Navigator.OnShowConnect(vProjectID, vProjectLetterLibraryID, LetterLibraryType.Budget)
    End Sub

    ''' <summary>
    ''' Clearing Sum on each component is the same flag the Sum handlers and quantity totals read.
    ''' </summary>
    Protected Overrides Sub RemoveQuantitiesFromComponents(ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation))
        For Each component In voComponents
            component.Sum = False
        Next
    End Sub

    ''' <summary>
    ''' Clears the Sum flag on every given resource, so none of them counts toward a letter total.
    ''' </summary>
    Protected Overrides Sub RemoveQuantitiesFromResources(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation))
        For Each resource In voResources
            resource.Sum = False
        Next
    End Sub

    ''' <summary>
    ''' On project load it creates the publish-state controller for that project and asks it for the
    ''' current state. The quantity source for the library is loaded after that.
    ''' </summary>
    Private Sub Me_ProjectLoaded(sender As Object, e As SBSingleValueEventArgs(Of BudgetProjectInfo)) Handles Me.ProjectLoaded

        Me.TCMCostControlStateContoller = New TCMCostControlStateContoller(_BApp, e.Value.ProjectID, Me)
        Me.TCMCostControlStateContoller.LoadPublishToTCMCostControlState()

        Me.LoadQuantitySource(ProjectLetterLibraryID)

    End Sub

    ''' <summary>
    ''' Selection within the old letter's items is cleared before loading, so no item from a
    ''' previous letter stays selected.
    ''' </summary>
    Protected Sub MyBase_SelectedLetterChanged(ByVal voLetter As BudgetLetter) Handles MyBase.SelectedLetterChanged
        SelectedResource = Nothing
        SelectedResources = Nothing
        SelectedComponent = Nothing
        SelectedComponents = Nothing

        If Not voLetter Is Nothing Then
            LoadCostItems(voLetter, ProjectLetterLibraryID, LoadedQuantitySourceType)
        Else
            ClearCostItems()

        End If
        ' A backup is taken even when voLetter is Nothing; the Unit rollback below restores from
        ' this backup.
        TakeLetterBackUp(voLetter)
    End Sub

    ''' <summary>
    ''' Reacts to edits of the selected letter. Code, Name, Quantity and Memo changes stamp the user
    ''' and UTC time. A Unit change on a quantity-locked letter is reverted from the backup with a
    ''' message; otherwise it is passed on and stamped. A KuaTotalSum change matches an empty case,
    ''' so it is not stamped. Read-only letters are ignored entirely.
    ''' </summary>
    Private Sub SelectedProcurementLetter_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _SelectedLetter.PropertyChanged
        Dim loSender As BudgetLetter = CType(sender, BudgetLetter)
        Dim lbSend As Boolean = False

        If Not loSender.IsReadOnly Then
            If prCallPropertyChange Then
                ' The flag is cleared before the Unit rollback writes back to loSender, so the
                ' PropertyChanged raised by that write skips this block and leaves lbSend False.
                prCallPropertyChange = False
                Select Case e.PropertyName
                    Case "Code", "Name"
                        lbSend = True
                    Case "Quantity"
                        lbSend = True
                    Case "Unit"
                        If loSender.QuantityLocked Then
                            loSender.Unit = _SelectedLetterBackUp.Unit
                            Navigator.OnShowMessage(My.Resources.ProdStrings.String79, My.Resources.ProdStrings.Title)
                            ' Refreshes the backup after the rollback, so the backup matches the
                            ' restored unit.
                            TakeLetterBackUp(loSender)

                        Else
                            OnLetterUnitChanged(loSender)
                            lbSend = True
                        End If

                    Case "KuaTotalSum"
                    Case "Memo"
                        lbSend = True
                End Select
                prCallPropertyChange = True
            End If

            ' Stamping and a fresh backup happen only for the accepted changes listed above.
            If lbSend = True Then
                loSender.User = UserID
                loSender.ChangeDate = DateTime.UtcNow
                TakeLetterBackUp(loSender)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fetches all budget letters of the library separately from the paged view, then raises a
    ''' print request. Loading is completed before the result is checked, so the busy state ends
    ''' even on error.
    ''' </summary>
    Protected Overrides Sub Print()
        If StartLoading() Then
            Dim voQueryContext As BudgetContext = _BApp.DataWS.CreateBudgetConnection
            Dim voQuery = voQueryContext.GetBudgetLettersQuery(ProjectLetterLibraryID, True)
            voQueryContext.Load(Of BudgetLetter)(voQuery, _
                                       Sub(voResult)
                                           CompleteLoading()
                                           If Not voResult.HasError Then

                                               Dim BudgetLetterDataSource As New Infragistics.Controls.Reports.DataSource
                                               BudgetLetterDataSource.ItemsSource = voResult.AllEntities
                                               ' The target names must match the data sources the
                                               ' report expects; letters and the single project
                                               ' info go in as separate sources.
                                               BudgetLetterDataSource.TargetDataSource = "BudgetLetter"

                                               Dim ProjectInfoDataSource As New Infragistics.Controls.Reports.DataSource
                                               ProjectInfoDataSource.ItemsSource = {ProjectInfo}
                                               ProjectInfoDataSource.TargetDataSource = "BudgetProjectInfo"

                                               Dim Params As New Infragistics.Controls.Reports.ParameterCollection
                                               ' The report receives the project's calculation
                                               ' currency as its CURRENCY parameter.
                                               Params.Add(New Infragistics.Controls.Reports.Parameter With {.ParameterName = "CURRENCY", .ParameterValue = ProjectInfo.CalculationCurrency})

                                               ' The format fills the report name into the resource
                                               ' path, giving a path ending in
                                               ' Production/rptBudget.igr.
                                               OnPrintRequested(New IGPrintEventArgs(String.Format("/Selranix.QuantityBrowser.AppMain;component/AppUI/Reports/Production/{0}.igr", "rptBudget"), {BudgetLetterDataSource, ProjectInfoDataSource}, Params))
                                           Else
                                               HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                               voResult.MarkErrorAsHandled()
                                           End If
                                       End Sub, Nothing)

        End If
    End Sub

    Protected Overrides Sub InitializeDDSLetters()
        ' Builds the letter source only once; later calls leave the existing one and its handlers
        ' alone.
        If _DDSLetters Is Nothing Then

            DDSLetters = New DomainDataSource
            DDSLetters.DomainContext = _BApp.DataWS.CreateBudgetConnection
            DDSLetters.QueryName = GetLettersQueryName()
            ' Parameter order matters: DDSLettersBeforeLoadAction changes the second parameter by
            ' index.
            DDSLetters.QueryParameters.Add(New Parameter() With _
                                            {.ParameterName = "ProjectLetterLibraryID", _
                                             .Value = ProjectLetterLibraryID})
            DDSLetters.QueryParameters.Add(New Parameter() With _
                                            {.ParameterName = "ReturnCostClassPricesAndHours", _
                                             .Value = True})

            AddHandler DDSLetters.LoadedData, AddressOf DDSLetters_Loaded
            AddHandler DDSLetters.LoadingData, AddressOf DDSLoadingData
            AddHandler DDSLetters.SubmittedChanges, AddressOf DDSLetters_SubmittedChanges
            AddHandler DDSLetters.DataView.PageChanging, AddressOf DDSLetters_PageChanging
            AddHandler DDSLetters.DataView.PageChanged, AddressOf DDSLetters_PageChanged
            ' Letters are paged 30 at a time, which is why HasBudgetLetters checks the page count
            ' as well as the count.
            DDSLetters.PageSize = 30
        End If
    End Sub

    Protected Overrides Sub DDSLettersBeforeLoadAction()
        ' Index 1 is the ReturnCostClassPricesAndHours parameter added second in
        ' InitializeDDSLetters; it is forced to True before each load.
        DDSLetters.QueryParameters.Item(1).Value = True
        MyBase.DDSLettersBeforeLoadAction()
    End Sub

    Protected Overrides Function GetLetterCode(ByVal voLetter As BudgetLetter) As String
        Return voLetter.Code
    End Function

    Protected Overrides Function GetDoesLetterHaveLetterConnectionsError() As String
        Return My.Resources.ProdStrings.String83
    End Function

    Protected Overrides Function GetCantChangeLetterLibraryErrorText() As String
        Return My.Resources.ProdStrings.String94
    End Function

    Public Overrides ReadOnly Property LetterLibraryType As LetterLibraryType
        Get
            Return LetterLibraryType.Budget
        End Get
    End Property

    Protected Overrides Sub SetSumCheckForComponents(ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation), ByVal vCheck As Boolean)
        ' Only components whose unit equals the selected letter's unit get their Sum flag changed.
        LetterConnectComponentLocation.SetSumCheckedForComponents(LetterConnectComponentLocation.GetComponentsWithSpecificUnit(voComponents, SelectedLetter.Unit), vCheck)
    End Sub

    Protected Overrides Sub SetSumCheckForResources(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation), ByVal vCheck As Boolean)
        ' Resources must both match the letter's unit and have PricingWithResources set before
        ' their Sum flag is changed.
        LetterConnectResourceLocation.SetSumCheckedForResources(LetterConnectResourceLocation.GetResourcesWithSpecificUnit(voResources, SelectedLetter.Unit).Where(Function(resource) resource.PricingWithResources), vCheck)
    End Sub

    Protected Overrides Function GetConfirmDeleteLettersQuestion() As String
        Return My.Resources.ProdStrings.String97
    End Function

    Protected Overrides Function GetConfirmDeleteLettersQuestionWithConnections() As String
        Return My.Resources.ProdStrings.String118
    End Function

    Private ReadOnly Property HasBudgetLetters As Boolean
        Get
            ' With paging, the current page may be empty while other pages are not, so more than
            ' one page counts as having letters.
            Return Me.DDSLetters.DataView.PageCount > 1 OrElse Me.DDSLetters.DataView.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' The server deletes unlinked letters of the library, and the letter list reloads only on
    ''' success. With no letters, only a message is shown and no request is made.
    ''' </summary>
    Private Sub DeleteUnusedBudgetLetters()
        If HasBudgetLetters Then
            If StartLoading() Then
                Dim qrContext As BudgetContext = Me._BApp.DataWS.CreateBudgetConnection()
                qrContext.DeleteUnlinkedBudgetLetters(Me.ProjectLetterLibraryID, Sub(result)

                                                                                     If Not result.HasError Then
                                                                                         Me.LoadLetters()
                                                                                     Else
                                                                                         HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                                         result.MarkErrorAsHandled()
                                                                                     End If

                                                                                     ' Runs after success or failure, pairing with the
                                                                                     ' StartLoading call above.
                                                                                     Me.CompleteLoading()

                                                                                 End Sub, Nothing)
            End If
        Else
            Me.Navigator.OnShowMessage(GetNoLettersErrorString(), My.Resources.ProdStrings.Title)
        End If

    End Sub

    Public ReadOnly Property DeleteUnusedLettersCommand As ICommand
        Get
            Return _DeleteUnusedLettersCommand
        End Get
    End Property

    Public ReadOnly Property LoadCostClassesCommand As ICommand
        Get
            Return _LoadCostClassesCommand
        End Get
    End Property

    ''' <summary>
    ''' Decides the publish flags from the controller's state. PublishDisabled shows a message and
    ''' stops. UnPublishedFromProduction asks the user, and recreate is True only on OK.
    ''' PublishedFromProduction publishes into the existing cost control, and any other state
    ''' creates a new one. For example, an unpublished project with OK sends create True and
    ''' recreate True.
    ''' </summary>
    Private Sub PublishToTCM()

        If Me.TCMCostControlStateContoller.PublishToTCMCostControlState = ProjectPublishToTCMCostControlState.PublishDisabled Then
            Me.Navigator.OnShowMessage(My.Resources.ProdStrings.String117, My.Resources.ProdStrings.Title)
            Exit Sub
        End If

        If Me.StartLoading Then
            Dim qrContext As BudgetContext = Me._BApp.DataWS.CreateBudgetConnection()
            Dim bRecreateTCMplusBCM As Boolean = False

            If Me.TCMCostControlStateContoller.PublishToTCMCostControlState = ProjectPublishToTCMCostControlState.UnPublishedFromProduction Then
                Dim vlResult = MessageBoxResult.None
                ' vlResult is passed in and read afterwards; anything other than OK, including
                ' None when left unchanged, leaves the recreate flag False.
                Me.Navigator.OnShowMessageWithResult(My.Resources.ProdStrings.String121, My.Resources.ProdStrings.Title, vlResult)
                bRecreateTCMplusBCM = If(vlResult = MessageBoxResult.OK, True, False)
            End If

            Dim blCreateNewCostControl As Boolean = True
            If Me.TCMCostControlStateContoller.PublishToTCMCostControlState = ProjectPublishToTCMCostControlState.PublishedFromProduction Then
                blCreateNewCostControl = False
            End If

            qrContext.PublishToTCMCostControl(ProjectID, ProjectLetterLibraryID, blCreateNewCostControl, bRecreateTCMplusBCM, Sub(result)

                                                                                                                                 If Not result.HasError Then
                                                                                                                                     ' After a successful publish the state is reloaded;
                                                                                                                                     ' its change event then updates IsLocked.
                                                                                                                                     Me.TCMCostControlStateContoller.LoadPublishToTCMCostControlState()
                                                                                                                                 Else
                                                                                                                                     HandleError(result.Error, My.Resources.ProdStrings.Title)
                                                                                                                                     result.MarkErrorAsHandled()

                                                                                                                                 End If

                                                                                                                                 Me.CompleteLoading()

                                                                                                                             End Sub, Nothing)


        End If
    End Sub

    Public ReadOnly Property PublishToTCMCostControlCommand As ICommand
        Get
            Return _PublishToTCMCostControlCommand
        End Get
    End Property

    Public Property IsLocked As Boolean
        Get
            Return Me._IsLocked
        End Get
        Set(value As Boolean)

            ' Only a real change notifies CanDeleteCostItemConnection and raises IsLockedChanged,
            ' because that property depends on IsLocked.
            If Me.SetValueAndNotify(Me._IsLocked, value, "IsLocked") Then
                Me.NotifyPropertyChanged("CanDeleteCostItemConnection")
                Me.OnIsLockedChanged(value)
            End If

        End Set
    End Property

    Public Overrides ReadOnly Property CanDeleteCostItemConnection As Boolean
        Get
            ' Deleting connections needs the base permission and an unlocked screen.
            Return MyBase.CanDeleteCostItemConnection AndAlso Not Me.IsLocked
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so the handlers below follow whichever controller instance is assigned,
    ''' including the one created on project load.
    ''' </summary>
    Private WithEvents _TCMCostControlStateContoller As TCMCostControlStateContoller

    Public Property TCMCostControlStateContoller As TCMCostControlStateContoller
        Get
            Return Me._TCMCostControlStateContoller
        End Get
        Set(value As TCMCostControlStateContoller)
            SetValueAndNotify(Me._TCMCostControlStateContoller, value, "TCMCostControlStateContoller")
        End Set
    End Property

    Private Sub _TCMCostControlStateContoller_BeginLoading(ByVal sender As Object, ByVal e As EventArgs) Handles _TCMCostControlStateContoller.BeginLoading

        ' The controller's own loading is counted in this screen's busy state through StartLoading
        ' and CompleteLoading.
        Me.StartLoading()

    End Sub

    Private Sub _TCMCostControlStateContoller_LoadingCompleted(ByVal sender As Object, ByVal e As EventArgs) Handles _TCMCostControlStateContoller.LoadingCompleted

        Me.CompleteLoading()

    End Sub

    Private Sub _TCMCostControlStateContoller_PublishToTCMCostControlStateChanged(ByVal sender As Object, ByVal e As SBSingleValueEventArgs(Of ProjectPublishToTCMCostControlState)) Handles _TCMCostControlStateContoller.PublishToTCMCostControlStateChanged

        ' The screen locks only in the PublishedFromProduction state; every other state unlocks
        ' it.
        If e.Value = ProjectPublishToTCMCostControlState.PublishedFromProduction Then
            Me.IsLocked = True
        Else
            Me.IsLocked = False
        End If

    End Sub

    Public Event IsLockedChanged As EventHandler(Of SBSingleValueEventArgs(Of Boolean))

    ''' <summary>
    ''' Overridable hook that raises IsLockedChanged; it is called only when the IsLocked value
    ''' actually changes.
    ''' </summary>
    Protected Overridable Sub OnIsLockedChanged(ByVal newValue As Boolean)
        RaiseEvent IsLockedChanged(Me, New SBSingleValueEventArgs(Of Boolean)(newValue))
    End Sub

    Public Overrides Function GetSelectedLetterCodes() As String()

        ' Returns an empty array, never Nothing, when no letters are selected; otherwise it
        ' returns the codes in selection order.
        If Me.SelectedLetters IsNot Nothing AndAlso Me.SelectedLetters.Count > 0 Then
            Return (From l In Me.SelectedLetters.Cast(Of BudgetLetter)()
                    Select l.Code).ToArray()
        Else
            Return New String() {}
        End If

    End Function

    ''' <summary>
    ''' Column keys for the letter grid. The first six match BudgetLetter property names used
    ''' elsewhere in this class. The last two are format strings: filling {0} with 3, for example,
    ''' gives CostClass3TotalSum.
    ''' </summary>
    Friend Class BudgetLetterColumnKeyConsts
        Friend Const Memo As String = "Memo"
        Friend Const Code As String = "Code"
        Friend Const Name As String = "Name"
        Friend Const KuaTotalSum As String = "KuaTotalSum"
        Friend Const Quantity As String = "Quantity"
        Friend Const Unit As String = "Unit"
        Friend Const CostClassXTotalSum As String = "CostClass{0}TotalSum"
        Friend Const CostClassXTotalHours As String = "CostClass{0}TotalHours"
    End Class

End Class
