' A read-only, index-based list of group categories that only code in the same assembly can fill;
' GroupCategoryDictionary.Values returns one as a snapshot for For Each loops.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupCategoryCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        Friend Function Add(ByRef Item As GroupCategory) As Boolean
            Try
                ' Nothing and duplicates are accepted.
                InnerList.Add(Item)
                Return True
            Catch e As Exception
                ' Any exception from the inner list becomes a False result instead of reaching the
                ' caller.
                Return False
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As GroupCategory
            Get
                ' An index outside 0 to Count-1 throws from the inner list.
                Return CType(InnerList(Index), GroupCategory)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As GroupCategory) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As GroupCategory) As Boolean
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array() As GroupCategory, ByVal index As Integer)
            InnerList.CopyTo(array, index)
        End Sub

    End Class

End Namespace
