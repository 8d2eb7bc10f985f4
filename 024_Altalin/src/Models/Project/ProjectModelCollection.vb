' Provides a typed, read-only list of project models that outside code can index, search and copy
' but not change; only code in the same assembly can append items.
Namespace Models.Project


    Public Class ProjectModelCollection
        Inherits ReadOnlyCollectionBase

        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Appends to the inner list and reports False instead of throwing if the append fails;
        ''' duplicates are accepted.
        ''' </summary>
        Friend Function Add(ByRef ProjectModel As ProjectModel) As Boolean
            Try
                InnerList.Add(ProjectModel)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Default Public ReadOnly Property Item(index As Integer) As ProjectModel
            Get
                Return (CType(InnerList(index), ProjectModel))
            End Get
        End Property

        Public Function IndexOf(value As ProjectModel) As Integer
            Return InnerList.IndexOf(value)
        End Function

        Public Function Contains(value As ProjectModel) As Boolean
            Return InnerList.Contains(value)
        End Function

        Public Sub CopyTo(ByRef array() As ProjectModel, index As Integer)
            InnerList.CopyTo(array, index)
        End Sub
    End Class
End Namespace
