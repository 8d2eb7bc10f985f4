' Holds a budget project's record on top of the shared ProjectBase key, number, version and name,
' adding its creation date, nullable library IDs by purpose, edit and schedule-lock flags, shift
' hours and currency.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

Public Class BudgetProjectInfo
    Inherits ProjectBase


    ''' <summary>
    ''' Order 4 places the creation date right after ProjectBase's display orders 0 to 3.
    ''' </summary>
    <Display(Order:=4)>
    Public Property CreationDate As Nullable(Of Date)

    Public Property SchedulingLetterLibrary As Nullable(Of Integer)
    Public Property ProcurementLetterLibrary As Nullable(Of Integer)
    Public Property BudgetLetterLibrary As Nullable(Of Integer)
    Public Property OtherLetterLibraries As List(Of Integer)

    Public Property CanEdit As Boolean
    Public Property ScheduleLocked As Boolean
    Public Property ShiftHours As Double

    Public Property YleLibraryID As String

    Public Property CalculationCurrency As String

End Class
