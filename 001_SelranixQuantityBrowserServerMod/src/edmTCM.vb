' Plain data classes describe procurement task resources, project calculations, cost classes,
' detailed resource rows and user access records. DataAnnotations attributes from this import mark
' key properties, editability and display order. ResourceDetailed derives its total cost from its
' own nullable fields, and NormalUserData tags its stored dates as UTC whenever they are read.
Imports System.ComponentModel.DataAnnotations

Public Class ProcurementTaskResource
    Public Property LetterCode As String
    Public Property ResourceID As Integer
    Public Property ComponentID As Integer
    Public Property Code As String
    Public Property Name As String
    Public Property Quantity As Double
    Public Property Unit As String
    Public Property CostPerUnit As Double
    Public Property SalesQuantity As Double
    Public Property SalesUnit As String
    Public Property SalesCostPerUnit As Double

End Class

Public Class ProjectCalculation
    ''' <summary>
    ''' Code is marked both as the key and as editable, so the key value is not flagged read-only.
    ''' </summary>
    <Key()>
    <Editable(True)>
    Public Property Code As String

    Public Property Description As String
End Class

Public Class ProjectCostClass
    <Key>
    Public Property Code As String
    Public Property Definition As String
    ''' <summary>
    ''' Nullable, so a missing percentage stays distinct from zero.
    ''' </summary>
    Public Property SocExpPercent As Double?
    Public Property UseHours As Boolean
End Class

Public Class ResourceDetailed

    ''' <summary>
    ''' Key also appears on BuildingElement_ID, Component_ID and LocationCode, so one row is
    ''' identified by the combination of all four values.
    ''' </summary>
    <Key>
    Public Property Resource_ID As Integer

    Public Property CalcCode As String
    Public Property CalcDescription As String
    Public Property ClassCode As String
    Public Property ClassDescription As String
    Public Property Name As String
    Public Property Unit As String
    Public Property Quantity As Double?

    <Key>
    Public Property BuildingElement_ID As Integer

    Public Property ElementClassCode As String
    Public Property ElementClassDescription As String
    Public Property ElementCode As String
    Public Property ElementName As String

    <Key>
    Public Property Component_ID As Integer
    Public Property ComponentClassCode As String
    Public Property ComponentCode As String
    Public Property ComponentName As String

    <Key>
    Public Property LocationCode As String
    Public Property LocationName As String

    Public Property GroupCode As String
    Public Property GroupName As String
    Public Property CostPerUnit As Double?
    Public Property CostPercent As Double?
    ''' <summary>
    ''' Computed on every read and never stored. It is zero unless both CostPerUnit and Quantity
    ''' have values. For example, 12.5 per unit times 4 gives 50, while a missing Quantity gives 0.
    ''' </summary>
    Public ReadOnly Property TotalCost As Double
        Get
            Dim _Total As Double = 0
            If Me.CostPerUnit.HasValue Then
                If Me.Quantity.HasValue Then
                    _Total = Me.CostPerUnit.Value * Me.Quantity.Value
                End If
            End If
            Return _Total
        End Get
    End Property

    Public Property SpaceCode As String

    Public Property ScheduleCode As String
    Public Property ScheduleName As String
    Public Property ScheduleStartDate As Date?
    Public Property ScheduleEndDate As Date?
    Public Property ScheduleLowerLinkDifferent As Boolean

    Public Property ProcurementCode As String
    Public Property ProcurementName As String
    Public Property ProcurementLowerLinkDifferent As Boolean

    Public Property BudgetCode As String
    Public Property BudgetName As String
    Public Property BudgetLowerLinkDifferent As Boolean
End Class

Public Class NormalUserData
    Private _FirstAccess As Date?
    Private _LastAccess As Date?

    ''' <summary>
    ''' Display orders 0, 1 and 2 place UserID first, then FirstAccess, then LastAccess.
    ''' </summary>
    <Display(Order:=0)>
    <Key>
    Public Property UserID As String
    <Display(Order:=1)>
    Public Property FirstAccess As Date?
        Get
            ' SpecifyKind only relabels the value as UTC and does not shift the clock time.
            ' Nothing passes through unchanged, and the setter stores whatever Kind it is given.
            If _FirstAccess.HasValue Then
                Return Date.SpecifyKind(_FirstAccess.Value, DateTimeKind.Utc)
            End If
            Return _FirstAccess
        End Get
        Set(ByVal value As Date?)
            Me._FirstAccess = value
        End Set
    End Property

    <Display(Order:=2)>
    Public Property LastAccess As Date?
        Get
            ' Applies the same UTC relabelling on read as FirstAccess does.
            If _LastAccess.HasValue Then
                Return Date.SpecifyKind(_LastAccess.Value, DateTimeKind.Utc)
            End If
            Return _LastAccess
        End Get
        Set(ByVal value As Date?)
            Me._LastAccess = value
        End Set
    End Property

End Class
