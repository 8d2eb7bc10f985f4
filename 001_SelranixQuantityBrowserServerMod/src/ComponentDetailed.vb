' Describes one component row with its cost and labour figures, and its element, location, group,
' schedule, procurement and budget links. Quantity, cost-per-unit, percent and hours values sit in
' private backing fields. Each getter passes them through a shared visibility check, so a row with
' no unit and no quantity reports Nothing for all of them. The setters always store the raw value.
' The totals are computed from the filtered getters, so they follow the same check.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

Public Class ComponentDetailed

    Public Property CalcCode As String
    Public Property CalcDescription As String

    ''' <summary>
    ''' ComponentID, BuildingElement_ID and LocationCode together form the key, so each component is
    ''' unique per element and location rather than on its own.
    ''' </summary>
    <Key>
    Public Property ComponentID As Integer 'Component_ID as decimal (to get the integer part)

    Public Property ClassCode As String 'Class_code concatenated with "#" and "Component_Class_Code" (Code in the first part when class_code is number, Description in the second part)
    Public Property Code As String
    Public Property Name As String
    Public Property Unit As String

    <Key>
    Public Property BuildingElement_ID As Integer

    Public Property ElementClassCode As String
    Public Property ElementClassDescription As String
    Public Property ElementCode As String
    Public Property ElementName As String

    <Key>
    Public Property LocationCode As String
    Public Property LocationName As String

    Public Property GroupCode As String
    Public Property GroupName As String

    ''' <summary>
    ''' Trim of Nothing gives an empty string, so a null Unit counts as blank. For example, unit "
    ''' " with quantity 0 or null is hidden, while unit "m2" with quantity 0, or a blank unit with
    ''' quantity 3, is shown.
    ''' </summary>
    Private ReadOnly Property ShowQuantityRelatedData As Boolean
        Get
            If Len(Trim(Unit)) = 0 AndAlso (Not _Quantity.HasValue OrElse _Quantity.Value = 0) Then
                Return False ' Hide values if no unit and quantity is 0 or null
            Else
                Return True ' Show quantity-related data
            End If
        End Get
    End Property
    ''' <summary>
    ''' The backing field keeps the stored value even while the getter hides it, so the value comes
    ''' back once a unit or a non-zero quantity is set.
    ''' </summary>
    Private _Quantity As Double?
    Public Property Quantity As Double?
        Get
            Return If(ShowQuantityRelatedData, _Quantity, Nothing)
        End Get
        Set(value As Double?)
            _Quantity = value
        End Set
    End Property

    Private _CostPerUnit As Double?
    Public Property CostPerUnit As Double?
        Get
            Return If(ShowQuantityRelatedData, _CostPerUnit, Nothing)
        End Get
        Set(value As Double?)
            _CostPerUnit = value
        End Set
    End Property

    Private _CostPercent As Double?
    Public Property CostPercent As Double?
        Get
            Return If(ShowQuantityRelatedData, _CostPercent, Nothing)
        End Get
        Set(value As Double?)
            _CostPercent = value
        End Set
    End Property

    ''' <summary>
    ''' When the row is shown but CostPerUnit or Quantity is missing, the Get ends without a Return,
    ''' which yields Nothing. For example, 12.5 per unit times a quantity of 4 gives 50.
    ''' </summary>
    Public ReadOnly Property TotalCost As Double?
        Get
            If ShowQuantityRelatedData Then
                If CostPerUnit.HasValue AndAlso Quantity.HasValue Then
                    Return CostPerUnit.Value * Quantity.Value
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private _HoursPerUnit As Double?
    Public Property HoursPerUnit As Double?
        Get
            Return If(ShowQuantityRelatedData, _HoursPerUnit, Nothing)
        End Get
        Set(value As Double?)
            _HoursPerUnit = value
        End Set
    End Property

    Private _HoursPercent As Double?
    Public Property HoursPercent As Double?
        Get
            Return If(ShowQuantityRelatedData, _HoursPercent, Nothing)
        End Get
        Set(value As Double?)
            _HoursPercent = value
        End Set
    End Property

    ''' <summary>
    ''' This gives the same result as TotalCost, using a local that stays Nothing when a factor is
    ''' missing. For example, 0.5 hours per unit times a quantity of 8 gives 4.
    ''' </summary>
    Public ReadOnly Property TotalHours As Double?
        Get
            Dim TotalHoursReturn As Double? = Nothing
            If ShowQuantityRelatedData Then
                If HoursPerUnit.HasValue AndAlso Quantity.HasValue Then
                    TotalHoursReturn = HoursPerUnit.Value * Quantity.Value
                End If
            Else
                Return Nothing
            End If
            Return TotalHoursReturn
        End Get
    End Property

    ''' <summary>
    ''' The labour cost class values are plain properties and are not hidden by the quantity
    ''' visibility check.
    ''' </summary>
    Public Property LaborCostClass1 As Double?
    Public Property LaborCostClass2 As Double?
    Public Property LaborCostClass3 As Double?
    Public Property LaborCostClass4 As Double?
    Public Property LaborCostClass5 As Double?
    Public Property LaborCostClass6 As Double?
    Public Property LaborCostClass7 As Double?
    Public Property LaborCostClass8 As Double?
    Public Property LaborCostClass9 As Double?
    Public Property LaborCostClassOther As Double?

    Public Property SpaceCode As String

    Public Property ScheduleCode As String
    Public Property ScheduleName As String
    Public Property ScheduleStartDate As Nullable(Of Date)
    Public Property ScheduleEndDate As Nullable(Of Date)
    Public Property ScheduleLowerLinkDifferent As Boolean

    Public Property ProcurementCode As String
    Public Property ProcurementName As String
    Public Property ProcurementLowerLinkDifferent As Boolean

    Public Property BudgetCode As String
    Public Property BudgetName As String
    Public Property BudgetLowerLinkDifferent As Boolean


End Class
