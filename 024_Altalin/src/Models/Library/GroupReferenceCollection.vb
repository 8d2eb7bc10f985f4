' A read-only, index-based list of group references that only code in the same assembly can fill;
' callers can enumerate it, read it by position or copy it into an array.
Option Explicit On
Option Strict On

Namespace Models.Library


    Public Class GroupReferenceCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        Friend Function Add(ByRef Item As GroupReference) As Boolean
            Try
                ' Nothing and duplicates are accepted. Any exception from the inner list is turned
                ' into a False result.
                InnerList.Add(Item)
                Return True
            Catch e As Exception
                Return False
            End Try
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Integer) As GroupReference
            Get
                ' An index outside 0 to Count-1 throws from the inner list.
                Return CType(InnerList(Index), GroupReference)
            End Get
        End Property

        Public Function IndexOf(ByVal Value As GroupReference) As Integer
            Return InnerList.IndexOf(Value)
        End Function

        Public Function Contains(ByVal Value As GroupReference) As Boolean
            Return InnerList.Contains(Value)
        End Function

        Public Sub CopyTo(ByRef array() As GroupReference, ByVal index As Integer)
            ' Copying starts at the given array index; an array that is too small throws from the
            ' inner list.
            InnerList.CopyTo(array, index)
        End Sub

    End Class

End Namespace
