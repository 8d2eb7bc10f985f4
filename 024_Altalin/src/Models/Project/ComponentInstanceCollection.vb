Namespace Models.Project
''' <summary>
''' Read-only to callers outside the assembly. Filled only by the instance dictionaries' Values as a
''' snapshot.
''' </summary>
Public Class ComponentInstanceCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Duplicates are allowed. Returns False instead of throwing if the inner list rejects the add.
    ''' </summary>
    Friend Function Add(ByRef ComponentInstance As ComponentInstance) As Boolean
        Try
            InnerList.Add(ComponentInstance)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Default Public ReadOnly Property Item(ByVal index As Integer) As ComponentInstance
        Get
            ' The index is zero-based. An index out of range throws from the inner ArrayList.
            Return (CType(InnerList(index), ComponentInstance))
        End Get
    End Property
    Public Function IndexOf(ByVal value As ComponentInstance) As Integer
        ' Find the 0 based index of the requested entry.
        ' Returns -1 if not found.
        Return (InnerList.IndexOf(value))
    End Function
    Public Function Contains(ByVal value As ComponentInstance) As Boolean
        ' If this object is found in the list,
        ' Contains returns true.
        Return (InnerList.Contains(value))
    End Function
    Public Sub CopyTo(ByRef array() As ComponentInstance, ByVal index As Integer)
        ' Copy the entire collection to
        ' a Array object, starting at the
        ' specified index of the target array.
        InnerList.CopyTo(array, index)
    End Sub
End Class
End Namespace
