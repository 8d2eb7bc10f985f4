' Holds one resource entry tied to a letter code and component ID, with its class, quantity, unit
' price and a pricing flag.
Imports System.ComponentModel.DataAnnotations

Public Class BudgetTaskResource
    Public Property LetterCode As String
    Public Property ComponentID As Integer
    Public Property ResourceClass As String
    Public Property Quantity As Double
    Public Property PricePerUnit As Double
    Public Property PricingWithResources As Boolean
End Class
