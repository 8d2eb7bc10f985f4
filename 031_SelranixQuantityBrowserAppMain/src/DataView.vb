' Describes one configurable grid layout: its name, owner kind, view type, grouping and the
' ordered list of columns it offers. Setting Type is what fills Columns. The constructor leaves
' the list empty and Type starts at -1, so a view has no columns until Type is assigned. At that
' point UpdateColumns rebuilds the list from ViewOwner, IsDetailedView and ShowPricesAndHours. The
' Has... properties then look up columns by key to report which optional columns the user
' selected. Clone copies the settings and the columns, and Dispose drops the column list.
Imports Talnotec.Common.Interfaces
Imports Talnotec.Silverlight.MVVM
Imports System.Collections.ObjectModel
Imports System.Reflection

Public Class DataView
    Inherits NotifyPropertyBase
    Implements ISBCloneable(Of DataView)
    Implements IDisposable

    ' internal, persisted
    Private _Key As Guid
    ''' <summary>
    ''' Plain setter with no change notification. The constructor fills it with a fresh Guid, and
    ''' Clone overwrites that Guid so the copy keeps the source's Key.
    ''' </summary>
    Public Property Key() As Guid
        Get
            Return _Key
        End Get
        Set(ByVal value As Guid)
            _Key = value
        End Set
    End Property


    ''' <summary>
    ''' ViewOwner and ShowPricesAndHours are set here, before Type can be assigned, because
    ''' UpdateColumns reads both of them when it rebuilds the column list.
    ''' </summary>
    Public Sub New(ByVal vOwner As DataViewHelper.ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean)
        ViewOwner = vOwner
        ShowPricesAndHours = vShowPricesAndHours
        _Columns = New ObservableCollection(Of DataViewColumn)
        Key = System.Guid.NewGuid()
    End Sub

    ''' <summary>
    ''' Releases the column list; reached only through Dispose(True).
    ''' </summary>
    Private Sub Terminate()
        _Columns = Nothing
    End Sub

#Region "Bindable properties"

    Private _Name As String = ""
    ' to the user
    ' internal, persisted
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            SetValueAndNotify(_Name, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property


    Private _ViewOwner As DataViewHelper.ViewOwnerEnum
    Public Property ViewOwner() As DataViewHelper.ViewOwnerEnum
        Get
            Return _ViewOwner
        End Get
        Set(ByVal value As DataViewHelper.ViewOwnerEnum)
            SetValueAndNotify(_ViewOwner, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property

    ''' <summary>
    ''' Auto-property without change notification. Changing it later does not rebuild Columns; it
    ''' only takes effect the next time UpdateColumns runs.
    ''' </summary>
    Public Property ShowPricesAndHours() As Boolean

    Private _Columns As ObservableCollection(Of DataViewColumn)
    Public Property Columns() As ObservableCollection(Of DataViewColumn)
        Get
            Return _Columns
        End Get
        Set(ByVal value As ObservableCollection(Of DataViewColumn))
            SetValueAndNotify(_Columns, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property


    Public Enum enuGroupType
        Normal = 0
    End Enum

    ' internal, persisted
    Private _Grouping As Integer
    ''' <summary>
    ''' Stored as a plain Integer, so any value is accepted, although enuGroupType defines only
    ''' Normal = 0.
    ''' </summary>
    Public Property Grouping() As Integer
        Get
            Return _Grouping
        End Get
        Set(ByVal value As Integer)
            SetValueAndNotify(_Grouping, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property


    Public Enum enuViewType
        Basic = 0
        Detailed
    End Enum
    ''' <summary>
    ''' -1 matches no enuViewType member, so a new view is neither Basic nor Detailed, and
    ''' IsDetailedView stays False until Type is assigned.
    ''' </summary>
    Private _Type As Integer = -1
    Public Property Type() As Integer
        Get
            Return _Type
        End Get
        ' Persisted
        Set(ByVal value As Integer)
            ' The callback resets ShowAllCostClasses and rebuilds Columns for the new type,
            ' discarding the column objects and any selection made on them.
            SetValueAndNotify(_Type, value, MethodBase.GetCurrentMethod.Name, Sub()
                                                                                   ShowAllCostClasses = False
                                                                                   UpdateColumns()
                                                                               End Sub)
            ' IsDetailedView is derived from Type, so bindings to it are told to re-read.
            NotifyPropertyChanged("IsDetailedView")
        End Set
    End Property

    Private _ShowAllCostClasses As Boolean
    Public Property ShowAllCostClasses() As Boolean
        Get
            Return _ShowAllCostClasses
        End Get
        Set(ByVal value As Boolean)
            SetValueAndNotify(_ShowAllCostClasses, value, MethodBase.GetCurrentMethod.Name)
        End Set
    End Property

#End Region

    ' ISBCloneable
    Public Function Clone() As DataView Implements ISBCloneable(Of DataView).Clone
        ' Type comes before ShowAllCostClasses in the initializer, so the reset done by Type's
        ' setter is then overwritten with the source value; reversing that order would lose it.
        ' Key is copied, so the clone keeps the source's identity instead of the constructor's new
        ' Guid.
        Dim loResult = New DataView(ViewOwner, ShowPricesAndHours) With {.Name = Name, .Type = Type, .Grouping = Grouping, .Key = Key, .ShowAllCostClasses = ShowAllCostClasses}

        ' Setting Type above already built default columns; they are dropped so the copy holds
        ' clones of the source's columns in the same order.
        loResult.Columns.Clear()
        For Each loColumn In Columns
            loResult.Columns.Add(loColumn.Clone)
        Next

        Return loResult
    End Function


    ''' <summary>
    ''' The order of Add calls is the column order. For example, a Basic Component view without
    ''' prices gets ClassCode, Code, Name, Quantity and Unit (5 columns). A Resource view in the
    ''' same state gets ClassCode, Name, Quantity and Unit, because Code is left out for resources.
    ''' </summary>
    Private Sub UpdateColumns()

        ' reset list: 
        ' .Clear() - the requiered call cause binding issues
        ' (i.e : Column name is not displayed in column dropdown
        ' for Widths in dialog (instantiated), .Newinstance doesn't do 
        ' the trick (Column might be displayed in dialog but not in grid)
        Columns.Clear()
        ' Assigning Nothing and then a new collection both go through the Columns setter, so
        ' bindings are notified and reattach to a fresh list.
        Columns = Nothing
        Columns = New ObservableCollection(Of DataViewColumn)

        ' NOTE:
        ' TAG: DVCCOLS
        ' in case new columns are added, make sure to review DataViewHelper.CreateColumn(...)

        If IsDetailedView Then
            ' Calculation columns lead the list, and only in detailed views.
            Columns.Add(DataViewHelper.CreateColumn("CalcCode", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("CalcDescription", ViewOwner))
        End If

        ' cost class headers
        Columns.Add(DataViewHelper.CreateColumn("ClassCode", ViewOwner))
        ' removed for components - multiple cost classes are possible
        ' present for element and resource
        If ViewOwner = DataViewHelper.ViewOwnerEnum.NotSet OrElse (ViewOwner = DataViewHelper.ViewOwnerEnum.Resource AndAlso IsDetailedView) Then
            ' NotSet views always get ClassDescription and Resource views get it only when
            ' detailed; Component and Element views never get it.
            Columns.Add(DataViewHelper.CreateColumn("ClassDescription", ViewOwner))
        End If


        ' Regular Headers
        '   Components - List of components
        '   Elements - List of elements
        '   Resources - List of resources
        If ViewOwner <> DataViewHelper.ViewOwnerEnum.Resource Then
            ' Resource views omit Code.
            Columns.Add(DataViewHelper.CreateColumn("Code", ViewOwner))
        End If
        Columns.Add(DataViewHelper.CreateColumn("Name", ViewOwner))
        Columns.Add(DataViewHelper.CreateColumn("Quantity", ViewOwner))
        Columns.Add(DataViewHelper.CreateColumn("Unit", ViewOwner))

        ' Extended Headers
        ' i.e Components
        '   Components
        '   Elements
        '   Resources
        'View
        If IsDetailedView Then
            Select Case ViewOwner
                ' Component and Resource views get the element columns; Element views do not.
                Case DataViewHelper.ViewOwnerEnum.Component, DataViewHelper.ViewOwnerEnum.Resource
                    ' Add Element data to Component and Resource view
                    Columns.Add(DataViewHelper.CreateColumn("ElementClassCode", ViewOwner))
                    Columns.Add(DataViewHelper.CreateColumn("ElementCode", ViewOwner))
                    Columns.Add(DataViewHelper.CreateColumn("ElementName", ViewOwner))
            End Select

            ' Add Component data to Resource view
            If ViewOwner = DataViewHelper.ViewOwnerEnum.Resource Then
                Columns.Add(DataViewHelper.CreateColumn("ComponentClassCode", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("ComponentCode", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("ComponentName", ViewOwner))
            End If

            ' Add location to all views
            Columns.Add(DataViewHelper.CreateColumn("LocationCode", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("LocationName", ViewOwner))

            ' Group columns are added for every owner except NotSet.
            If ViewOwner <> DataViewHelper.ViewOwnerEnum.NotSet Then
                Columns.Add(DataViewHelper.CreateColumn("GroupCode", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("GroupName", ViewOwner))
            End If

        End If

        ' Prices and Hours
        If ShowPricesAndHours Then
            ' Cost columns go to every owner when enabled; labor and hour columns are skipped for
            ' Resource views.
            Columns.Add(DataViewHelper.CreateColumn("TotalCost", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("CostPercent", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("CostPerUnit", ViewOwner))
            If ViewOwner <> DataViewHelper.ViewOwnerEnum.Resource Then
                Columns.Add(DataViewHelper.CreateColumn("LaborByCostClass", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("TotalHours", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("HoursPercent", ViewOwner))
                Columns.Add(DataViewHelper.CreateColumn("HoursPerUnit", ViewOwner))
            End If

        End If

        ' extra on the right
        If IsDetailedView Then
            ' These keys are the ones HasSpaceCodeSelected and HasAnyProductionColumnSelected look
            ' for. Because they are added only in detailed views, a basic view built here reports
            ' False for both.
            Columns.Add(DataViewHelper.CreateColumn("SpaceCode", ViewOwner))

            Columns.Add(DataViewHelper.CreateColumn("ScheduleCode", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("ScheduleName", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("ScheduleStartDate", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("ScheduleEndDate", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("ProcurementCode", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("ProcurementName", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("BudgetCode", ViewOwner))
            Columns.Add(DataViewHelper.CreateColumn("BudgetName", ViewOwner))
        End If

    End Sub

    Friend Function FindColumnByKey(ByVal vKey As String) As DataViewColumn
        ' Searches the list in order and returns the first column whose ColumnKey matches. It
        ' returns Nothing when the key is absent, for example a detailed-only key in a basic view.
        Return _Columns.Where(Function(col) col.ColumnKey = vKey).Select(Function(col) col).FirstOrDefault
    End Function

    Public ReadOnly Property IsDetailedView As Boolean
        Get
            ' Both Basic (0) and the initial -1 give False.
            If Type = enuViewType.Detailed Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property HasLaborByCostClassSelected As Boolean
        Get
            Dim PriceColumn As DataViewColumn

            PriceColumn = FindColumnByKey("LaborByCostClass")

            ' When this condition fails, the getter reaches End Get without Return and yields the
            ' Boolean default, False, so a missing or unselected column reads as False.
            If Not IsNothing(PriceColumn) AndAlso PriceColumn.Selected = True Then
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property HasSpaceCodeSelected As Boolean
        Get
            Return IsColumnFoundAndSelected("SpaceCode")
        End Get
    End Property

    Public ReadOnly Property HasAnyProductionColumnSelected As Boolean
        Get
            ' Checks the eight schedule, procurement and budget keys in turn and stops at the
            ' first selected one.
            If IsColumnFoundAndSelected("ScheduleCode") Then
                Return True
            ElseIf IsColumnFoundAndSelected("ScheduleName") Then
                Return True
            ElseIf IsColumnFoundAndSelected("ScheduleStartDate") Then
                Return True
            ElseIf IsColumnFoundAndSelected("ScheduleEndDate") Then
                Return True
            ElseIf IsColumnFoundAndSelected("ProcurementCode") Then
                Return True
            ElseIf IsColumnFoundAndSelected("ProcurementName") Then
                Return True
            ElseIf IsColumnFoundAndSelected("BudgetCode") Then
                Return True
            ElseIf IsColumnFoundAndSelected("BudgetName") Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private Function IsColumnFoundAndSelected(ByVal vColumnKey As String) As Boolean
        Dim loColumn As DataViewColumn

        loColumn = FindColumnByKey(vColumnKey)

        ' Falls through to the default False for an absent or unselected column.
        If Not IsNothing(loColumn) AndAlso loColumn.Selected Then
            Return True
        End If
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes repeated Dispose calls harmless: Terminate runs at most once, and
        ' only on the explicit Dispose(True) path.
        If Not Me.disposedValue Then
            If disposing Then
                Terminate()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
