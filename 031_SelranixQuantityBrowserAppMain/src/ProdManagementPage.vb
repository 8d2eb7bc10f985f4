' Provides the base page for the management screens. It holds shared grid helpers, turns the
' grid's filter conditions into DomainDataSource filter descriptors, and defines profile objects
' that tie a view model's add and remove events to its grids. Filters flow from the grid's
' RowFiltersCollection through CreateFilterDescriptors into the data source, and CopyRowsFilter
' writes the same widened ranges back into the grid. As a result, an equality filter on a Double
' column matches values within the column's rounding step, which GetFilterRangeValue picks from
' the grid's Name and the column key. Each profile attaches its handlers in its constructor and
' detaches them only when disposed.
Imports System.ComponentModel
Imports System.Windows.Controls
Imports Infragistics
Imports Infragistics.Controls.Grids
Imports System.Windows.Controls.DomainDataSource
Imports System.Windows
Imports System.Windows.Media
Imports System.ServiceModel.DomainServices.Client
Imports Talnotec.Silverlight.ui
Imports Talnotec.Silverlight.ui.Extensions
Imports Selranix.QuantityBrowser.Server.Model

''' <summary>
''' Базовый класс для управленческих страниц
''' </summary>
''' <remarks></remarks>
Public Class ProdManagementPage
    Inherits QBPage
    ''' <summary>
    ''' Each constant must match a grid's Name exactly. GetFilterRangeValue picks the rounding
    ''' tolerance by comparing filter.Column.ColumnLayout.Grid.Name against these strings, so a grid
    ''' whose name differs gets a tolerance of zero.
    ''' </summary>
    Friend Class GridNames
        Friend Const ScheduleManagement As String = "gridScheduleManagement"
        Friend Const ScheduleCostItem As String = "gridScheduleCostItem"
        Friend Const ScheduleWorkingGroupResource As String = "gridScheduleWorkingGroupResource"
        Friend Const ProcurementManagement As String = "gridProcurementManagement"
        Friend Const ProcurementCostItem As String = "gridProcurementCostItem"
        Friend Const ProcurementPrecursivePlan As String = "gridProcurementPrecursivePlan"
        Friend Const BudgetManagement As String = "gridBudgetManagement"
        Friend Const BudgetCostItem As String = "gridBudgetCostItem"
    End Class

    Friend NotInheritable Class OperatorConvertor
        ''' <summary>
        ''' The private constructor means the class is never instantiated; it is used through its
        ''' shared FromInfragistics function.
        ''' </summary>
        Private Sub New()
        End Sub
        ''' <summary>
        ''' Maps each supported Infragistics comparison to the DomainDataSource operator with the
        ''' same meaning. Any other operator throws ArgumentException, with the operator's numeric
        ''' value in the message, so a condition with an unmapped operator aborts
        ''' CreateFilterDescriptors.
        ''' </summary>
        Friend Shared Function FromInfragistics(ByVal voOperator As ComparisonOperator) As FilterOperator
            Select Case voOperator
                Case ComparisonOperator.GreaterThan
                    Return FilterOperator.IsGreaterThan
                Case ComparisonOperator.GreaterThanOrEqual
                    Return FilterOperator.IsGreaterThanOrEqualTo
                Case ComparisonOperator.Equals
                    Return FilterOperator.IsEqualTo
                Case ComparisonOperator.NotEquals
                    Return FilterOperator.IsNotEqualTo
                Case ComparisonOperator.LessThanOrEqual
                    Return FilterOperator.IsLessThanOrEqualTo
                Case ComparisonOperator.LessThan
                    Return FilterOperator.IsLessThan
                Case ComparisonOperator.Contains
                    Return FilterOperator.Contains
                Case ComparisonOperator.StartsWith
                    Return FilterOperator.StartsWith
                Case ComparisonOperator.EndsWith
                    Return FilterOperator.EndsWith
                Case Else
                    Throw New ArgumentException(Convert.ToString(CInt(voOperator)) & " operator not supported")
            End Select
        End Function
    End Class
#Region "конструктвыные штуки"
    Public Sub New()
    End Sub
#End Region

#Region "хэлперы"

    ''' <summary>
    ''' добавление в таблицу новой строки
    ''' </summary>
    ''' <param name="voGridManagement"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub LetterAdded(ByVal voGridManagement As ProdManagementXamGrid)
        ' Puts the grid's last row into edit mode so the newly added row can be typed into at
        ' once. Derived pages may override this to change the behaviour.
        voGridManagement.SBSetLastRowToEditMode()
    End Sub


    ''' <summary>
    ''' обновляем его вручную
    ''' </summary>
    ''' <param name="voGrid"></param>
    ''' <remarks></remarks>
    Protected Sub RefreshGrid(ByVal voGrid As QBXamGrid)
        ' Any exception thrown while the grid re-reads its data is swallowed here, so it never
        ' reaches the callback that asked for the refresh. A failed refresh leaves the grid
        ' showing its previous data.
        Try
            voGrid.InvalidateData()
        Catch ex As Exception
            'не даем вышестоящим коллбэкам упасть
        End Try
    End Sub

    ''' <summary>
    ''' получаем картиночку для проверки в меню
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function GetMenuCheckedIcon() As Image
        ' Builds a new Image on every call, because one element instance can only have one visual
        ' parent. The resource keyed MenuCheckedIconBrush must be an ImageBrush, or the cast
        ' throws.
        Return New Image() With {
            .Stretch = Media.Stretch.None,
            .Source = CType(
                        Application.Current.Resources("MenuCheckedIconBrush"), ImageBrush).ImageSource
        }
    End Function

    ''' <summary>
    ''' получаем картиночку для снятия галки в меню
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function GetMenuUncheckedImage() As Image
        ' Same construction as GetMenuCheckedIcon, reading the resource keyed
        ' MenuUnCheckedIconBrush, which must also be an ImageBrush.
        Return New Image() With {
            .Stretch = Media.Stretch.None,
            .Source = CType(
                        Application.Current.Resources("MenuUnCheckedIconBrush"), ImageBrush).ImageSource
        }
    End Function

    ''' <summary>
    ''' заполняет дескрипторы для фильтров
    ''' </summary>
    ''' <param name="voFilters"></param>
    Protected Sub FillFilterDescriptors(ByVal voFilters As Infragistics.Controls.Grids.RowFiltersCollection)
        'меняем местами части значения фильтров
        For Each roFilter As Infragistics.Controls.Grids.RowsFilter In voFilters.ToArray
            ' The loop walks a ToArray snapshot because entries of the live collection are removed
            ' and re-added inside the loop. Every entry is removed and appended in turn, so the
            ' final order matches the original. Each filter is replaced by its widened copy.
            voFilters.Remove(roFilter)
            voFilters.Add(CopyRowsFilter(roFilter))
        Next
    End Sub

    ''' <summary>
    ''' заполняем ддс-у дескрипторы фильтрами, которые соотвествуют тому,
    ''' что юзер наклацал в юайке
    ''' </summary>
    ''' <param name="voDDS">сама дс</param>
    ''' <param name="voFilters">фильтры</param>
    ''' <remarks>2012.09.08</remarks>
    Protected Sub FillFilterDescriptors(ByVal voDDS As DomainDataSource, _
                                        ByVal voFilters As Infragistics.Controls.Grids.RowFiltersCollection)

        ' Any pending load is cancelled before the descriptors change. If the source still cannot
        ' load, its pending changes are rejected and both load and submit are cancelled. Unsaved
        ' edits are therefore discarded in favour of applying the filter.
        voDDS.CancelLoad()
        If voDDS.CanLoad = False Then
            voDDS.RejectChanges()
            voDDS.CancelLoad()
            voDDS.CancelSubmit()
        End If

        ' If CanLoad is still false at this point, nothing changes: the descriptors and the grid's
        ' filters are both left as they were. Otherwise the descriptors are cleared first, so that
        ' afterwards they reflect only the current grid filters.
        If voDDS.CanLoad Then
            voDDS.FilterDescriptors.Clear()
            'меняем местами части значения фильтров
            For Each roFilter As Infragistics.Controls.Grids.RowsFilter In voFilters.ToArray
                For Each roFilterCond As ComparisonConditionBase In roFilter.Conditions
                    ' The exact type test skips a condition whose runtime type is any other
                    ' ComparisonConditionBase kind, including a subclass of ComparisonCondition.
                    ' Such conditions add no descriptor.
                    If roFilterCond.GetType Is GetType(ComparisonCondition) Then
                        For Each roFilterDesc As FilterDescriptor In CreateFilterDescriptors(roFilter, _
                                                                                             CType(roFilterCond, _
                                                                                                   ComparisonCondition))
                            voDDS.FilterDescriptors.Add(roFilterDesc)
                        Next
                    End If
                Next
                ' After its descriptors are built, the grid filter is replaced by its widened
                ' copy. On a later call the grid then holds GreaterThanOrEqual and LessThanOrEqual
                ' conditions instead of Equals. These pass through unchanged, so the range is not
                ' widened a second time.
                voFilters.Remove(roFilter)
                voFilters.Add(CopyRowsFilter(roFilter))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns one or two descriptors for a single condition. An Equals condition on a Double field
    ''' becomes a closed range, so stored values within the column's rounding step of the entered
    ''' value match. Example: Quantity in the schedule grid with value 5 gives
    ''' IsGreaterThanOrEqualTo 4.5 and IsLessThanOrEqualTo 5.499999999999999. The pair acts as a
    ''' range only while the data source joins its descriptors with And.
    ''' </summary>
    Private Function CreateFilterDescriptors(ByVal filter As Infragistics.Controls.Grids.RowsFilter, _
                                             ByVal cond As Infragistics.ComparisonCondition) _
        As List(Of FilterDescriptor)
        Dim lodescriptors As New List(Of FilterDescriptor)
        ' тут конвертим кондишены инфрагистиксные в НОРМАЛЬНЫЕ Фильтр дескриптроы( в веб-сервисы-то)
        If cond.Operator = ComparisonOperator.Equals OrElse _
            cond.Operator = ComparisonOperator.NotEquals Then

            If filter.FieldType Is GetType(Double) Then
                If cond.Operator = ComparisonOperator.Equals Then
                    lodescriptors.Add(
                        New FilterDescriptor(filter.FieldName, FilterOperator.IsGreaterThanOrEqualTo,
                                             CDbl(cond.FilterValue) - GetFilterRangeValue(filter, add:=False)))

                    lodescriptors.Add(
                        New FilterDescriptor(filter.FieldName, FilterOperator.IsLessThanOrEqualTo,
                                             CDbl(cond.FilterValue) + GetFilterRangeValue(filter, add:=True)))
                Else
                    ' NotEquals on a Double field is not widened, so it excludes only the exact
                    ' stored value and not the whole rounding range around it.
                    lodescriptors.Add(
                        New FilterDescriptor(filter.FieldName, FilterOperator.IsNotEqualTo,
                                             CDbl(cond.FilterValue)))
                End If
            Else
                ' For a non-Double field, and for every operator other than Equals and NotEquals,
                ' the condition maps directly through OperatorConvertor with its value unchanged.
                ' An unmapped operator throws at this point.
                lodescriptors.Add(New FilterDescriptor(filter.FieldName,
                                                                OperatorConvertor.FromInfragistics(cond.Operator),
                                                                cond.FilterValue))
            End If
        Else
            lodescriptors.Add(New FilterDescriptor(filter.FieldName,
                                                                OperatorConvertor.FromInfragistics(cond.Operator),
                                                                cond.FilterValue))
        End If

        'конвертим кондишены ИГ в филтресы ДДС-ные
        Return lodescriptors
    End Function

    '2012.09.17 возвращает КОПИЮ РоуФильтра, НО с учетом выеденных ей значений
    Private Function CopyRowsFilter(ByVal filter As Infragistics.Controls.Grids.RowsFilter,
                                    Optional ByVal handleRounding As Boolean = True) As _
        Infragistics.Controls.Grids.RowsFilter
        ' Builds a new RowsFilter for the same column and field type, rewriting its conditions
        ' with the same rules as CreateFilterDescriptors. The grid's filter therefore shows the
        ' same range that the data source receives. Only ComparisonCondition entries are carried
        ' over; any other IFilterCondition is left out of the copy.
        Dim loresult As New Infragistics.Controls.Grids.RowsFilter(filter.FieldType, filter.Column)

        For Each roFilterCond As Infragistics.IFilterCondition In filter.Conditions
            If TypeOf roFilterCond Is Infragistics.ComparisonCondition Then
                Dim loFilterCOnd As Infragistics.ComparisonCondition = CType(roFilterCond, Infragistics.ComparisonCondition)
                If filter.FieldType Is GetType(Double) Then
                    If loFilterCOnd.Operator = ComparisonOperator.Equals OrElse
                        loFilterCOnd.Operator = ComparisonOperator.NotEquals Then
                        If loFilterCOnd.Operator = ComparisonOperator.Equals Then
                            ' Equals on a Double field becomes two conditions: the value minus the
                            ' lower offset with GreaterThanOrEqual, and the value plus the upper
                            ' offset with LessThanOrEqual. With a zero offset, both bounds equal
                            ' the original value.
                            loresult.Conditions.Add(
                                New Infragistics.ComparisonCondition With
                                        {
                                            .FilterValue =
                                                CDbl(loFilterCOnd.FilterValue) - GetFilterRangeValue(filter, add:=False),
                                            .Operator = Infragistics.ComparisonOperator.GreaterThanOrEqual
                                        }
                                )
                            loresult.Conditions.Add(
                                New Infragistics.ComparisonCondition With
                                        {
                                            .FilterValue =
                                                CDbl(loFilterCOnd.FilterValue) + GetFilterRangeValue(filter, add:=True),
                                            .Operator =
                                                Infragistics.ComparisonOperator.LessThanOrEqual
                                        }
                                )
                        Else
                            ' NotEquals keeps the exact value and is only converted to Double,
                            ' matching the single IsNotEqualTo descriptor sent to the data source.
                            loresult.Conditions.Add(
                                New Infragistics.ComparisonCondition With
                                        {
                                            .FilterValue = CDbl(loFilterCOnd.FilterValue),
                                            .Operator = Infragistics.ComparisonOperator.NotEquals
                                        }
                                )
                        End If
                    Else
                        ' Any other operator on a Double field is copied into a new condition
                        ' object with the same value and operator.
                        loresult.Conditions.Add(
                                New Infragistics.ComparisonCondition With
                                        {
                                            .FilterValue = loFilterCOnd.FilterValue,
                                            .Operator = loFilterCOnd.Operator
                                        }
                                )
                    End If

                Else
                    ' On every other field type, each comparison condition is copied into a new
                    ' object with its value and operator unchanged.
                    loresult.Conditions.Add(
                                New Infragistics.ComparisonCondition With
                                        {
                                            .FilterValue = loFilterCOnd.FilterValue,
                                            .Operator = loFilterCOnd.Operator
                                        }
                                )
                End If
            End If
        Next
        Return loresult
    End Function

    ''' <summary>
    ''' Returns the offset used to widen an equality filter for one column: 0.5, 0.05, 0.005 or
    ''' 0.0005 on the lower side. With add set, the offset sits one notch below that, so ranges for
    ''' neighbouring values never overlap. For a whole-number column, 5 covers 4.5 to
    ''' 5.499999999999999, and 6 starts at 5.5.
    ''' </summary>
    Private Function GetFilterRangeValue(ByVal filter As Infragistics.Controls.Grids.RowsFilter,
                                         ByVal [add] As Boolean) As Double
        'сначала определемся с диапазонами округления
        Dim ldiap As Double =
                (CDbl(IIf([add], 0.499999999999999, 0.5)))
        Dim ldiapX0 As Double =
                (CDbl(IIf([add], 0.049999999999999, 0.05)))
        Dim ldiapX00 As Double =
                (CDbl(IIf([add], 0.004999999999999, 0.005)))
        Dim ldiapX000 As Double =
                (CDbl(IIf([add], 0.000499999999999, 0.0005)))
        ' Zero is the result for any grid or column not listed below. That turns a Double equality
        ' into bounds that both equal the entered value.
        Dim rezult As Double = 0
        'потом найдем диапазон нужного значения
        Select Case filter.Column.ColumnLayout.Grid.Name
            ' In the schedule grid, counts, durations and hour totals use the whole-number step.
            ' Capacity and the two consumption columns use the 0.0005 step, so an entry of 1.234
            ' covers 1.2335 up to just under 1.2345.
            Case ProdManagementPage.GridNames.ScheduleManagement
                Select Case filter.Column.Key
                    Case "Quantity"
                        rezult = ldiap
                    Case "Capacity"
                        rezult = ldiapX000
                    Case "Duration"
                        rezult = ldiap
                    Case "WorkingConsumption"
                        rezult = ldiapX000
                    Case "KuaWorkingConsumption"
                        rezult = ldiapX000
                    Case "TotalHours"
                        rezult = ldiap
                    Case "KuaTotalHours"
                        rezult = ldiap
                End Select
            ' In the working group resource grid, every listed column uses the whole-number step
            ' except HoursPerUnit, which uses the 0.0005 step.
            Case ProdManagementPage.GridNames.ScheduleWorkingGroupResource
                Select Case filter.Column.Key
                    Case "Duration"
                        rezult = ldiap
                    Case "Amount"
                        rezult = ldiap
                    Case "HoursPerUnit"
                        rezult = ldiapX000
                    Case "TotalHours"
                        rezult = ldiap
                    Case "ParticipantPercent"
                        rezult = ldiap
                End Select
            ' In the procurement grid, all listed quantity, hour and sum columns use the
            ' whole-number step.
            Case ProdManagementPage.GridNames.ProcurementManagement
                Select Case filter.Column.Key
                    Case "Quantity"
                        rezult = ldiap
                    Case "KuaTotalHours"
                        rezult = ldiap
                    Case "KuaTotalSum"
                        rezult = ldiap
                    Case "PreliminaryPlanTotalSum"
                        rezult = ldiap
                    Case "DifferenceTotalSum"
                        rezult = ldiap
                End Select
            ' In the precursive plan grid, Price uses the 0.005 step. For example, 12.34 covers
            ' 12.335 up to about 12.344999999999999, while Quantity and TotalSum use the
            ' whole-number step.
            Case ProdManagementPage.GridNames.ProcurementPrecursivePlan
                Select Case filter.Column.Key
                    Case "Quantity"
                        rezult = ldiap
                    Case "Price"
                        rezult = ldiapX00
                    Case "TotalSum"
                        rezult = ldiap
                End Select
            Case ProdManagementPage.GridNames.BudgetManagement
                Select Case filter.Column.Key
                    Case "Quantity"
                        rezult = ldiap
                    Case "KuaTotalSum"
                        rezult = ldiap

                End Select
            ' The three cost item grids share one column table. Quantity uses the 0.05 step, so an
            ' entry of 2.3 covers 2.25 up to just under 2.35. Per-unit values use 0.0005, and
            ' totals use whole numbers.
            Case ProdManagementPage.GridNames.ScheduleCostItem, _
                ProdManagementPage.GridNames.BudgetCostItem, _
                ProdManagementPage.GridNames.ProcurementCostItem
                Select Case filter.Column.Key
                    Case "Quantity"
                        rezult = ldiapX0
                    Case "HoursPerUnit"
                        rezult = ldiapX000
                    Case "TotalHours"
                        rezult = ldiap
                    Case "PricePerUnit"
                        rezult = ldiapX000
                    Case "TotalSum"
                        rezult = ldiap
                End Select

        End Select
        Return rezult
    End Function

