Namespace Models.Project
''' <summary>
''' Payload starts as an empty dictionary and its setter ignores Nothing, so it never returns
''' Nothing.
''' </summary>
Public Class BudgetTaskListResult
    Inherits Result
    ''' <summary>
    ''' Contains the result content in the form of a list of instances
    ''' </summary>
    Private oInstanceDictionary As BudgetTaskDictionary = New BudgetTaskDictionary
    ''' <summary>
    ''' Returns or sets the list of items as a collection of parameters
    ''' </summary>
    Public Property Payload() As BudgetTaskDictionary
        Get
            Return oInstanceDictionary
        End Get
        Set(ByVal Value As BudgetTaskDictionary)
            If Value Is Nothing Then Return
            oInstanceDictionary = Value
        End Set
    End Property
End Class
End Namespace
