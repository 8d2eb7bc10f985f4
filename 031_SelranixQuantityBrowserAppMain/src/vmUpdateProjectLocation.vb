' Drives a page where the user reorders a project's locations and saves the new order.
' InitializeWithParams parses the route parameters and then loads the project info. A locked
' schedule sends the user straight to schedule management; otherwise the project's location
' entities are loaded into the RIA context. The move commands swap OrderNo values between the
' selected location and its neighbour in OrderNo order, after the integrity check has made every
' number distinct. Save submits the changed entities and then leaves the page.
Imports System.ServiceModel.DomainServices.Client
Imports Selranix.QuantityBrowser.Bus
Imports System.Collections.Generic
Imports Selranix.QuantityBrowser.Server.Model
Imports Selranix.QuantityBrowser.Server.RIA
Imports Talnotec.Silverlight.Common
Imports Talnotec.Silverlight.MVVM
Imports System.Linq
Imports System.Windows.Input

Public Class vmUpdateProjectLocation : Inherits vmPageBase

#Region "Constructors"
    ''' <summary>
    ''' The RIA context is created before WireCommands because the move commands' CanExecute lambdas
    ''' read RIA.ProjectLocationBasics.
    ''' </summary>
    Public Sub New(ByVal voBApp As QBAppBus(Of QBNavigator))
        MyBase.New(My.Resources.ProdStrings.String31, voBApp)

        RIA = _BApp.DataWS.CreateBudgetConnection
        WireCommands()
    End Sub

    ''' <summary>
    ''' Releases all six commands the page exposes, including the two breadcrumb commands. Dispose
    ''' calls it before the base class is disposed.
    ''' </summary>
    Public Sub Terminate()
        TerminateCommand(MoveDownCommand)
        TerminateCommand(MoveUpCommand)
        TerminateCommand(SaveCommand)
        TerminateCommand(CancelCommand)
        TerminateCommand(BreadCrumb1Command)
        TerminateCommand(BreadCrumb2Command)
    End Sub
#End Region

