Namespace Models.Project
''' <summary>
''' Keeps every quantity in insertion order plus the set of distinct handles they refer to.
''' Quantities that share a handle are not merged here.
''' </summary>
Public Class DesignEntityQuantityCollection
    Inherits System.Collections.ReadOnlyCollectionBase
    ''' <summary>
    ''' StringDictionary stores keys in lower case, so handles that differ only in case count as
    ''' one.
    ''' </summary>
    Private oHandleDictionary As New System.Collections.Specialized.StringDictionary

    Friend Sub New()

    End Sub
    ''' <summary>
    ''' Adds a quantity object to the list and registers its design entity handle
    ''' </summary>
    Friend Function Add(ByRef Quantity As DesignEntityQuantity) As Boolean
        ' If the add fails for any reason, for example when Quantity is Nothing, the exception is
        ' swallowed and the method returns False.
        Try
            ' The handle is registered only once, but the quantity is always appended.
            If (oHandleDictionary.ContainsKey(Quantity.DesignEntityHandle)) = False Then
                oHandleDictionary.Add(Quantity.DesignEntityHandle, "")
            End If
            InnerList.Add(Quantity)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As DesignEntityQuantity
        Get
            Return (CType(InnerList(Index), DesignEntityQuantity))
        End Get
    End Property
    Public Function IndexOf(ByVal Value As DesignEntityQuantity) As Integer
        ' Find the 0 based index of the requested entry.
        ' Returns -1 if not found.
        Return (InnerList.IndexOf(Value))
    End Function
    Public Function Contains(ByVal Value As DesignEntityQuantity) As Boolean
        ' If this object is found in the list,
        ' Contains returns true.
        Return (InnerList.Contains(Value))
    End Function
    Public Sub CopyTo(ByRef array() As DesignEntityQuantity, ByVal index As Integer)
        ' Copy the entire collection to
        ' a Array object, starting at the
        ' specified index of the target array.
        InnerList.CopyTo(array, index)
    End Sub
    ''' <summary>
    ''' Returns a list of handles that are associated with this quantity list
    ''' </summary>
    Public ReadOnly Property DesignEntityHandleCollection() As DesignEntityHandleCollection
        Get
            ' A new snapshot on each call. Handles come back lower-cased, and the order follows
            ' the StringDictionary enumeration, not the order in which they were added.
            Dim Result As New DesignEntityHandleCollection
            Dim CurrentEntry As DictionaryEntry
            For Each CurrentEntry In oHandleDictionary
                Result.Add(CStr(CurrentEntry.Key))
            Next
            Return Result
        End Get
    End Property
End Class
End Namespace
