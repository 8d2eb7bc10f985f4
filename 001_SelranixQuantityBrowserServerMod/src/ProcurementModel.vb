' Data classes describe procurement types, procurement letters, precursive plans and task
' components. DataAnnotations attributes give each class a key and set the display order, string
' length limits and editable flags. ProcurementLetterWithDetails adds display names and
' per-cost-class totals on top of every ProcurementLetter field. ProcurementLetter and
' PrecursivePlanBasic store ChangeDate as given and mark it as UTC only on read.
Imports System.ComponentModel.DataAnnotations

Public Class ProcurementTypeBasic
    <Key>
    Public Property ProcurementTypeID As Guid
    <StringLength(50)>
    Public Property Code As String
    Public Property ProjectLetterLibraryID As Integer
End Class

Public Class ProcurementLetter
    Private _ChangeDate As Date?

    <Display(Order:=0)>
    <Key>
    Public Property LetterID As Integer
    <Display(Order:=1)>
    <StringLength(10)>
    Public Property Code As String
    <Display(Order:=2)>
    Public Property Name As String
    <Display(Order:=3)>
    <Editable(True)>
    Public Property Quantity As Double
    <Display(Order:=4)>
    <Editable(True)>
    Public Property Unit As String
    <Display(Order:=5)>
    Public Property KuaTotalHours As Double
    <Display(Order:=6)>
    Public Property KuaTotalSum As Double
    <Display(Order:=7)>
    Public Property PreliminaryPlanTotalSum As Double
    <Display(Order:=8)>
    Public Property DifferenceTotalSum As Double
    <Display(Order:=9)>
    Public Property ProcurementType_ID As Guid?
    <Display(Order:=10)>
    Public Property ResponsibilityTitle_ID As Guid?
    <Display(Order:=11)>
    Public Property DetailLevel As Short
    <Display(Order:=12)>
    Public Property StartDate As Date?
    <Display(Order:=13)>
    Public Property EndDate As Date?
    <Display(Order:=14)>
    Public Property PlannerStartDate As Date?
    <Display(Order:=15)>
    Public Property PlannerEndDate As Date?
    <Display(Order:=16)>
    Public Property State As Short
    <Display(Order:=17)>
    Public Property User As String
    <Display(Order:=18)>
    Public Property ChangeDate As Date?
        Get
            If _ChangeDate.HasValue Then
                ' SpecifyKind relabels the value without shifting it, so a local 14:30 is read as
                ' 14:30 UTC.
                Return Date.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            _ChangeDate = value
        End Set
    End Property
    Public Property Memo As String
    Public Property QuantityLocked As Boolean
    Public Property ProjectID As Integer
    Public Property ProjectLetterLibraryID As Integer
End Class

Public Class ProcurementLetterWithDetails
    Inherits ProcurementLetter

    Public Property ProcurementType As String
    Public Property ResponsibilityTitle As String

    ''' <summary>
    ''' Cost classes 1 to 4 have their own totals, and every other class shares one total.
    ''' </summary>
    Public Property CostClass1TotalSum As Double
    Public Property CostClass2TotalSum As Double
    Public Property CostClass3TotalSum As Double
    Public Property CostClass4TotalSum As Double
    Public Property CostClassOtherTotalSum As Double
End Class

Public Class PrecursivePlanBasic
    Private _ChangeDate As Date?

    <Key>
    Public Property PrecursivePlanID As Guid
    Public Property LetterID As Integer
    <StringLength(50)>
    Public Property Name As String
    Public Property Quantity As Double
    Public Property Price As Double
    Public Property PrecursivePlanDate As Date?
    <StringLength(10)>
    Public Property Unit As String
    ''' <summary>
    ''' TotalSum is stored independently, and nothing here derives it from Quantity and Price.
    ''' </summary>
    Public Property TotalSum As Double
    Public Property User As String
    Public Property ChangeDate As Date?
        Get
            If _ChangeDate.HasValue Then
                Return Date.SpecifyKind(_ChangeDate.Value, DateTimeKind.Utc)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            _ChangeDate = value
        End Set
    End Property
End Class

Public Class ProcurementTaskComponent
    ''' <summary>
    ''' The component refers to its letter by code string rather than by the integer LetterID.
    ''' </summary>
    Public Property LetterCode As String
    Public Property ComponentID As Integer
    Public Property Code As String
    Public Property Name As String
    Public Property Description As String
    Public Property Quantity As Double
    Public Property Unit As String
    Public Property CostPerUnit As Double
End Class