#End Region

    ''' <summary>
    ''' The list is created together with the page and exposed by reference through a read-only
    ''' property. Callers add and remove Profile objects on this same instance, and the property
    ''' never replaces it.
    ''' </summary>
    Private _SBProfiles As New List(Of Profile)
    Public ReadOnly Property SBProfiles() As List(Of Profile)
        Get
            Return Me._SBProfiles
        End Get
    End Property

    ''' <summary>
    ''' Все типы профайлов, используемых на различных страницах
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class Profile
        Implements IDisposable

        ''' <summary>
        ''' Set on the first call to Dispose(Boolean). The base class holds no other resources;
        ''' derived profiles do their cleanup in their own overrides before calling this one.
        ''' </summary>
        Private disposedValue As Boolean

        ''' <summary>
        ''' The nested profiles override this to unsubscribe their handlers, then call this base
        ''' version, which only records that disposal has happened.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then

            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Этот код добавлен Visual Basic для правильной реализации шаблона высвобождаемого класса.
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Не изменяйте этот код. Поместите код очистки выше в процедуру Dispose(ByVal disposing As Boolean).
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class


    ''' <summary>
    ''' Holds the view model, the management grid, the cost item grid and the busy indicator used by
    ''' the letter profiles. No events are attached here; subclasses wire them in their
    ''' constructors.
    ''' </summary>
    Public MustInherit Class ManagementProfile(Of LetterType As {Entity, New}, ComponentType As Entity,
                                                  ResourceType As Entity)
        Inherits Profile

        Public Sub New(ByVal voVM As vmManagementBase(Of LetterType, ComponentType, ResourceType),
                       ByVal voGridManagement As QBXamGrid,
                       ByVal voGridCostItems As QBXamGrid,
                       ByVal voBusyIndicator As BusyIndicator)
            ' The constructor only stores references. The profile does not create the grids or the
            ' view model, and it does not dispose them.
            ViewModel = voVM
            GridManagement = voGridManagement
            GridCostItems = voGridCostItems
            BusyIndicator = voBusyIndicator
        End Sub

        Protected Property ViewModel As vmManagementBase(Of LetterType, ComponentType, ResourceType)

        Protected Property GridManagement As QBXamGrid
        Protected Property GridCostItems As QBXamGrid

        Protected Property BusyIndicator As BusyIndicator
    End Class

    ''' <summary>
    ''' Connects the view model's letter add and remove events, and the management grid's row edit
    ''' events, so that adding and removing letters stays in step with the grids' edit state.
    ''' </summary>
    Public Class LetterAddRemoveProfile(Of LetterType As {Entity, New}, ComponentType As Entity, ResourceType As Entity)
        Inherits ManagementProfile(Of LetterType, ComponentType, ResourceType)

        Public Sub New(ByVal voVM As vmManagementBase(Of LetterType, ComponentType, ResourceType),
                       ByVal voGridManagement As QBXamGrid,
                       ByVal voGridCostItems As QBXamGrid,
                       ByVal voBusyIndicator As BusyIndicator)
            MyBase.New(voVM, voGridManagement, voGridCostItems, voBusyIndicator)

            ' Handlers are attached here and detached only in Dispose. Until the profile is
            ' disposed, the view model and the grid keep references to it.
            AddHandler ViewModel.LetterAdding, AddressOf VM_LetterAdding
            AddHandler ViewModel.LetterAdded, AddressOf VM_LetterAdded
            AddHandler ViewModel.NewLetterFilled, AddressOf VM_NewLetterFilled
            AddHandler ViewModel.LettersRemoving, AddressOf VM_LetterRemoving
            AddHandler ViewModel.LettersRemoved, AddressOf VM_LettersRemoved

            AddHandler GridManagement.RowEnteredEditMode, AddressOf GridManagement_RowEnteredEditMode
            AddHandler GridManagement.RowExitedEditMode, AddressOf GridManagement_RowExitedEditMode
            AddHandler GridManagement.RowAdding, AddressOf GridManagement_RowAdding

            AddHandler GridManagement.RowExitingEditMode, AddressOf GridManagement_RowExitingEditMode
        End Sub

        ''' <summary>
        ''' The ByRef cancel flag lets several handlers vote. A cancellation that is already set is
        ''' kept. Otherwise adding is cancelled when SBExitGridEditMode, called with the resource
        ''' string String46, reports that the grid could not leave edit mode.
        ''' </summary>
        Private Sub VM_LetterAdding(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String46,
                                                            GridManagement)
            End If
        End Sub

        Private Sub VM_NewLetterFilled(ByRef vrLetter As LetterType)
            ' Puts the add-new row into edit mode, activates cell 1, then cell 0. The later
            ' assignment wins, so the first cell ends up active and selected before the last row
            ' is scrolled into view.
            GridManagement.EnterEditMode(GridManagement.SBGetAddNewRow)
            GridManagement.SBGetAddNewRow.Cells(1).IsActive = True
            GridManagement.SBGetAddNewRow.Cells(1).IsSelected = True

            GridManagement.SBGetAddNewRow.Cells(0).IsActive = True
            GridManagement.SBGetAddNewRow.Cells(0).IsSelected = True

            GridManagement.SBScrollLastRowIntoView()
        End Sub

        Private Sub VM_LetterAdded(ByRef vrLetter As LetterType)
            ' Runs after the view model adds a letter. It clears the busy state while keeping
            ' bindings intact, and forces a layout pass before focusing the grid and showing the
            ' add-new row.
            GridManagement.SBClearSelection()

            BusyIndicator.SetPropertyValuePersistingBindings(BusyIndicator.IsBusyProperty, False)
            BusyIndicator.UpdateLayout()

            GridManagement.Focus()
            GridManagement.SBShowAddNewRow()

            ' The ByRef letter is replaced by the add-new row's data object, so the caller
            ' receives the grid's blank template. Its validation errors are cleared so the empty
            ' row does not open already marked invalid.
            vrLetter = CType(GridManagement.SBGetAddNewRow.Data, LetterType)
            vrLetter.ValidationErrors.Clear()
        End Sub

        Private Sub VM_LetterRemoving(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                ' Same voting rule as VM_LetterAdding, but for removal, passing the resource
                ' string String41 to SBExitGridEditMode.
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41,
                                                            GridManagement)
            End If
        End Sub

        Private Sub VM_LettersRemoved(ByVal sender As Object, ByVal e As LettersRemovedEventArgs(Of LetterType))
            ' Scrolls the letter that the view model selected after the removal into view.
            GridManagement.SBScrollCellIntoView(e.NextSelectedLetter)
        End Sub

        ''' <summary>
        ''' при входе в режим редактирования строки в главной гриде, вручную убрали все из режима редактирования в гриде расходов
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks>2012.09.03</remarks>
        Protected Overridable Sub GridManagement_RowEnteredEditMode(ByVal sender As Object,
                                                                    ByVal e As EditingRowEventArgs)
            ' While a management row is being edited, cell editing is switched off in both grids,
            ' and the cost grid's Sum checkboxes stop showing their editor permanently.
            ' Columns("Sum") must exist and be a CheckBoxColumn, or this line fails.
            GridManagement.AllowCellEdit = False
            GridCostItems.AllowCellEdit = False
            CType(GridCostItems.Columns("Sum"), CheckBoxColumn).EditorDisplayBehavior = EditorDisplayBehaviors.Default
        End Sub

        ''' <summary>
        ''' при выходе из режмиа редактирования строки в главной гриде, вручную перевели все в режим редактирования в гриде расходов
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks>2012.09.03</remarks>
        Protected Overridable Sub GridManagement_RowExitedEditMode(ByVal sender As Object,
                                                                   ByVal e As EditingRowEventArgs)
            ' Mirror of RowEnteredEditMode: it re-enables cell editing in both grids and makes the
            ' Sum checkboxes show their editor at all times again.
            GridManagement.AllowCellEdit = True
            GridCostItems.AllowCellEdit = True
            CType(GridCostItems.Columns("Sum"), CheckBoxColumn).EditorDisplayBehavior =
                EditorDisplayBehaviors.Always
        End Sub

        ''' <summary>
        ''' пересбрасываем выделенные
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks>2012.09.03</remarks>
        Protected Overridable Sub GridManagement_RowExitingEditMode(ByVal sender As Object,
                                                                    ByVal e As ExitEditingRowEventArgs)
            ' Only a cancelled edit of the add-new row clears the view model's selection. The
            ' single selection becomes Nothing, and the multiple selection becomes an empty array
            ' rather than Nothing.
            If e.Row.RowType = RowType.AddNewRow AndAlso e.EditingCanceled Then
                ViewModel.SelectedLetter = Nothing
                ViewModel.SelectedLetters = New Object() {}
            End If
        End Sub

        ''' <summary>
        ''' отменяем стандартное добавление строки в грид
        ''' и добавляем новое письмо через вьюмодель
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        ''' <remarks>2012.09.03</remarks>
        Private Sub GridManagement_RowAdding(ByVal sender As Object, ByVal e As CancellableRowAddingEventArgs)
            ' The grid's own row add is cancelled, so a letter enters the collection only through
            ' ViewModel.AddLetter. EndEdit is called first to commit the values still held in the
            ' row's edit transaction.
            e.Cancel = True
            Dim loLetter As LetterType = CType(e.Row.Data, LetterType)
            CType(e.Row.Data, IEditableObject).EndEdit()
            ViewModel.AddLetter(loLetter)
            GridManagement.SBScrollCellIntoView(loLetter)
            ' The row is looked up by its data after AddLetter; if none is found, no cell is
            ' activated. The exact type checks match only these three view models, and each of
            ' them activates the Name cell.
            Dim loRow As Row = GridManagement.SBGetRowByData(e.Row.Data)
            If loRow IsNot Nothing Then
                If ViewModel.GetType Is GetType(vmScheduleManagement) Then
                    GridManagement.ActiveCell = loRow.Cells("Name")
                ElseIf ViewModel.GetType Is GetType(vmProcurementManagement) Then
                    GridManagement.ActiveCell = loRow.Cells("Name")
                ElseIf ViewModel.GetType Is GetType(vmBudgetManagement) Then
                    GridManagement.ActiveCell = loRow.Cells("Name")
                End If
            End If
        End Sub