#Region "Initialization"

    ''' <summary>
    ''' All three parameters must parse, because AndAlso stops at the first failure. The fields are
    ''' only written when every parse succeeds, so a failed check leaves the previous values in
    ''' place.
    ''' </summary>
    Protected Overrides Function CheckParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache) As Boolean
        Dim liProjectLocationID As Integer
        Dim liProjectID As Integer
        Dim luProjectLetterLibraryType As LetterLibraryType
        If NavigationConsts.CommonParams.TryParseProjectID(voParams, liProjectID) AndAlso
        NavigationConsts.ProductionParams.TryParseProjectLetterLibraryID(voParams, liProjectLocationID) _
        AndAlso NavigationConsts.ProductionParams.TryParseLibraryType(voParams, luProjectLetterLibraryType) Then
            prProjectLetterLibraryID = liProjectLocationID
            prProjectID = liProjectID
            prLetterLibraryType = luProjectLetterLibraryType
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Invalid or missing parameters send the user back to the project list instead of showing an
    ''' empty page.
    ''' </summary>
    Public Overrides Sub InitializeWithParams(ByVal voParams As System.Collections.Generic.IDictionary(Of String, String), ByVal voSessionCache As SessionCache)
        If CheckParams(voParams, voSessionCache) Then
            Initialize()
        Else
            Navigator.OnShowProjects()
        End If
    End Sub

    ''' <summary>
    ''' LoadProjectInfo is passed as the continuation, so project data is only requested once
    ''' CheckAllUndoneProcedures invokes it.
    ''' </summary>
    Private Sub Initialize()
        CheckAllUndoneProcedures(prProjectID, prProjectLetterLibraryID, prLetterLibraryType,
        Sub()
            LoadProjectInfo(prProjectID, prProjectLetterLibraryID, prLetterLibraryType)
        End Sub)
    End Sub

    Private prProjectLetterLibraryID As Integer
    Private prProjectID As Integer
    Private prLetterLibraryType As LetterLibraryType = Nothing

    Private proProjectInfo As BudgetProjectInfo
#End Region


#Region "Implementing abstract methods and properties"
#End Region


#Region "Loaders"
    ''' <summary>
    ''' Does nothing when StartLoading returns False. Otherwise CompleteLoading is reached at the
    ''' end of the callback on every path: success, empty result or error.
    ''' </summary>
    Private Sub LoadProjectInfo(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, vLetterLibraryType As LetterLibraryType)
        If StartLoading() Then
            RIA.Load(Of BudgetProjectInfo)(RIA.GetProjectInfoQuery(vProjectID), Sub(voResult As LoadOperation(Of BudgetProjectInfo))
                                                                                    If Not voResult.HasError Then
                                                                                        ' A query that returns no project is treated like a
                                                                                        ' failure, and the user goes back to the project
                                                                                        ' list.
                                                                                        If voResult.AllEntities.Count > 0 Then

                                                                                            proProjectInfo = voResult.AllEntities(0)
                                                                                            'nastavi v nimbus app
                                                                                            If Not (_BApp.DataWS.IsCurrentProjectSame(proProjectInfo.ProjectID)) Then
                                                                                                ' Replaces the shared current project only when it
                                                                                                ' differs, so returning to the same project keeps
                                                                                                ' the existing object.
                                                                                                _BApp.DataWS.CurrentProject = New ProjectBasicData() With {.ProjectID = proProjectInfo.ProjectID,
                                                                                                                                                           .ProjectNumber = proProjectInfo.ProjectNumber, .Version = proProjectInfo.Version,
                                                                                                                                                           .Name = proProjectInfo.Name}
                                                                                            End If

                                                                                            'update breadcrumbs
                                                                                            BreadCrumb1Text = My.Resources.ProdStrings.String21
                                                                                            BreadCrumb2Text = My.Resources.ProdStrings.String3

                                                                                            ' A locked schedule cannot be reordered, so the page
                                                                                            ' navigates on to management without loading any
                                                                                            ' locations.
                                                                                            If vLetterLibraryType = LetterLibraryType.Scheduling AndAlso proProjectInfo.ScheduleLocked Then
                                                                                                NavigateToManagement(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
                                                                                            Else
                                                                                                ' Nothing is passed for the location, so no row is
                                                                                                ' reselected after this first load.
                                                                                                LoadProjectLocations(vProjectID, Nothing)
                                                                                            End If
                                                                                        Else
                                                                                            Navigator.OnShowProjects()
                                                                                        End If
                                                                                    Else
                                                                                        HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                                                                        voResult.MarkErrorAsHandled()
                                                                                        Navigator.OnShowProjects()
                                                                                    End If
                                                                                    CompleteLoading()

                                                                                End Sub)
        End If
    End Sub

    Private Sub WireCommands()
        ' Up and Down share the same CanExecute rule. They are refreshed when SelectedLocation
        ' changes, because CanMove depends on it.
        _MoveUpCommand = New RelayCommand(
        Sub()
            MoveUp(Me.SelectedLocation)
        End Sub,
        Function() CanMove(SelectedLocation, RIA.ProjectLocationBasics))

        _MoveDownCommand = New RelayCommand(
        Sub()
            MoveDown(Me.SelectedLocation)
        End Sub,
        Function() CanMove(SelectedLocation, RIA.ProjectLocationBasics))

        ' Save navigates away only after a successful submit. Cancel navigates immediately without
        ' submitting anything.
        _SaveCommand = New RelayCommand(
        Sub()
            Save(prProjectID, prProjectLetterLibraryID, prLetterLibraryType)
        End Sub)

        _CancelCommand = New RelayCommand(
        Sub()
            Cancel(prProjectID, prProjectLetterLibraryID, prLetterLibraryType)
        End Sub)
        _BreadCrumb1Command = New RelayCommand(
        Sub()
            Navigator.OnShowProjects()
        End Sub)
        _BreadCrumb2Command = New RelayCommand(
        Sub()
            NavigateToManagement(prProjectID, prProjectLetterLibraryID, prLetterLibraryType)
        End Sub)

    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Takes a List copy of the context's entity set, but the entities in it are the same objects.
    ''' Changing OrderNo therefore marks the context entities as changed, and Save will submit them.
    ''' </summary>
    Private Sub MoveUp(ByVal voLocation As ProjectLocationBasic)
        If CanMove(voLocation, RIA.ProjectLocationBasics) Then
            MoveLocationBasicUp(RIA.ProjectLocationBasics.ToList, voLocation)

            ' Raised only when CanMove allowed the move, even if the item was already first and
            ' nothing was swapped.
            RaiseEvent ProjectLocationMovedUp(voLocation)
        End If
    End Sub

    Private Sub MoveDown(ByVal voLocation As ProjectLocationBasic)
        If CanMove(voLocation, RIA.ProjectLocationBasics) Then
            MoveLocationBasicDown(RIA.ProjectLocationBasics.ToList, voLocation)

            RaiseEvent ProjectLocationMovedDown(voLocation)
        End If
    End Sub

    ''' <summary>
    ''' Moving requires a non-null selection that is not read-only, and no location in the set may
    ''' be read-only. A single read-only row blocks every move.
    ''' </summary>
    Private Function CanMove(ByVal voLocation As ProjectLocationBasic, ByVal voLocations As IEnumerable(Of ProjectLocationBasic)) As Boolean
        ' Neither location or views may be null
        Dim lbCanMove As Boolean = False
        If voLocation IsNot Nothing AndAlso Not voLocation.IsReadOnly Then
            lbCanMove = True
            ' and locations views can not be readonly
            For Each loLVModel As ProjectLocationBasic In voLocations
                If loLVModel.IsReadOnly Then
                    lbCanMove = False
                    Exit For
                End If
            Next
        End If
        Return lbCanMove
    End Function

    ''' <summary>
    ''' Submits only when there are pending changes and no submit is running. In either of those
    ''' cases the callback never runs, so Save stays on the page. On error the callback is skipped
    ''' and the error is shown and marked handled.
    ''' </summary>
    Private Sub RIASaveChanges(ByVal voCallbackIfNoError As System.Action)
        If RIA.HasChanges AndAlso Not RIA.IsSubmitting Then
            RIA.SubmitChanges(Sub(voResult As SubmitOperation)
                                  If Not voResult.HasError Then
                                      If voCallbackIfNoError IsNot Nothing Then
                                          voCallbackIfNoError.Invoke()
                                      End If
                                  Else
                                      HandleError(voResult.Error, My.Resources.ProdStrings.Title)
                                      voResult.MarkErrorAsHandled()
                                  End If
                              End Sub)
        End If
    End Sub

    Private Sub Save(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, vLetterLibraryType As LetterLibraryType)
        RIASaveChanges(Sub() ' After successful submit
                           NavigateToManagement(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
                       End Sub)
    End Sub

    Private Sub Cancel(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, vLetterLibraryType As LetterLibraryType)

        NavigateToManagement(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    Private Sub NavigateToProject(ByVal vProjectID As Integer)
        Navigator.OnShowProject(prProjectID)
    End Sub
    ''' <summary>
    ''' Only the Scheduling type has a target. For any other library type this returns without
    ''' navigating.
    ''' </summary>
    Private Sub NavigateToManagement(ByVal vProjectID As Integer, vProjectLetterLibraryID As Integer, vLetterLibraryType As LetterLibraryType)
        Select Case vLetterLibraryType
            Case LetterLibraryType.Scheduling

                Navigator.OnShowScheduleManagement(prProjectID, prProjectLetterLibraryID)


        End Select
    End Sub

#End Region


#Region "Load Project Locations"

#Region "Loaders"

    ''' <summary>
    ''' The entity set is cleared first so that locations from an earlier load do not mix with the
    ''' new ones. voLocation is used to reselect the same location by ID after reloading.
    ''' </summary>
    Private Sub LoadProjectLocations(ByVal vProjectID As Integer, Optional ByVal voLocation As ProjectLocationBasic = Nothing)
        If StartLoading() Then
            ClearProjectLocations()

            RIA.Load(Of ProjectLocationBasic)(RIA.GetProjectLocationsQuery(vProjectID), _
            Sub(voResult As LoadOperation(Of ProjectLocationBasic))
                If Not voResult.HasError Then
                    ' Duplicate OrderNo values from the server are repaired here, before the user
                    ' can move anything. Those repairs become pending changes.
                    CheckLocationBasicsIntegrity(RIA.ProjectLocationBasics.ToList)

                    'reselect proper offer position
                    If voLocation IsNot Nothing Then
                        ' Matches by ProjectLocationID because the loaded entities are new
                        ' objects. If no match is found, SelectedLocation becomes Nothing.
                        SelectedLocation = RIA.ProjectLocationBasics.FirstOrDefault(Function(voL) voL.ProjectLocationID = voLocation.ProjectLocationID)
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
    ''' Guards against a context whose entity set is Nothing.
    ''' </summary>
    Private Sub ClearProjectLocations()
        If RIA.ProjectLocationBasics IsNot Nothing Then
            RIA.ProjectLocationBasics.Clear()
        End If
    End Sub

#End Region

#Region "Methods"
    Private Sub SetOrderNumbers(ByVal voLocations As EntitySet(Of ProjectLocationBasic))
        voLocations.OrderBy(Function(voL) voL.OrderNo)
    End Sub
#End Region


#End Region

#Region "Privates, properties, commands, etc."
    '##########################################################################    
#Region "Properties"

    Private WithEvents _SelectedLocation As ProjectLocationBasic
    Public Property SelectedLocation() As ProjectLocationBasic
        Get
            Return _SelectedLocation
        End Get
        Set(ByVal value As ProjectLocationBasic)
            ' CanExecuteChanged is raised only when the value really changed, so the Up/Down
            ' buttons re-evaluate CanMove for the new selection.
            If SetValueAndNotify(_SelectedLocation, value, "SelectedLocation") Then
                _MoveDownCommand.RaiseCanExecuteChanged()
                _MoveUpCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Public Property RIA() As BudgetContext
        Get
            Return _RIA
        End Get
        Set(ByVal value As BudgetContext)
            SetValueAndNotify(_RIA, value, "RIA")
        End Set
    End Property

    Public ReadOnly Property MoveUpCommand() As System.Windows.Input.ICommand
        Get
            Return _MoveUpCommand
        End Get
    End Property
    Public ReadOnly Property MoveDownCommand() As System.Windows.Input.ICommand
        Get
            Return _MoveDownCommand
        End Get
    End Property
    Public ReadOnly Property SaveCommand() As System.Windows.Input.ICommand
        Get
            Return _SaveCommand
        End Get
    End Property
    Public ReadOnly Property CancelCommand() As System.Windows.Input.ICommand
        Get
            Return _CancelCommand
        End Get
    End Property

    Private _RIA As BudgetContext
    Private _MoveUpCommand As RelayCommand
    Private _MoveDownCommand As RelayCommand
    Private _SaveCommand As RelayCommand
    Private _CancelCommand As RelayCommand

#End Region

#End Region

#Region "Dispose"
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Release managed resources. 
        Terminate()

        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Warnings"

#End Region

#Region "Helper location basics functions"

    ''' <summary>
    ''' Treats two locations as equal when their OrderNo values are equal, which lets Distinct group
    ''' locations by order number. Two Nothing references are equal, one Nothing is not equal to an
    ''' object, and a Nothing location hashes to 0.
    ''' </summary>
    Private Class ProjectLocationBasicOrderNoComparer
        Implements IEqualityComparer(Of ProjectLocationBasic)

        Public Overloads Function Equals(ByVal x As ProjectLocationBasic, ByVal y As ProjectLocationBasic) As Boolean Implements IEqualityComparer(Of ProjectLocationBasic).Equals
            ' Check whether the compared objects reference the same data.
            If Object.ReferenceEquals(x, y) Then Return True

            ' Check whether any of the compared objects is null.
            If Object.ReferenceEquals(x, Nothing) OrElse Object.ReferenceEquals(y, Nothing) Then
                Return False
            End If

            ' Return true if the fields match:
            Return x.OrderNo = y.OrderNo
        End Function

        Public Overloads Function GetHashCode(ByVal obj As ProjectLocationBasic) As Integer Implements IEqualityComparer(Of ProjectLocationBasic).GetHashCode

            Dim hashProductOrderNo As Integer = 0

            ' Get hash code for the OrderNo field if it is not null.
            If Object.ReferenceEquals(obj, Nothing) Then
                hashProductOrderNo = 0
            Else
                hashProductOrderNo = obj.OrderNo.GetHashCode()
            End If
            Return hashProductOrderNo
        End Function
    End Class
    Friend Class ProjectLocationBasicColumnKeyConsts
        Friend Const Code As String = "Code"
        Friend Const Scale As String = "Scale"
        Friend Const OrderNo As String = "OrderNo"
    End Class

    ''' <summary>
    ''' Walks the locations in OrderNo order. In a sorted list, a current value not greater than the
    ''' previous one means a duplicate. Example with 0, 100, 100, 200: at the second 100, the next
    ''' higher value is 200, the midpoint is 100 + CInt(100 / 2) = 150, and 150 is free, so the
    ''' duplicate becomes 150. With 100, 100, 101, the midpoint is 100 + CInt(0.5) = 100 because
    ''' CInt rounds half to even. That number is taken, so the whole list is renumbered and checked
    ''' again.
    ''' </summary>
    Private Sub CheckLocationBasicsIntegrity(ByVal voList As List(Of ProjectLocationBasic))
        Dim loSortedList As IOrderedEnumerable(Of ProjectLocationBasic) = voList.OrderBy(Function(voPLB) voPLB.OrderNo)
        Dim loLastLocation As ProjectLocationBasic = Nothing

        ' OrderBy buffers and sorts when the loop starts, so changing OrderNo inside the loop does
        ' not reorder this pass. The FirstOrDefault below re-sorts using current values.
        For Each loCurrentLocation As ProjectLocationBasic In loSortedList
            If Not loLastLocation Is Nothing Then
                If loLastLocation.OrderNo >= loCurrentLocation.OrderNo Then
                    Dim liCurrentOrderNo As Integer = loCurrentLocation.OrderNo
                    Dim loNextLocation As ProjectLocationBasic = loSortedList.FirstOrDefault(Function(voPLB) voPLB.OrderNo > liCurrentOrderNo)
                    If Not loNextLocation Is Nothing Then
                        ' and other location with order no bigger than current item's order no.
                        Dim liOrderNo As Integer = CalculateOrderNumber(loNextLocation.OrderNo, loLastLocation.OrderNo)
                        If IsValidOrderNumber(liOrderNo, voList) Then
                            ' Set new order number to current item
                            loCurrentLocation.OrderNo = liOrderNo
                        Else
                            ' Renumbering gives distinct values 0, 100, 200, ..., so the recursive
                            ' call finds no duplicate and the recursion ends after one level.
                            UpdateDistinctLocationBasics(voList)
                            CheckLocationBasicsIntegrity(voList)
                            Return
                        End If
                    Else
                        ' A duplicate at the highest value has no higher neighbour to take a
                        ' midpoint from, so everything is renumbered. For example, 0, 100, 100
                        ' becomes 0, 100, 200.
                        UpdateDistinctLocationBasics(voList)
                        CheckLocationBasicsIntegrity(voList)
                        Return
                    End If
                End If
            End If

            loLastLocation = loCurrentLocation
        Next
    End Sub
    ''' <summary>
    ''' True when no location in the list already uses the number.
    ''' </summary>
    Private Function IsValidOrderNumber(ByVal vNumber As Integer, ByVal voList As List(Of ProjectLocationBasic)) As Boolean
        Return voList.FirstOrDefault(Function(voPLB) voPLB.OrderNo = vNumber) Is Nothing
    End Function

    ''' <summary>
    ''' Returns the previous number plus half the gap, rounded by CInt to even on .5. With previous
    ''' 100 and next 300 the result is 200. With previous 100 and next 101 it is 100, which
    ''' IsValidOrderNumber will reject because the previous item holds it.
    ''' </summary>
    Private Function CalculateOrderNumber(ByVal vNextNumber As Double, ByVal vPreviousNumber As Double) As Integer
        Return vPreviousNumber + CInt((vNextNumber - vPreviousNumber) / 2)
    End Function
    Private Sub UpdateDistinctLocationBasics(ByVal voList As List(Of ProjectLocationBasic))
        ' Distinct keeps the first item for each OrderNo. All items are still renumbered in
        ' order, so later items sharing that number get their own numbers too.
        Dim loDistinctLocationBasics As IEnumerable(Of ProjectLocationBasic) = voList.Distinct(New ProjectLocationBasicOrderNoComparer)
        Dim loSortedItems As IEnumerable(Of ProjectLocationBasic)


        ' Both branches sort the full list, so duplicates are kept in the list and each one
        ' receives its own slot.
        If loDistinctLocationBasics.Count = 1 AndAlso voList.Count > 1 Then
            loSortedItems = voList.OrderBy(Function(voL) voL.OrderNo)
        Else
            loSortedItems = voList.OrderBy(Function(voL) voL.OrderNo)
        End If

        ' Renumbering from 0 in steps of 100 leaves room for roughly 99 midpoint inserts between
        ' two neighbours before another renumber is needed.
        Dim liOrderNo As Integer = 0
        For Each loLocation As ProjectLocationBasic In loSortedItems
            loLocation.OrderNo = liOrderNo
            liOrderNo = liOrderNo + 100
        Next

    End Sub
#End Region


#Region "Private logical functions"

    ''' <summary>
    ''' Appends the item after the current highest number, rounded to a multiple of 100. With a last
    ''' value of 250, CInt(2.5) = 2 gives 300; with 350, CInt(3.5) = 4 gives 500. Enumerable.Last
    ''' throws on an empty sequence, so the list must hold at least one item.
    ''' </summary>
    Private Sub AddLocationBasic(ByVal voList As List(Of ProjectLocationBasic), ByVal voItem As ProjectLocationBasic)
        CheckLocationBasicsIntegrity(voList)
        Dim loSortedList As IOrderedEnumerable(Of ProjectLocationBasic) = voList.OrderBy(Function(voPLB) voPLB.OrderNo)
        voItem.OrderNo = CInt(loSortedList.Last.OrderNo / 100) * 100 + 100
        voList.Add(voItem)
    End Sub

    ''' <summary>
    ''' Places voItem just before vNextItem, at the midpoint between vNextItem and the highest
    ''' number below it. For example, neighbours 100 and 200 give 150. If the midpoint is taken, the
    ''' list is renumbered and the insert retried, which then finds a gap of 100.
    ''' </summary>
    Private Sub InsertLocationBasic(ByVal voList As List(Of ProjectLocationBasic), ByVal voItem As ProjectLocationBasic, ByVal vNextItem As ProjectLocationBasic)
        CheckLocationBasicsIntegrity(voList)
        Dim loSortedList As IOrderedEnumerable(Of ProjectLocationBasic) = voList.OrderBy(Function(voPLB) voPLB.OrderNo)

        ' Set order number to first position
        Dim loLastItem As ProjectLocationBasic = loSortedList.LastOrDefault(Function(voPLB) voPLB.OrderNo < vNextItem.OrderNo)
        If loLastItem Is Nothing Then
            ' There is no last item. Either at first position is voItem or next item
            Dim loFirstAndNextItems As IEnumerable(Of ProjectLocationBasic) = loSortedList.Where(Function(voPLB, i) i = 1)
            If loFirstAndNextItems.Count = 0 Then
                ' List is empty
                voItem.OrderNo = 0
                vNextItem.OrderNo = 100
                voList.Add(voItem)
                Return
            Else
                ' One item on first position
                Dim liOrderNo As Integer = CalculateOrderNumber(loFirstAndNextItems(0).OrderNo, vNextItem.OrderNo)
                If IsValidOrderNumber(liOrderNo, voList) Then
                    ' Set new order number to insert item
                    vNextItem.OrderNo = liOrderNo
                    voItem.OrderNo = 0
                    voList.Add(voItem)
                Else
                    UpdateDistinctLocationBasics(voList)
                    InsertLocationBasic(voList, voItem, vNextItem)
                    Return
                End If
            End If
        Else
            ' Last location is always NOT at first position!
            Dim liOrderNo As Integer = CalculateOrderNumber(vNextItem.OrderNo, loLastItem.OrderNo)
            If IsValidOrderNumber(liOrderNo, voList) Then
                ' Set new order number to insert item
                voItem.OrderNo = liOrderNo
                voList.Add(voItem)
            Else
                UpdateDistinctLocationBasics(voList)
                InsertLocationBasic(voList, voItem, vNextItem)
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' The integrity check runs first so that all numbers are distinct. Swapping with the next
    ''' higher number then always changes the order. Example: A = 0, B = 100, C = 200; moving B down
    ''' swaps it with C, giving B = 200 and C = 100.
    ''' </summary>
    Private Sub MoveLocationBasicDown(ByVal voList As List(Of ProjectLocationBasic), ByVal voItem As ProjectLocationBasic)
        CheckLocationBasicsIntegrity(voList)
        ' If no item next to voItem exists, nothing is swapped

        Dim loNextItem As ProjectLocationBasic = voList.OrderBy(Function(voPLB) voPLB.OrderNo).FirstOrDefault(Function(voPLB) voPLB.OrderNo > voItem.OrderNo)
        If loNextItem Is Nothing Then
            Return
        End If

        SwapLocationBasicOrderNumbers(voItem, loNextItem)
    End Sub

    ''' <summary>
    ''' Same as moving down, but uses the nearest lower number. An item already at the lowest number
    ''' stays where it is.
    ''' </summary>
    Private Sub MoveLocationBasicUp(ByVal voList As List(Of ProjectLocationBasic), ByVal voItem As ProjectLocationBasic)
        CheckLocationBasicsIntegrity(voList)
        ' If no item previous to voItem exists, nothing is swapped
        Dim loPreviousItem As ProjectLocationBasic = voList.OrderBy(Function(voPLB) voPLB.OrderNo).LastOrDefault(Function(voPLB) voPLB.OrderNo < voItem.OrderNo)
        If loPreviousItem Is Nothing Then
            Return
        End If

        SwapLocationBasicOrderNumbers(voItem, loPreviousItem)
    End Sub

    ''' <summary>
    ''' Only the two OrderNo values change places. The list itself is not reordered, because every
    ''' reader sorts by OrderNo.
    ''' </summary>
    Private Sub SwapLocationBasicOrderNumbers(ByVal voItem1 As ProjectLocationBasic, ByVal voItem2 As ProjectLocationBasic)
        Dim lnTemp As Double = voItem2.OrderNo
        voItem2.OrderNo = voItem1.OrderNo
        voItem1.OrderNo = lnTemp
    End Sub
#End Region

#Region "Events"
    '##########################################################################

    Public Event ProjectLocationMovedUp(ByVal voLocation As ProjectLocationBasic)
    ''' <summary>
    ''' Raised after the swap has been applied to the context entities, so a handler sees the new
    ''' OrderNo values.
    ''' </summary>
    Public Event ProjectLocationMovedDown(ByVal voLocation As ProjectLocationBasic)
#End Region

#Region "Feedback"

#End Region

End Class
