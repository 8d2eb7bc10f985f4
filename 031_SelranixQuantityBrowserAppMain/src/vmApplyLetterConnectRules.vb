Imports System.Collections.ObjectModel
Imports System.Windows.Input
Imports System.Xml.Linq
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA

''' <summary>
''' Connects the project's cost items to letters by rules: the user picks a rule library, edits its
''' rules (add, insert, remove, reorder) and applies them to all items or only to unassigned ones.
''' Reached from the connect page like vmCopyLetterConnections, with the same parameters.
''' </summary>
Public Class vmApplyLetterConnectRules
    Inherits vmPageBase

#Region "Private Variables"
    ''' <summary>
    ''' Filled by CheckParams from the navigation parameters. Every later load, the apply and the
    ''' second breadcrumb reuse these three values.
    ''' </summary>
    Private prProjectLetterLibraryID As Integer
    Private prProjectID As Integer
    Private prLetterLibraryType As LetterLibraryType
    ''' <summary>
    ''' The first project-info entity the server returned; it is set only when the load brought at
    ''' least one entity.
    ''' </summary>
    Private proProjectInfo As BudgetProjectInfo
#End Region

#Region "Events"
    Public Event RuleMovedUp(ByVal voRule As RuleBasic)
    Public Event RuleMovedDown(ByVal voRule As RuleBasic)
    Public Event RuleAdded(ByVal voRule As RuleBasic)
    ''' <summary>
    ''' RuleAdding, RuleRemoving and RulesApplying pass a ByRef flag. If a handler sets it to True,
    ''' the action stops before any rule or server data changes.
    ''' </summary>
    Public Event RuleAdding(ByRef vCancel As Boolean)
    Public Event RuleRemoving(ByRef vCancel As Boolean)
    Public Event RulesApplying(ByRef vCancel As Boolean)
    Public Event RulesLoaded As EventHandler(Of SBSingleValueEventArgs(Of ObservableCollection(Of RuleBasic)))
    Public Event RuleLibraryChanged As EventHandler(Of SBSingleValueEventArgs(Of YleRuleLibraryBasic))
    ''' <summary>
    ''' Carries the library that stays selected, so the page can put its selector back after a
    ''' refused change.
    ''' </summary>
    Public Event RuleLibraryChangeCancelled As EventHandler(Of SBSingleValueEventArgs(Of YleRuleLibraryBasic))
#End Region

    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String29, voBApp)
        ' The commands are built here, so every command property is non-null before the page binds
        ' to it.
        WireCommands()
    End Sub

    ''' <summary>
    ''' Releases each command through the base class; Dispose calls this.
    ''' </summary>
    Public Sub Terminate()
        TerminateCommand(AddRuleCommand)
        TerminateCommand(InsertRuleCommand)
        TerminateCommand(RemoveRuleCommand)
        TerminateCommand(MoveUpCommand)
        TerminateCommand(MoveDownCommand)
        TerminateCommand(ApplyToAllCommand)
        TerminateCommand(ApplyToUnassignedCommand)
        TerminateCommand(BreadCrumb1Command)
        TerminateCommand(BreadCrumb2Command)
    End Sub

    ''' <summary>
    ''' All three parameters must parse. The fields are set only when they do, so a failed parse
    ''' leaves them unchanged.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim viProjectLetterLibraryID As Integer
        Dim viProjectID As Integer
        Dim vlLetterLibraryType As LetterLibraryType = Nothing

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

    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            ' The check of undone procedures runs first, and loading the project info is handed to
            ' it as the step to run afterwards. Invalid parameters go straight back to the project
            ' list.
            CheckAllUndoneProcedures(prProjectID, prProjectLetterLibraryID, prLetterLibraryType, _
                                     Sub() LoadProjectInfo(prProjectID))
        Else
            Navigator.OnShowProjects()
        End If
    End Sub

#Region "Loading"
    Private Sub LoadProjectInfo(ByVal vProjectID As Integer)
        ' If StartLoading refuses, nothing loads. Each accepted StartLoading is matched by one
        ' CompleteLoading in the callback, on success and on error alike.
        If Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        vBCtx.Load(vBCtx.GetProjectInfoQuery(vProjectID),
                   Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                       If Not voResult.HasError Then
                           If voResult.AllEntities.Count > 0 Then
                               proProjectInfo = CType(voResult.AllEntities(0), BudgetProjectInfo)
                               ' CurrentProject is replaced only when it holds a different
                               ' project, so the shared project data stays as it is when this page
                               ' opens the same project again.
                               If Not _BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID) Then
                                   _BApp.DataWS.CurrentProject = New ProjectBasicData With {.ProjectID = proProjectInfo.ProjectID, .ProjectNumber = proProjectInfo.ProjectNumber, .Version = proProjectInfo.Version, .Name = proProjectInfo.Name}
                               End If
                               BreadCrumb1Text = My.Resources.ProdStrings.String21
                               BreadCrumb2Text = My.Resources.ProdStrings.String24
                               ' Letters and libraries load only after the project info succeeds.
                               ' Their StartLoading runs before this callback's CompleteLoading
                               ' below.
                               LoadLettersAndLibraries()
                           Else
                               ' No entity came back for the id, so the page returns to the
                               ' project list.
                               Navigator.OnShowProjects()
                           End If
                       Else
                           HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                           ' Marks the load error as handled, so the RIA operation does not raise
                           ' it again after it has been reported here.
                           voResult.MarkErrorAsHandled()
                           Navigator.OnShowProjects()
                       End If
                       CompleteLoading()
                   End Sub, Nothing)
    End Sub

    ''' <summary>
    ''' The project's letters (to show each rule's letter by name) and the rule libraries offered
    ''' for this letter library.
    ''' </summary>
    Private Sub LoadLettersAndLibraries()
        If Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        ' Letters load first, and the libraries load only inside the letters' success path. If the
        ' letters fail, RuleLibraries keeps its earlier value.
        vBCtx.Load(vBCtx.GetProjectLettersBasicQuery(prProjectLetterLibraryID),
                   Sub(voLetters As LoadOperation(Of LetterBasic))
                       If Not voLetters.HasError Then
                           LetterBasics = New ObservableCollection(Of LetterBasic)(voLetters.Entities)
                           ' The second load is started before this callback's own CompleteLoading
                           ' at its end runs.
                           If StartLoading() Then
                               vBCtx.Load(vBCtx.GetYleRuleLibrariesQuery(prProjectLetterLibraryID),
                                          Sub(voLibraries As LoadOperation(Of YleRuleLibraryBasic))
                                              If Not voLibraries.HasError Then
                                                  RuleLibraries = New ObservableCollection(Of YleRuleLibraryBasic)(voLibraries.Entities)
                                              Else
                                                  HandleError(voLibraries.Error, My.Resources.ProdStrings.Title)
                                                  voLibraries.MarkErrorAsHandled()
                                              End If
                                              CompleteLoading()
                                          End Sub, Nothing)
                           End If
                       Else
                           HandleError(voLetters.Error, My.Resources.ProdStrings.Title)
                           voLetters.MarkErrorAsHandled()
                       End If
                       CompleteLoading()
                   End Sub, Nothing)
    End Sub

    Private Sub LoadRules(ByVal voLibrary As YleRuleLibraryBasic)
        ' A cleared selection (Nothing) loads nothing, and Rules keeps the previous library's
        ' rules.
        If voLibrary Is Nothing OrElse Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        vBCtx.Load(vBCtx.GetYleRulesQuery(voLibrary.YleRuleLibraryID),
                   Sub(voResult As LoadOperation(Of RuleBasic))
                       If Not voResult.HasError Then
                           ' Sorted by OrderNo, so a rule's position in the list matches its
                           ' stored order; Renumber and MoveRule work on these positions.
                           Rules = New ObservableCollection(Of RuleBasic)(voResult.Entities.OrderBy(Function(r) r.OrderNo))
                           RaiseEvent RulesLoaded(Me, New SBSingleValueEventArgs(Of ObservableCollection(Of RuleBasic))(Rules))
                       Else
                           HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                           voResult.MarkErrorAsHandled()
                       End If
                       CompleteLoading()
                   End Sub, Nothing)
    End Sub
#End Region

#Region "Rule editing"
    Private Sub WireCommands()
        ' Add appends: the index is Rules.Count. Add, insert and apply all need Rules, which
        ' exists only after a library's rules have loaded.
        _AddRuleCommand = New RelayCommand(Sub() AddRule(If(Rules Is Nothing, 0, Rules.Count)), Function() Rules IsNot Nothing)
        ' Insert puts the new rule before the selected one. With no selection it goes to index 0.
        ' If the selected rule is not in Rules, IndexOf gives -1, which AddRule clamps to 0.
        _InsertRuleCommand = New RelayCommand(Sub() AddRule(If(SelectedRule Is Nothing, 0, Rules.IndexOf(SelectedRule))), Function() Rules IsNot Nothing)
        _RemoveRuleCommand = New RelayCommand(Sub() RemoveRule(), Function() SelectedRule IsNot Nothing)
        ' A step of -1 moves the rule towards the start of the list, and +1 moves it towards the
        ' end.
        _MoveUpCommand = New RelayCommand(Sub() MoveRule(-1), Function() SelectedRule IsNot Nothing)
        _MoveDownCommand = New RelayCommand(Sub() MoveRule(1), Function() SelectedRule IsNot Nothing)
        ' The Boolean goes to the server as the replace flag: True for all items, False for only
        ' unassigned ones.
        _ApplyToAllCommand = New RelayCommand(Sub() Apply(True), Function() Rules IsNot Nothing)
        _ApplyToUnassignedCommand = New RelayCommand(Sub() Apply(False), Function() Rules IsNot Nothing)

        _BreadCrumb1Command = New RelayCommand(Sub() Navigator.OnShowProjects())
        ' Returns to the connect page with the same project, letter library and library type this
        ' page was opened with.
        _BreadCrumb2Command = New RelayCommand(Sub() Navigator.OnShowConnect(prProjectID, prProjectLetterLibraryID, prLetterLibraryType))
    End Sub

    ''' <summary>OrderNo follows the position in Rules: 1, 2, 3...</summary>
    Private Sub Renumber()
        ' For example, inserting at index 1 into [A(1), B(2)] gives [A, new, B], which are
        ' renumbered 1, 2, 3.
        For i As Integer = 0 To Rules.Count - 1
            Rules(i).OrderNo = i + 1
        Next
    End Sub

    Private Sub AddRule(ByVal vIndex As Integer)
        Dim vCancel As Boolean = False
        RaiseEvent RuleAdding(vCancel)
        If vCancel Then Exit Sub

        Dim loRule As New RuleBasic
        ' Clamps a negative index, such as -1 from IndexOf, to 0.
        Rules.Insert(Math.Max(0, vIndex), loRule)
        Renumber()
        ' The new rule is selected, so remove and move act on it next.
        SelectedRule = loRule
        RaiseEvent RuleAdded(loRule)
    End Sub

    Private Sub RemoveRule()
        Dim vCancel As Boolean = False
        RaiseEvent RuleRemoving(vCancel)
        ' Nothing changes if a handler cancelled or no rule is selected.
        If vCancel OrElse SelectedRule Is Nothing Then Exit Sub

        Rules.Remove(SelectedRule)
        Renumber()
        ' The selection is cleared, so remove and move have nothing to act on until the user picks
        ' a rule.
        SelectedRule = Nothing
    End Sub

    Private Sub MoveRule(ByVal vStep As Integer)
        Dim loRule As RuleBasic = SelectedRule
        If loRule Is Nothing Then Exit Sub
        Dim vIndex As Integer = Rules.IndexOf(loRule)
        Dim vNewIndex As Integer = vIndex + vStep
        ' For example, with 3 rules, moving index 2 down gives 3, which is not below Count, and
        ' moving index 0 up gives -1. In both cases nothing moves and no event is raised.
        If vNewIndex < 0 OrElse vNewIndex >= Rules.Count Then Exit Sub

        ' Move keeps the same instance, so SelectedRule still points at the moved rule.
        Rules.Move(vIndex, vNewIndex)
        Renumber()
        If vStep < 0 Then
            RaiseEvent RuleMovedUp(loRule)
        Else
            RaiseEvent RuleMovedDown(loRule)
        End If
    End Sub

    ''' <summary>
    ''' The rules go to the server in their order as one XML text: a Rule element per rule with the
    ''' rule's conditions and letter as attributes.
    ''' </summary>
    Public Shared Function CreateRuleList(ByVal voRules As IEnumerable(Of RuleBasic)) As String
        Dim loRoot As New XElement("Rules")
        ' Rules are written in OrderNo order, which matches the list order once Renumber has run.
        ' A missing OrderNo is written as 0 and a missing text as "", so every Rule element
        ' carries all twelve attributes.
        For Each loRule As RuleBasic In voRules.OrderBy(Function(r) r.OrderNo)
            loRoot.Add(New XElement("Rule",
                                    New XAttribute("OrderNo", If(loRule.OrderNo, 0)),
                                    New XAttribute("LetterCode", If(loRule.LetterCode, "")),
                                    New XAttribute("Sum", loRule.Sum),
                                    New XAttribute("ClassCode", If(loRule.ClassCode, "")),
                                    New XAttribute("Code", If(loRule.Code, "")),
                                    New XAttribute("GroupCode", If(loRule.GroupCode, "")),
                                    New XAttribute("BuildingElementClassCode", If(loRule.BuildingElementClassCode, "")),
                                    New XAttribute("BuildingElementCode", If(loRule.BuildingElementCode, "")),
                                    New XAttribute("Resource", If(loRule.Resource, "")),
                                    New XAttribute("ResourceGroup", If(loRule.ResourceGroup, "")),
                                    New XAttribute("ResourceType", If(loRule.ResourceType, "")),
                                    New XAttribute("Unit", If(loRule.Unit, ""))))
        Next
        ' DisableFormatting gives one line with no indentation, for example <Rules><Rule
        ' OrderNo="1" LetterCode="" .../></Rules>.
        Return loRoot.ToString(SaveOptions.DisableFormatting)
    End Function

    Private Sub Apply(ByVal vReplaceLitteraConnect As Boolean)
        Dim vCancel As Boolean = False
        RaiseEvent RulesApplying(vCancel)
        ' Cancelled by a handler, or refused by StartLoading: then no call is made and the rules
        ' stay as they are.
        If vCancel OrElse Not StartLoading() Then Exit Sub

        Dim vBCtx As BudgetContext = _BApp.DataWS.CreateBudgetConnection
        ' The rules are turned into XML when Apply runs, so the server gets the edits as they
        ' stand then. The server does the connecting.
        vBCtx.ApplyLetterConnectRulesToProject(prProjectID, prProjectLetterLibraryID, vReplaceLitteraConnect, CreateRuleList(Rules),
                                               Sub(voResult As InvokeOperation)
                                                   If Not voResult.HasError Then
                                                       ' On success the page goes back to the connect page.
                                                       ' On error it stays, with the edited rules kept.
                                                       Navigator.OnShowConnect(prProjectID, prProjectLetterLibraryID, prLetterLibraryType)
                                                   Else
                                                       HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                       voResult.MarkErrorAsHandled()
                                                   End If
                                                   CompleteLoading()
                                               End Sub, Nothing)
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property LetterLibraryType As LetterLibraryType
        Get
            Return prLetterLibraryType
        End Get
    End Property

    Private _LetterBasics As ObservableCollection(Of LetterBasic)
    ''' <summary>
    ''' The project's letters, so each rule's letter can be shown by name.
    ''' </summary>
    Public Property LetterBasics() As ObservableCollection(Of LetterBasic)
        Get
            Return _LetterBasics
        End Get
        Set(value As ObservableCollection(Of LetterBasic))
            SetValueAndNotify(_LetterBasics, value, "LetterBasics")
        End Set
    End Property

    Private _RuleLibraries As ObservableCollection(Of YleRuleLibraryBasic)
    Public Property RuleLibraries() As ObservableCollection(Of YleRuleLibraryBasic)
        Get
            Return _RuleLibraries
        End Get
        Set(value As ObservableCollection(Of YleRuleLibraryBasic))
            SetValueAndNotify(_RuleLibraries, value, "RuleLibraries")
        End Set
    End Property

    ''' <summary>
    ''' Choosing another library replaces the edited rules with the library's rules. While a load is
    ''' running the change is refused and the page is told to keep its current choice.
    ''' </summary>
    Private _SelectedRuleLibrary As YleRuleLibraryBasic
    Public Property SelectedRuleLibrary() As YleRuleLibraryBasic
        Get
            Return _SelectedRuleLibrary
        End Get
        Set(value As YleRuleLibraryBasic)
            ' Choosing the same instance again does nothing and does not reload.
            If value Is _SelectedRuleLibrary Then Exit Property
            ' Any running load, including an apply, refuses the change.
            If IsLoading Then
                RaiseEvent RuleLibraryChangeCancelled(Me, New SBSingleValueEventArgs(Of YleRuleLibraryBasic)(_SelectedRuleLibrary))
                Exit Property
            End If
            SetValueAndNotify(_SelectedRuleLibrary, value, "SelectedRuleLibrary")
            RaiseEvent RuleLibraryChanged(Me, New SBSingleValueEventArgs(Of YleRuleLibraryBasic)(value))
            ' The value is stored and announced before the load, and the loaded rules then replace
            ' Rules as a whole.
            LoadRules(value)
        End Set
    End Property

    Private _Rules As ObservableCollection(Of RuleBasic)
    ''' <summary>
    ''' Nothing until the first library's rules load; the add, insert and apply commands depend on
    ''' this.
    ''' </summary>
    Public Property Rules() As ObservableCollection(Of RuleBasic)
        Get
            Return _Rules
        End Get
        Set(value As ObservableCollection(Of RuleBasic))
            SetValueAndNotify(_Rules, value, "Rules")
        End Set
    End Property

    Private _SelectedRule As RuleBasic
    ''' <summary>
    ''' Set to the new rule after an add, and cleared after a remove.
    ''' </summary>
    Public Property SelectedRule() As RuleBasic
        Get
            Return _SelectedRule
        End Get
        Set(value As RuleBasic)
            SetValueAndNotify(_SelectedRule, value, "SelectedRule")
        End Set
    End Property