#Region " IDisposable Support "
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Removes exactly the handlers attached in the constructor. The check covers ViewModel
            ' only, so GridManagement must also still be set at this point.
            If ViewModel IsNot Nothing Then
                RemoveHandler ViewModel.LetterAdding, AddressOf VM_LetterAdding
                RemoveHandler ViewModel.LetterAdded, AddressOf VM_LetterAdded
                RemoveHandler ViewModel.NewLetterFilled, AddressOf VM_NewLetterFilled
                RemoveHandler ViewModel.LettersRemoving, AddressOf VM_LetterRemoving
                RemoveHandler ViewModel.LettersRemoved, AddressOf VM_LettersRemoved

                RemoveHandler GridManagement.RowEnteredEditMode, AddressOf GridManagement_RowEnteredEditMode
                RemoveHandler GridManagement.RowExitedEditMode, AddressOf GridManagement_RowExitedEditMode
                RemoveHandler GridManagement.RowAdding, AddressOf GridManagement_RowAdding

                RemoveHandler GridManagement.RowExitingEditMode, AddressOf GridManagement_RowExitingEditMode
            End If

            MyBase.Dispose(disposing)
        End Sub

#End Region
    End Class


    ''' <summary>
    ''' Adds a third grid that is locked and unlocked together with the other two whenever a
    ''' management row enters or leaves edit mode.
    ''' </summary>
    Public Class LetterAddRemoveProfileWithThirdGrid(Of LetterType As {Entity, New}, ComponentType As Entity,
                                                        ResourceType As Entity)
        Inherits LetterAddRemoveProfile(Of LetterType, ComponentType, ResourceType)

        Public Sub New(ByVal voVM As vmManagementBase(Of LetterType, ComponentType, ResourceType),
                       ByVal voGridManagement As QBXamGrid,
                       ByVal voGridCostItems As QBXamGrid,
                       ByVal voGridThird As QBXamGrid,
                       ByVal voBusyIndicator As BusyIndicator)
            MyBase.New(voVM, voGridManagement, voGridCostItems, voBusyIndicator)

            ' GridThird is assigned after the base constructor has attached the handlers. The
            ' overrides read it only when a grid event fires later.
            GridThird = voGridThird
        End Sub

        Protected Property GridThird As QBXamGrid


        Protected Overrides Sub GridManagement_RowEnteredEditMode(ByVal sender As Object,
                                                                  ByVal e As EditingRowEventArgs)
            ' The third grid is locked first; the base handler then locks the other two grids and
            ' changes the Sum column.
            GridThird.AllowCellEdit = False
            MyBase.GridManagement_RowEnteredEditMode(sender, e)
        End Sub

        Protected Overrides Sub GridManagement_RowExitedEditMode(ByVal sender As Object,
                                                                 ByVal e As EditingRowEventArgs)
            ' The third grid is unlocked first; the base handler then restores editing in the
            ' other two grids.
            GridThird.AllowCellEdit = True
            MyBase.GridManagement_RowExitedEditMode(sender, e)
        End Sub

    End Class

    ''' <summary>
    ''' Applies the same add and remove pattern to the working group resources of the schedule view
    ''' model. A resource grid takes the place of the cost item grid, and no type parameters are
    ''' used.
    ''' </summary>
    Public Class WorkingGroupResourceAddRemoveProfile
        Inherits Profile

        Public Sub New(ByVal voVM As vmScheduleManagement,
                       ByVal voGridManagement As QBXamGrid,
                       ByVal voGridWorkingGroupResources As QBXamGrid,
                       ByVal voBusyIndicator As BusyIndicator)
            ViewModel = voVM
            GridManagement = voGridManagement
            GridWorkingGroupResources = voGridWorkingGroupResources
            BusyIndicator = voBusyIndicator

            AddHandler ViewModel.WorkingGroupResourceAdded, AddressOf VM_WorkingGroupResourceAdded
            AddHandler ViewModel.WorkingGroupResourceAdding, AddressOf VM_WorkingGroupResourceAdding
            AddHandler ViewModel.WorkingGroupResourceRemoving, AddressOf VM_WorkingGroupResourceRemoving
            AddHandler GridWorkingGroupResources.RowAdding, AddressOf GridWorkingGroupResources_RowAdding
        End Sub

        Protected Property ViewModel As vmScheduleManagement

        Protected Property GridManagement As QBXamGrid
        Protected Property GridWorkingGroupResources As QBXamGrid

        Protected Property BusyIndicator As BusyIndicator

        ''' <summary>
        ''' Unlike VM_LetterAdded, this handler itself enters edit mode on the add-new row and
        ''' activates its Name cell. It does this after handing the row's data object back through
        ''' the ByRef parameter and clearing that object's validation errors.
        ''' </summary>
        Private Sub VM_WorkingGroupResourceAdded(ByRef vrWorkingGroupResource As WorkingGroupResource)
            GridWorkingGroupResources.SBClearSelection()

            BusyIndicator.SetPropertyValuePersistingBindings(BusyIndicator.IsBusyProperty, False)
            BusyIndicator.UpdateLayout()

            GridWorkingGroupResources.Focus()
            GridWorkingGroupResources.SBShowAddNewRow()

            vrWorkingGroupResource = CType(GridWorkingGroupResources.SBGetAddNewRow.Data, WorkingGroupResource)
            vrWorkingGroupResource.ValidationErrors.Clear()
            GridWorkingGroupResources.EnterEditMode(GridWorkingGroupResources.SBGetAddNewRow)

            GridWorkingGroupResources.SBGetAddNewRow.Cells("Name").IsActive = True
            GridWorkingGroupResources.SBGetAddNewRow.Cells("Name").IsSelected = True

            GridWorkingGroupResources.SBScrollLastRowIntoView()
        End Sub

        ''' <summary>
        ''' Before a resource may be added, both the management grid and the resource grid must
        ''' leave edit mode. An earlier cancellation is kept.
        ''' </summary>
        Private Sub VM_WorkingGroupResourceAdding(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String46,
                                                            GridManagement, GridWorkingGroupResources)
            End If
        End Sub

        ''' <summary>
        ''' Same rule as adding: removal is allowed only once both grids have left edit mode.
        ''' </summary>
        Private Sub VM_WorkingGroupResourceRemoving(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41,
                                                            GridManagement, GridWorkingGroupResources)
            End If
        End Sub

        ''' <summary>
        ''' Cancels the grid's own add, commits the row's edit, and passes the data to
        ''' AddWorkGroupResource. Scrolling and activating the Name cell happen only if the row is
        ''' found afterwards.
        ''' </summary>
        Private Sub GridWorkingGroupResources_RowAdding(ByVal sender As Object, ByVal e As CancellableRowAddingEventArgs)
            e.Cancel = True

            CType(e.Row.Data, IEditableObject).EndEdit()
            ViewModel.AddWorkGroupResource(CType(e.Row.Data, WorkingGroupResource))

            Dim loRow As Row = GridWorkingGroupResources.SBGetRowByData(e.Row.Data)
            If loRow IsNot Nothing Then
                GridWorkingGroupResources.SBScrollCellIntoView(e.Row.Data)
                GridWorkingGroupResources.ActiveCell = loRow.Cells("Name")
            End If
        End Sub

