' Carries the detail view of a single building element that the server sends to the client. It
' holds identification, location, quantity and cost figures, labor cost by class, and schedule,
' procurement and budget links. Most members are plain properties over private fields. The
' quantity-related getters, however, consult ShowQuantityRelatedData and return Nothing when the
' element has a blank unit and no non-zero quantity, while their setters always store the raw
' value. TotalCost and TotalHours are not stored but computed on each read from the per-unit
' values and Quantity. The Key attributes sit on BuildingElementID and LocationCode, so those two
' form the entity's identity.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' This class lisits fields that the client gets when asking for data on one element, i.e. a detailed view, of an 
''' element.
''' </summary>
Public Class BuildingElementDetailed
    ''' <summary>
    ''' The fields hold values exactly as assigned. The gating in the quantity-related getters never
    ''' clears them, so a value hidden while Unit is blank reappears once Unit is given a non-blank
    ''' value.
    ''' </summary>
    Private _BuildingElementID As Integer
    Private _CalcCode As String
    Private _CalcDescription As String
    Private _ClassCode As String
    Private _ClassDescription As String
    Private _Code As String
    Private _Name As String
    Private _LocationCode As String
    Private _LocationName As String
    Private _Unit As String
    Private _Quantity As Double?
    Private _CostPerUnit As Double?
    Private _CostPercent As Double?
    Private _HoursPerUnit As Double?
    Private _HoursPercent As Double?
    Private _LaborCostClass1 As Double?
    Private _LaborCostClass2 As Double?
    Private _LaborCostClass3 As Double?
    Private _LaborCostClass4 As Double?
    Private _LaborCostClass5 As Double?
    Private _LaborCostClass6 As Double?
    Private _LaborCostClass7 As Double?
    Private _LaborCostClass8 As Double?
    Private _LaborCostClass9 As Double?
    Private _LaborCostClassOther As Double?
    Private _SpaceCode As String
    Private _ScheduleCode As String
    Private _ScheduleName As String
    Private _ScheduleStartDate As Date?
    Private _ScheduleEndDate As Date?
    Private _ScheduleLowerLinkDifferent As Boolean
    Private _ProcurementCode As String
    Private _ProcurementName As String
    Private _ProcurementLowerLinkDifferent As Boolean
    Private _BudgetCode As String
    Private _BudgetName As String
    Private _BudgetLowerLinkDifferent As Boolean

    ''' <summary>
    ''' Each instance gets a fresh Guid, so two objects built for the same element and location
    ''' still carry different UniqueID values.
    ''' </summary>
    Public Sub New()
        UniqueID = Guid.NewGuid()
    End Sub

    ''' <summary>
    ''' Because an entity in a domain service has to have a unique primary key, this property has only temporary 
    ''' value for storing data in the view of this element.
    ''' </summary>
    Public Property UniqueID() As Guid

    ''' <summary>
    ''' Gets or sets the primary key of the element. Created automatically when the element is added to project.
    ''' </summary>
    ''' <value>
    ''' An Integer. 
    ''' </value>
    ''' <remarks>
    ''' This value is used as a key to the database. Keys are data that is used to query a database table to  
    ''' retrieve a single entry. 
    ''' </remarks>
    <Key()>
    Public Property BuildingElementID() As Integer
        Get
            Return _BuildingElementID
        End Get
        Set(value As Integer)
            _BuildingElementID = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a calculation code. 
    ''' </summary>
    ''' <value>
    ''' A String.
    ''' </value>
    Public Property CalcCode As String
        Get
            Return _CalcCode
        End Get
        Set(value As String)
            _CalcCode = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the description for a calculation method. 
    ''' </summary>
    ''' <value>
    ''' A String.
    ''' </value>
    Public Property CalcDescription As String
        Get
            Return _CalcDescription
        End Get
        Set(value As String)
            _CalcDescription = value
        End Set
    End Property


    Public Property ClassCode As String
        Get
            Return _ClassCode
        End Get
        Set(value As String)
            _ClassCode = value
        End Set
    End Property


    Public Property ClassDescription As String
        Get
            Return _ClassDescription
        End Get
        Set(value As String)
            _ClassDescription = value
        End Set
    End Property


    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = value
        End Set
    End Property


    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property


    ''' <summary>
    ''' LocationCode also carries Key, so BuildingElementID and LocationCode form a composite key.
    ''' Objects with the same element ID but different location codes count as distinct entities,
    ''' while two with both values equal are treated as one.
    ''' </summary>
    <Key>
    Public Property LocationCode As String
        Get
            Return _LocationCode
        End Get
        Set(value As String)
            _LocationCode = value
        End Set
    End Property


    Public Property LocationName As String
        Get
            Return _LocationName
        End Get
        Set(value As String)
            _LocationName = value
        End Set
    End Property

    Public Property Unit As String
        Get
            Return _Unit
        End Get
        Set(value As String)
            _Unit = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False only when Unit is Nothing, empty or whitespace and the stored quantity is
    ''' Nothing or exactly 0; Trim of Nothing gives "", so Nothing counts as blank. For example,
    ''' Unit "m2" with quantity Nothing gives True, Unit " " with quantity 0 gives False, and Unit
    ''' "" with quantity 5 gives True. It reads _Quantity rather than Quantity, because the Quantity
    ''' getter calls back into this check and would recurse.
    ''' </summary>
    Private ReadOnly Property ShowQuantityRelatedData() As Boolean
        Get
            If Len(Trim(Unit)) = 0 Then
                If Not _Quantity.HasValue OrElse _Quantity.Value = 0 Then
                    Return False
                End If
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' When the gate is closed, this getter returns Nothing even though a value may have been set,
    ''' so the stored quantity cannot be read through this property in that state.
    ''' </summary>
    Public Property Quantity As Double?
        Get
            If ShowQuantityRelatedData Then
                Return _Quantity
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            _Quantity = value
        End Set
    End Property

    Public Property CostPerUnit As Double?
        Get
            If ShowQuantityRelatedData Then
                Return _CostPerUnit
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            _CostPerUnit = value
        End Set
    End Property

    ''' <summary>
    ''' CostPercent and HoursPercent are hidden by the same gate as the per-unit figures, so an
    ''' element with a blank unit and zero quantity shows no percentages either.
    ''' </summary>
    Public Property CostPercent As Double?
        Get
            If ShowQuantityRelatedData Then
                Return _CostPercent
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            _CostPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Computed on every read. With the gate open and both CostPerUnit and Quantity present, the
    ''' result is their product; for example, 12.5 per unit times 4 units gives 50. If either factor
    ''' is missing, the Get ends without a Return, and VB then yields the default for Double?, which
    ''' is Nothing.
    ''' </summary>
    Public ReadOnly Property TotalCost As Double?
        Get
            If ShowQuantityRelatedData Then

                ' This reads the CostPerUnit and Quantity properties, not the fields, so each
                ' passes through the gate again. The result is unchanged because the gate is
                ' already known to be open here.
                If CostPerUnit.HasValue AndAlso Quantity.HasValue Then
                    Return CostPerUnit.Value * Quantity.Value
                End If

            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Property HoursPerUnit As Double?
        Get
            If ShowQuantityRelatedData Then
                Return _HoursPerUnit
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            _HoursPerUnit = value
        End Set
    End Property

    Public Property HoursPercent As Double?
        Get
            If ShowQuantityRelatedData Then
                Return _HoursPercent
            Else
                Return Nothing
            End If
        End Get
        Set(value As Double?)
            _HoursPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as TotalCost but uses an explicit local that starts as Nothing. For
    ''' example, HoursPerUnit 0.5 and Quantity 8 give 4, and a missing factor leaves the local at
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property TotalHours As Double?
        Get
            Dim lTotalHours As Double? = Nothing

            If ShowQuantityRelatedData Then
                If HoursPerUnit.HasValue AndAlso Quantity.HasValue Then
                    lTotalHours = HoursPerUnit.Value * Quantity.Value
                End If
            Else
                Return Nothing
            End If

            Return lTotalHours
        End Get
    End Property

    ''' <summary>
    ''' The labor cost values per class are not gated by ShowQuantityRelatedData, and neither are
    ''' the space, schedule, procurement and budget fields below, so they are returned as stored
    ''' even when Unit is blank.
    ''' </summary>
    Public Property LaborCostClass1 As Double?
        Get
            Return _LaborCostClass1
        End Get
        Set(value As Double?)
            _LaborCostClass1 = value
        End Set
    End Property

    Public Property LaborCostClass2 As Double?
        Get
            Return _LaborCostClass2
        End Get
        Set(value As Double?)
            _LaborCostClass2 = value
        End Set
    End Property

    Public Property LaborCostClass3 As Double?
        Get
            Return _LaborCostClass3
        End Get
        Set(value As Double?)
            _LaborCostClass3 = value
        End Set
    End Property

    Public Property LaborCostClass4 As Double?
        Get
            Return _LaborCostClass4
        End Get
        Set(value As Double?)
            _LaborCostClass4 = value
        End Set
    End Property

    Public Property LaborCostClass5 As Double?
        Get
            Return _LaborCostClass5
        End Get
        Set(value As Double?)
            _LaborCostClass5 = value
        End Set
    End Property

    Public Property LaborCostClass6 As Double?
        Get
            Return _LaborCostClass6
        End Get
        Set(value As Double?)
            _LaborCostClass6 = value
        End Set
    End Property

    Public Property LaborCostClass7 As Double?
        Get
            Return _LaborCostClass7
        End Get
        Set(value As Double?)
            _LaborCostClass7 = value
        End Set
    End Property

    Public Property LaborCostClass8 As Double?
        Get
            Return _LaborCostClass8
        End Get
        Set(value As Double?)
            _LaborCostClass8 = value
        End Set
    End Property

    Public Property LaborCostClass9 As Double?
        Get
            Return _LaborCostClass9
        End Get
        Set(value As Double?)
            _LaborCostClass9 = value
        End Set
    End Property

    Public Property LaborCostClassOther As Double?
        Get
            Return _LaborCostClassOther
        End Get
        Set(value As Double?)
            _LaborCostClassOther = value
        End Set
    End Property

    Public Property SpaceCode As String
        Get
            Return _SpaceCode
        End Get
        Set(value As String)
            _SpaceCode = value
        End Set
    End Property


    Public Property ScheduleCode As String
        Get
            Return _ScheduleCode
        End Get
        Set(value As String)
            _ScheduleCode = value
        End Set
    End Property


    Public Property ScheduleName As String
        Get
            Return _ScheduleName
        End Get
        Set(value As String)
            _ScheduleName = value
        End Set
    End Property


    ''' <summary>
    ''' Start and end are independent nullable dates, and nothing in this class checks that the end
    ''' falls after the start.
    ''' </summary>
    Public Property ScheduleStartDate As Date?
        Get
            Return _ScheduleStartDate
        End Get
        Set(value As Date?)
            _ScheduleStartDate = value
        End Set
    End Property

    Public Property ScheduleEndDate As Date?
        Get
            Return _ScheduleEndDate
        End Get
        Set(value As Date?)
            _ScheduleEndDate = value
        End Set
    End Property

    ''' <summary>
    ''' The three LowerLinkDifferent flags are plain Booleans that are False unless assigned.
    ''' </summary>
    Public Property ScheduleLowerLinkDifferent As Boolean
        Get
            Return _ScheduleLowerLinkDifferent
        End Get
        Set(value As Boolean)
            _ScheduleLowerLinkDifferent = value
        End Set
    End Property

    ''' <summary>
    ''' Each code and name pair for procurement and budget is stored separately, and nothing here
    ''' keeps a name consistent with its code.
    ''' </summary>
    Public Property ProcurementCode As String
        Get
            Return _ProcurementCode
        End Get
        Set(value As String)
            _ProcurementCode = value
        End Set
    End Property

    Public Property ProcurementName As String
        Get
            Return _ProcurementName
        End Get
        Set(value As String)
            _ProcurementName = value
        End Set
    End Property

    Public Property ProcurementLowerLinkDifferent As Boolean
        Get
            Return _ProcurementLowerLinkDifferent
        End Get
        Set(value As Boolean)
            _ProcurementLowerLinkDifferent = value
        End Set
    End Property

    Public Property BudgetCode As String
        Get
            Return _BudgetCode
        End Get
        Set(value As String)
            _BudgetCode = value
        End Set
    End Property

    Public Property BudgetName As String
        Get
            Return _BudgetName
        End Get
        Set(value As String)
            _BudgetName = value
        End Set
    End Property

    Public Property BudgetLowerLinkDifferent As Boolean
        Get
            Return _BudgetLowerLinkDifferent
        End Get
        Set(value As Boolean)
            _BudgetLowerLinkDifferent = value
        End Set
    End Property


End Class
