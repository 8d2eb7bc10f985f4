' Flat record for one row of a cost-item report, keyed by the integer cost item ID. It has only
' auto-properties, so quantities, hours, prices and sums are filled in from outside and never
' computed here.
Imports System.ComponentModel.DataAnnotations

Public Class ReportCostItem

    <Key()>
    Public Property CostItemID() As Integer

    Public Property LetterCode() As String
    Public Property Code() As String

    Public Property CostClassCode As String

    Public Property CostClassName As String

    Public Property Name() As String

    Public Property Quantity() As Double
    Public Property Unit() As String

    Public Property DetailLevel() As Short

    Public Property TotalHours() As Double

    Public Property PricePerUnit() As Double

    ''' <summary>
    ''' There are four numbered cost-class sums plus an "other" sum. No code here checks that these
    ''' add up to TotalSum.
    ''' </summary>
    Public Property CostClass1TotalSum() As Double
    Public Property CostClass2TotalSum() As Double
    Public Property CostClass3TotalSum() As Double
    Public Property CostClass4TotalSum() As Double
    Public Property CostClassOtherTotalSum() As Double
    Public Property Consumption() As Double
    Public Property LossPercentage() As Double
    Public Property EmployerExpenses() As Double
    Public Property TotalSum() As Double

    Public Property ComponentCode() As String

End Class
