' A read-only, index-based list of cost groups that only code in the same assembly can fill;
' dictionaries use it to hand out snapshots of their values for For Each loops and positional
' access.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class CostGroupCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Any exception from the inner list is caught and reported as False. Nothing and
        ''' duplicates are accepted.
        ''' </summary>
        Friend Function Add(ByRef Item As CostGroup) As Boolean
            Try
                InnerList.Add(Item)
                Return True
            Catch e As Exception
                Return False
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As CostGroup
            Get
                ' An index outside 0 to Count-1 throws from the inner list.
                Return CType(InnerList(Index), CostGroup)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As CostGroup) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As CostGroup) As Boolean
            'Validates the existence of an object
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array() As CostGroup, ByVal index As Integer)
            InnerList.CopyTo(array, index)
        End Sub

    End Class

End Namespace
