Namespace Global.Selranix.QuantityBrowser.Server.Model

    ''' <summary>
    ''' A component of a budget letter (LetterCode) for the export: its quantity and total sum
    ''' without social expenses, summed over the letter's cost items. A DTO like BudgetTaskResource
    ''' and ProcurementTaskComponent.
    ''' </summary>
    Public Class BudgetTaskComponent
        Public Property LetterCode As String
        Public Property ComponentID As Integer
        Public Property Code As String
        Public Property Name As String
        Public Property Unit As String
        Public Property Quantity As Double
        Public Property TotalSum As Double
    End Class

End Namespace
