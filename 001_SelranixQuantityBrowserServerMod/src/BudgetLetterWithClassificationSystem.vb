' Extends BudgetLetter with the code and name of a classification system group.
Imports System.ComponentModel.DataAnnotations

Public Class BudgetLetterWithClassificationSystem
    Inherits BudgetLetter

    Public Property ClassificationSystemGroupCode As String
    Public Property ClassificationSystemGroupName As String
End Class
