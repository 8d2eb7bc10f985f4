Namespace Models.Project
''' <summary>
''' Contains a collection of handles associated with a design entity.
''' </summary>
Public Class DesignEntityHandleCollection
    Inherits System.Collections.ReadOnlyCollectionBase
    ''' <summary>
    ''' Adds a handle to the list
    ''' </summary>
    Friend Overloads Sub Add(ByVal Item As String)
        ' No duplicate check is made here. DesignEntityQuantityCollection fills this from
        ' dictionary keys, so handles arriving from there are already distinct.
        InnerList.Add(Item)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            Return CStr(InnerList.Item(Index))
        End Get
    End Property
    ''' <summary>
    ''' Comparison is ordinal and case-sensitive, through String.Equals.
    ''' </summary>
    Public Function IndexOf(ByVal Item As String) As Integer
        ' Find the 0 based index of the requested entry.
        ' Returns -1 if not found.
        Return (InnerList.IndexOf(Item))
    End Function

    ''' <summary>
    ''' Comparison is ordinal and case-sensitive, through String.Equals.
    ''' </summary>
    Public Function Contains(ByVal Item As String) As Boolean
        ' If this object is found in the list,
        ' Contains returns true.
        Return (InnerList.Contains(Item))
    End Function
    Public Sub CopyTo(ByRef array() As String, ByVal index As Integer)
        ' Copy the entire collection to
        ' a Array object, starting at the
        ' specified index of the target array.
        InnerList.CopyTo(array, index)
    End Sub
End Class
End Namespace
