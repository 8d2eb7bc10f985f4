' Holds a cost class code, which is the key, an hours-usage flag, hour and sum totals, and a
' LetterID.
Imports System.ComponentModel.DataAnnotations

Public Class CostClassBasic
    <Key(), Display(Order:=0)> Public Property CostClassCode As String
    <Display(Order:=1)> Public Property UseHours As Boolean
    <Display(Order:=2)> Public Property TotalHours As Double
    <Display(Order:=3)> Public Property TotalSum As Double
    Public Property LetterID As Integer
End Class