#End Region

#Region "Commands"
    Private _AddRuleCommand As RelayCommand
    Public ReadOnly Property AddRuleCommand() As ICommand
        Get
            Return _AddRuleCommand
        End Get
    End Property

    Private _InsertRuleCommand As RelayCommand
    Public ReadOnly Property InsertRuleCommand() As ICommand
        Get
            Return _InsertRuleCommand
        End Get
    End Property

    Private _RemoveRuleCommand As RelayCommand
    Public ReadOnly Property RemoveRuleCommand() As ICommand
        Get
            Return _RemoveRuleCommand
        End Get
    End Property

    Private _MoveUpCommand As RelayCommand
    Public ReadOnly Property MoveUpCommand() As ICommand
        Get
            Return _MoveUpCommand
        End Get
    End Property

    Private _MoveDownCommand As RelayCommand
    Public ReadOnly Property MoveDownCommand() As ICommand
        Get
            Return _MoveDownCommand
        End Get
    End Property

    Private _ApplyToAllCommand As RelayCommand
    Public ReadOnly Property ApplyToAllCommand() As ICommand
        Get
            Return _ApplyToAllCommand
        End Get
    End Property

    Private _ApplyToUnassignedCommand As RelayCommand
    Public ReadOnly Property ApplyToUnassignedCommand() As ICommand
        Get
            Return _ApplyToUnassignedCommand
        End Get
    End Property
#End Region

#Region "Dispose"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The commands are released before the base class disposes.
        Terminate()
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
