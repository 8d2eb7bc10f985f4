' Holds a total cost amount and its currency. Both setters are ignored once the base model item is
' read-only, and GetClone copies both values into a new instance.
Namespace Models.Library

    Public Class TotalCost
        Inherits ModelItemBase

        Private _TotalCost As Double
        Private _Currency As String

        Public Property Total_Cost As Double
            Get
                Return Me._TotalCost
            End Get
            Set(ByVal value As Double)
                If Me.IsReadOnly = False Then Me._TotalCost = value
            End Set
        End Property
        Public Property Currency As String
            Get
                Return Me._Currency
            End Get
            Set(ByVal value As String)
                If Me.IsReadOnly = False Then Me._Currency = value
            End Set
        End Property

#Region "Cloning"

        ''' <summary>
        ''' The clone is built through the setters of a new instance, which is not locked, so both
        ''' values are always copied.
        ''' </summary>
        Protected Overrides Function GetClone() As Object

            Return New TotalCost() With {.Total_Cost = Me.Total_Cost, .Currency = Me.Currency}

        End Function

#End Region

#Region "Locking"

        Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean

        End Function

        Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean

        End Function

#End Region

    End Class

End Namespace
