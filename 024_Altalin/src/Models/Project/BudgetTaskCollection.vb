Namespace Models.Project
''' <summary>
''' Read-only to callers outside the assembly; only the Friend Add fills it.
''' BudgetTaskDictionary.Values builds a new one on each call.
''' </summary>
Public Class BudgetTaskCollection
    Inherits System.Collections.ReadOnlyCollectionBase

    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Duplicates are allowed. Returns False instead of throwing if the inner list rejects the add.
    ''' </summary>
    Friend Function Add(ByRef task As BudgetTask) As Boolean
        Try
            InnerList.Add(task)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As BudgetTask
        Get
            ' The index is zero-based. An index outside 0 to Count - 1 throws from the inner
            ' ArrayList.
            Return (CType(InnerList(Index), BudgetTask))
        End Get
    End Property
    Public Function IndexOf(ByVal Value As BudgetTask) As Integer
        ' Find the 0 based index of the requested entry.
        ' Returns -1 if not found.
        Return (InnerList.IndexOf(Value))
    End Function
    Public Function Contains(ByVal Value As BudgetTask) As Boolean
        ' If this object is found in the list,
        ' Contains returns true.
        Return (InnerList.Contains(Value))
    End Function
    Public Sub CopyTo(ByRef array() As BudgetTask, ByVal index As Integer)
        ' Copy the entire collection to
        ' a Array object, starting at the
        ' specified index of the target array.
        InnerList.CopyTo(array, index)
    End Sub
End Class
End Namespace
