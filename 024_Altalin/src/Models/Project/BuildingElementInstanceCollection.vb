Namespace Models.Project
''' <summary>
''' Read-only to callers outside the assembly. It is filled only by
''' BuildingElementInstanceDictionary.Values as a point-in-time snapshot.
''' </summary>
Public Class BuildingElementInstanceCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Duplicates are allowed. Returns False instead of throwing if the inner list rejects the add.
    ''' </summary>
    Friend Function Add(ByRef BuildingElementInstance As BuildingElementInstance) As Boolean
        Try
            InnerList.Add(BuildingElementInstance)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As BuildingElementInstance
        Get
            ' The index is zero-based. An index out of range throws from the inner ArrayList.
            Return (CType(InnerList(Index), BuildingElementInstance))
        End Get
    End Property
    Public Function IndexOf(ByVal Value As BuildingElementInstance) As Integer
        ' Find the 0 based index of the requested entry.
        ' Returns -1 if not found.
        Return (InnerList.IndexOf(Value))
    End Function
    Public Function Contains(ByVal Value As BuildingElementInstance) As Boolean
        ' If this object is found in the list,
        ' Contains returns true.
        Return (InnerList.Contains(Value))
    End Function
    Public Sub CopyTo(ByRef array() As BuildingElementInstance, ByVal index As Integer)
        ' Copy the entire collection to
        ' a Array object, starting at the
        ' specified index of the target array.
        InnerList.CopyTo(array, index)
    End Sub
End Class
End Namespace
