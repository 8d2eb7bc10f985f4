' Models one budget letter row: its identity, code, name, editable quantity and unit, totals,
' last-change user and time, and per-cost-class sums and hours. Data-annotation attributes set the
' key, display order 0 to 7, editability and a 10-character code limit. ChangeDate hands back its
' stored time tagged as UTC.
Imports System.ComponentModel.DataAnnotations

Public Class BudgetLetter
    ''' <summary>
    ''' Backing store for ChangeDate; it keeps the value exactly as set, whatever its Kind.
    ''' </summary>
    Private _ChangeDate As Date?

    <Key(), Display(Order:=0)> Public Property LetterID As Integer
    <StringLength(10), Display(Order:=1)> Public Property Code As String
    <Display(Order:=2)> Public Property Name As String
    <Editable(True), Display(Order:=3)> Public Property Quantity As Double
    <Editable(True), Display(Order:=4)> Public Property Unit As String
    <Display(Order:=5)> Public Property KuaTotalSum As Double
    <Display(Order:=6)> Public Property User As String
    <Display(Order:=7)> Public Property ChangeDate As Date?
        Get
            If _ChangeDate.HasValue Then
                ' Relabels the Kind as Utc without shifting the clock time, so a stored 14:00
                ' Local value reads back as 14:00 UTC.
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

    ''' <summary>
    ''' Sums are kept for cost classes 1 through 13 plus an Other bucket.
    ''' </summary>
    Public Property CostClass1TotalSum As Double
    Public Property CostClass2TotalSum As Double
    Public Property CostClass3TotalSum As Double
    Public Property CostClass4TotalSum As Double
    Public Property CostClass5TotalSum As Double
    Public Property CostClass6TotalSum As Double
    Public Property CostClass7TotalSum As Double
    Public Property CostClass8TotalSum As Double
    Public Property CostClass9TotalSum As Double
    Public Property CostClass10TotalSum As Double
    Public Property CostClass11TotalSum As Double
    Public Property CostClass12TotalSum As Double
    Public Property CostClass13TotalSum As Double
    Public Property CostClassOtherTotalSum As Double

    ''' <summary>
    ''' Hours cover only classes 1 through 5 plus Other.
    ''' </summary>
    Public Property CostClass1TotalHours As Double
    Public Property CostClass2TotalHours As Double
    Public Property CostClass3TotalHours As Double
    Public Property CostClass4TotalHours As Double
    Public Property CostClass5TotalHours As Double
    Public Property CostClassOtherTotalHours As Double

 End Class