#Region " IDisposable Support "
        ''' <summary>
        ''' Detaches the three view model handlers and the single grid handler attached in the
        ''' constructor. Nothing was attached to GridManagement, so nothing is removed from it.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If ViewModel IsNot Nothing Then
                RemoveHandler ViewModel.WorkingGroupResourceAdded, AddressOf VM_WorkingGroupResourceAdded
                RemoveHandler ViewModel.WorkingGroupResourceAdding, AddressOf VM_WorkingGroupResourceAdding
                RemoveHandler ViewModel.WorkingGroupResourceRemoving, AddressOf VM_WorkingGroupResourceRemoving
                RemoveHandler GridWorkingGroupResources.RowAdding, AddressOf GridWorkingGroupResources_RowAdding
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' Mirror of the working group resource profile for the precursive plans of the procurement
    ''' view model, with the same order of steps for the add-new row.
    ''' </summary>
    Public Class PrecursivePlanAddRemoveProfile
        Inherits Profile

        Public Sub New(ByVal voVM As vmProcurementManagement,
                       ByVal voGridManagement As QBXamGrid,
                       ByVal voGridPrecursivePlans As QBXamGrid,
                       ByVal voBusyIndicator As BusyIndicator)
            ViewModel = voVM
            GridManagement = voGridManagement
            GridPrecursivePlans = voGridPrecursivePlans
            BusyIndicator = voBusyIndicator

            AddHandler ViewModel.PrecursivePlanAdded, AddressOf VM_PrecursivePlanAdded
            AddHandler ViewModel.PrecursivePlanAdding, AddressOf VM_PrecursivePlanAdding
            AddHandler ViewModel.PrecursivePlanRemoving, AddressOf VM_PrecursivePlanRemoving
            AddHandler GridPrecursivePlans.RowAdding, AddressOf GridPrecursivePlans_RowAdding
        End Sub

        Protected Property ViewModel As vmProcurementManagement

        Protected Property GridManagement As QBXamGrid
        Protected Property GridPrecursivePlans As QBXamGrid

        Protected Property BusyIndicator As BusyIndicator

        ''' <summary>
        ''' Hands the add-new row's data object back through the ByRef parameter, clears its
        ''' validation errors, then enters edit mode with the Name cell active and selected.
        ''' </summary>
        Private Sub VM_PrecursivePlanAdded(ByRef vrPrecursivePlan As PrecursivePlanBasic)
            GridPrecursivePlans.SBClearSelection()

            BusyIndicator.SetPropertyValuePersistingBindings(BusyIndicator.IsBusyProperty, False)
            BusyIndicator.UpdateLayout()

            GridPrecursivePlans.Focus()
            GridPrecursivePlans.SBShowAddNewRow()

            vrPrecursivePlan = CType(GridPrecursivePlans.SBGetAddNewRow.Data, PrecursivePlanBasic)
            vrPrecursivePlan.ValidationErrors.Clear()
            GridPrecursivePlans.EnterEditMode(GridPrecursivePlans.SBGetAddNewRow)

            GridPrecursivePlans.SBGetAddNewRow.Cells("Name").IsActive = True
            GridPrecursivePlans.SBGetAddNewRow.Cells("Name").IsSelected = True

            GridPrecursivePlans.SBScrollLastRowIntoView()
        End Sub

        ''' <summary>
        ''' Adding a plan is cancelled unless both the management grid and the plan grid can leave
        ''' edit mode.
        ''' </summary>
        Private Sub VM_PrecursivePlanAdding(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String46,
                                                            GridManagement, GridPrecursivePlans)
            End If
        End Sub

        Private Sub VM_PrecursivePlanRemoving(ByRef vrCancel As Boolean)
            If vrCancel = False Then
                vrCancel = Not QBXamGrid.SBExitGridEditMode(My.Resources.ProdStrings.String41,
                                                            GridManagement, GridPrecursivePlans)
            End If
        End Sub

        ''' <summary>
        ''' The grid's own add is cancelled, so a plan enters the collection only through
        ''' AddPrecursivePlan. The Name cell is activated only if the row is found afterwards.
        ''' </summary>
        Private Sub GridPrecursivePlans_RowAdding(ByVal sender As Object, ByVal e As CancellableRowAddingEventArgs)
            e.Cancel = True

            CType(e.Row.Data, IEditableObject).EndEdit()
            ViewModel.AddPrecursivePlan(CType(e.Row.Data, PrecursivePlanBasic))

            Dim loRow As Row = GridPrecursivePlans.SBGetRowByData(e.Row.Data)
            If loRow IsNot Nothing Then
                GridPrecursivePlans.SBScrollCellIntoView(e.Row.Data)
                GridPrecursivePlans.ActiveCell = loRow.Cells("Name")
            End If
        End Sub

#Region " IDisposable Support "
        ''' <summary>
        ''' Removes the handlers attached in the constructor, on the condition that ViewModel is
        ''' set, and then records disposal in the base class.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If ViewModel IsNot Nothing Then
                RemoveHandler ViewModel.PrecursivePlanAdded, AddressOf VM_PrecursivePlanAdded
                RemoveHandler ViewModel.PrecursivePlanAdding, AddressOf VM_PrecursivePlanAdding
                RemoveHandler ViewModel.PrecursivePlanRemoving, AddressOf VM_PrecursivePlanRemoving
                RemoveHandler GridPrecursivePlans.RowAdding, AddressOf GridPrecursivePlans_RowAdding
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region
    End Class

End Class
