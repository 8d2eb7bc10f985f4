' Holds one building element's quantity, cost and hour figures, identified by the combination of
' class code, code, name and unit. The getters for quantity, totals, percents and per-unit values
' all consult one private check. A row with a blank unit and no quantity therefore reads Nothing
' for them, whatever was stored. Per-unit values are derived from the checked totals on every
' read, while the nine numbered labor cost classes and the other class bypass the check and return
' exactly what was set.
Imports System.ComponentModel.DataAnnotations

Public Class BuildingElementBasic

    Sub New()
        MyBase.New()
        ' Each instance gets a fresh Guid, so two elements with identical key fields still have
        ' distinct UniqueID values; UniqueID is not among the Key properties.
        UniqueID = System.Guid.NewGuid()
    End Sub


    Public Property UniqueID As Guid

    ''' <summary>
    ''' ClassCode, Code, Name and Unit each carry Key, so together they form a composite key.
    ''' </summary>
    <System.ComponentModel.DataAnnotations.Key()>
    Public Property ClassCode As String

    <System.ComponentModel.DataAnnotations.Key()>
    Public Property Code As String

    <System.ComponentModel.DataAnnotations.Key()>
    Public Property Name As String

    <System.ComponentModel.DataAnnotations.Key()>
    Public Property Unit As String

    Public Property ClassDescription As String

    ''' <summary>
    ''' Returns False only when Unit is blank after trimming (a Nothing unit also has length 0) and
    ''' the stored quantity is Nothing or zero. Any non-blank unit, or a non-zero quantity, shows
    ''' the data. Example: Unit "  " with quantity 0 hides; Unit "" with quantity 5 shows.
    ''' </summary>
    Private ReadOnly Property ShowQuantityRelatedData() As Boolean
        Get
            If (Len(Trim(Unit)) = 0) Then
                ' OrElse keeps the zero comparison from running on a Nothing quantity.
                If (_Quantity Is Nothing OrElse _Quantity = 0) Then
                    Return False
                End If
            End If
            Return True
        End Get
    End Property

    Private _Quantity As Double?
    Public Property Quantity() As Double?
        Get
            ' Setters store values unconditionally and only reads are gated, so a hidden value
            ' reappears once a unit or a non-zero quantity is set.
            Return If(ShowQuantityRelatedData, _Quantity, Nothing)
        End Get
        Set(ByVal value As Double?)
            _Quantity = value
        End Set
    End Property

    Private _TotalCost As Double?
    Public Property TotalCost() As Double?
        Get
            Return If(ShowQuantityRelatedData, _TotalCost, Nothing)
        End Get
        Set(ByVal value As Double?)
            _TotalCost = value
        End Set
    End Property

    Private _CostPercent As Double?
    Public Property CostPercent() As Double?
        Get
            Return If(ShowQuantityRelatedData, _CostPercent, Nothing)
        End Get
        Set(ByVal value As Double?)
            _CostPercent = value
        End Set
    End Property

    Public ReadOnly Property CostPerUnit() As Double?
        Get
            If ShowQuantityRelatedData Then
                If Quantity IsNot Nothing AndAlso Quantity <> 0 Then
                    If TotalCost IsNot Nothing Then
                        ' Example: TotalCost 1200 and Quantity 40 give 30.
                        Return CType(TotalCost, Double) / CType(Quantity, Double)
                    End If
                End If
                ' With a Nothing or zero quantity, or no cost, the total itself is returned. For
                ' example, Unit "m" with quantity 0 and cost 1200 yields 1200 instead of dividing
                ' by zero.
                Return TotalCost
            End If
            Return Nothing
        End Get
    End Property

    Private _TotalHours As Double?
    Public Property TotalHours() As Double?
        Get
            Return If(ShowQuantityRelatedData, _TotalHours, Nothing)
        End Get
        Set(ByVal value As Double?)
            _TotalHours = value
        End Set
    End Property

    Private _HoursPercent As Double?
    Public Property HoursPercent() As Double?
        Get
            Return If(ShowQuantityRelatedData, _HoursPercent, Nothing)
        End Get
        Set(ByVal value As Double?)
            _HoursPercent = value
        End Set
    End Property

    Public ReadOnly Property HoursPerUnit() As Double?
        Get
            If ShowQuantityRelatedData Then
                If Quantity IsNot Nothing AndAlso Quantity <> 0 Then
                    If TotalHours IsNot Nothing Then
                        ' Same division as CostPerUnit: 80 hours over quantity 20 give 4 per unit,
                        ' falling back to TotalHours when quantity is Nothing or zero.
                        Return CType(TotalHours, Double) / CType(Quantity, Double)
                    End If
                End If
                Return TotalHours
            End If
            Return Nothing
        End Get
    End Property

    Private _LaborCostClass1 As Double?

    ''' <summary>
    ''' Labor cost classes are plain stored values outside the unit/quantity check, so they stay
    ''' readable when the other figures read as Nothing.
    ''' </summary>
    Public Property LaborCostClass1 As Double?
        Get
            Return _LaborCostClass1
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass1 = value
        End Set
    End Property

    Private _LaborCostClass2 As Double?

    Public Property LaborCostClass2 As Double?
        Get
            Return _LaborCostClass2
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass2 = value
        End Set
    End Property

    Private _LaborCostClass3 As Double?

    Public Property LaborCostClass3 As Double?
        Get
            Return _LaborCostClass3
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass3 = value
        End Set
    End Property

    Private _LaborCostClass4 As Double?

    Public Property LaborCostClass4 As Double?
        Get
            Return _LaborCostClass4
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass4 = value
        End Set
    End Property

    Private _LaborCostClass5 As Double?

    Public Property LaborCostClass5 As Double?
        Get
            Return _LaborCostClass5
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass5 = value
        End Set
    End Property

    Private _LaborCostClass6 As Double?

    Public Property LaborCostClass6 As Double?
        Get
            Return _LaborCostClass6
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass6 = value
        End Set
    End Property

    Private _LaborCostClass7 As Double?

    Public Property LaborCostClass7 As Double?
        Get
            Return _LaborCostClass7
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass7 = value
        End Set
    End Property

    Private _LaborCostClass8 As Double?

    Public Property LaborCostClass8 As Double?
        Get
            Return _LaborCostClass8
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass8 = value
        End Set
    End Property

    Private _LaborCostClass9 As Double?

    Public Property LaborCostClass9 As Double?
        Get
            Return _LaborCostClass9
        End Get
        Set(ByVal value As Double?)
            _LaborCostClass9 = value
        End Set
    End Property

    Private _LaborCostClassOther As Double?

    Public Property LaborCostClassOther As Double?
        Get
            Return _LaborCostClassOther
        End Get
        Set(ByVal value As Double?)
            _LaborCostClassOther = value
        End Set
    End Property

End Class
