''' <summary>
''' Pairs a CostItemOptions value with a Double sum, routing every property assignment through the
''' inherited SetValueAndNotify with the matching property name.
''' </summary>
Public Class CostItemOptionsWithSum
    Inherits Talnotec.Silverlight.MVVM.NotifyPropertyBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Assigns through the properties rather than the backing fields, so construction also passes
    ''' through SetValueAndNotify.
    ''' </summary>
    Public Sub New(options As CostItemOptions, sum As Double)
        CostItemOptions = options
        Me.Sum = sum
    End Sub

    Private _CostItemOptions As CostItemOptions
    Public Property CostItemOptions() As CostItemOptions
        Get
            Return _CostItemOptions
        End Get
        Set(ByVal value As CostItemOptions)
            SetValueAndNotify(_CostItemOptions, value, "CostItemOptions")
        End Set
    End Property

    Private _Sum As Double
    Public Property Sum() As Double
        Get
            Return _Sum
        End Get
        Set(ByVal value As Double)
            SetValueAndNotify(_Sum, value, "Sum")
        End Set
    End Property
End Class
