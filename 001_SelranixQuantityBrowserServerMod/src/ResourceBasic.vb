' Resource summary row identified by the combination of class code, name and unit. It carries
' nullable totals and derives a per-unit cost from them.
Imports System.ComponentModel.DataAnnotations

Public Class ResourceBasic
    <Key()>
    Public Property ClassCode() As String
    <Key()>
    Public Property Name() As String
    <Key()>
    Public Property Unit() As String
    Public Property Quantity() As Double?
    Public Property TotalCost() As Double?
    Public Property CostPercent() As Double?

    ' Calculated property.
    ' CostPerUnit = TotalCost / Quantity if Quantity is not null or zero, otherwise TotalCost.
    Public ReadOnly Property CostPerUnit() As Double
        Get

            Dim result As Double = 0.0
            ' For example, a TotalCost of 50 over a Quantity of 4 gives 12.5. If TotalCost is
            ' null, either branch yields 0 through GetValueOrDefault.
            If Me.Quantity.HasValue _
                AndAlso Me.Quantity.Value <> 0.0 Then
                result = (Me.TotalCost / Me.Quantity).GetValueOrDefault()
            Else
                result = Me.TotalCost.GetValueOrDefault()
            End If
            Return result
        End Get
    End Property

End Class
