' A read-only, index-based list of groups that only code in the same assembly can fill;
' GroupDictionary.Values returns one as a snapshot for enumeration and positional access.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        Friend Function Add(ByRef Group As Group) As Boolean
            ' Nothing and duplicates are accepted. Any exception from the inner list is turned
            ' into a False result.
            Try
                InnerList.Add(Group)
                Return True
            Catch e As Exception
                Return False
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Group
            Get
                ' An index outside 0 to Count-1 throws from the inner list.
                Return CType(InnerList(Index), Group)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As Group) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As Group) As Boolean
            Return InnerList.Contains(Value)
        End Function

    End Class

End Namespace
