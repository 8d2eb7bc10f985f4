' Keeps design-entity quantities keyed by their DesignEntityHandle. A quantity whose handle is
' already present is merged into the stored one instead of being added as a second entry. A
' key-based lock makes every write return False: Lock records the key, and only Unlock with that
' same key reopens writing. Lookups treat Nothing or empty handles as absent. Values hands out a
' newly built DesignEntityQuantityCollection rather than the underlying store.
Namespace Models.Project
Public Class DesignEntityQuantityDictionary
    Inherits DictionaryBase
    Implements Altalin.Interfaces.IWithModelLock
    Private bReadOnly As Boolean = False
    ''' <summary>
    ''' Key recorded by Lock. Unlock compares against it and clears it to "" on success.
    ''' </summary>
    Private sLockKey As String = ""
    Public ReadOnly Property IsReadOnly() As Boolean Implements Altalin.Interfaces.IWithModelLock.IsReadOnly
        Get
            Return Me.bReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Always succeeds and overwrites any earlier key, so a second Lock moves ownership to the new
    ''' key and the old key can no longer unlock.
    ''' </summary>
    Public Function Lock(ByVal Key As String) As Boolean Implements Altalin.Interfaces.IWithModelLock.Lock
        'Lock for write operations, IsReadOnly Property turns to True

        Me.bReadOnly = True
        Me.sLockKey = Key
        Return True
    End Function
    Public Function Unlock(ByVal Key As String) As Boolean Implements Altalin.Interfaces.IWithModelLock.Unlock
        'Unlock for write operations, IsReadOnly property turns to False

        If Me.sLockKey = Key Then
            'Key is the same used to lock
            Me.bReadOnly = False
            Me.sLockKey = ""
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Returns False while locked or when the handle is empty or Nothing, since comparing Nothing
    ''' with "" is True in Visual Basic. A second quantity with a handle already present is merged
    ''' into the stored object and True is returned, so no handle is ever held twice.
    ''' </summary>
    Public Function Add(ByRef Quantity As DesignEntityQuantity) As Boolean

        If Me.IsReadOnly() Then
            'Write protection
            Return False
        ElseIf Quantity.DesignEntityHandle = "" Then
            'Handle empty and null DesignEntityHandle references
            Return False
        Else
            If Me.Dictionary.Contains(Quantity.DesignEntityHandle) Then
                'Exists, merges quantities and returns success, this time
                CType(Me.Dictionary.Item(Quantity.DesignEntityHandle), DesignEntityQuantity).Merge(Quantity)
            Else
                'Not exists add new quantity
                Me.Dictionary.Add(Quantity.DesignEntityHandle, Quantity)

            End If
            Return True
        End If
    End Function
    Friend Function Remove(ByVal DesignEntityHandle As String) As Boolean

        If Me.IsReadOnly() Then
            'Write protection
            Return False
        ElseIf DesignEntityHandle = "" Then
            'Handle empty and null DesignEntityHandle references
            Return False
        Else
            If Not Me.Dictionary.Contains(DesignEntityHandle) Then
                Return False
            Else
                Me.Dictionary.Remove(DesignEntityHandle)
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' A missing, empty or Nothing handle gives Nothing rather than an exception, so callers must
    ''' check the result.
    ''' </summary>
    Default ReadOnly Property Item(ByVal DesignEntityHandle As String) As DesignEntityQuantity
        Get
            If DesignEntityHandle Is Nothing Then
                Return Nothing
            ElseIf DesignEntityHandle = "" Then
                Return Nothing
            ElseIf Me.Dictionary.Contains(DesignEntityHandle) Then
                Return CType(Me.Dictionary.Item(DesignEntityHandle), DesignEntityQuantity)
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property ContainsKey(ByVal DesignEntityHandle As String) As Boolean
        Get
            If DesignEntityHandle Is Nothing Then
                Return False
            ElseIf DesignEntityHandle = "" Then
                Return False
            Else
                Return Me.Dictionary.Contains(DesignEntityHandle)
            End If
        End Get
    End Property
    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Me.Dictionary.Keys
        End Get
    End Property
    ''' <summary>
    ''' Builds a new collection on each call by walking the underlying Hashtable, so the order is
    ''' not guaranteed. Later adds or removes on this dictionary do not change a collection already
    ''' returned.
    ''' </summary>
    Public ReadOnly Property Values() As DesignEntityQuantityCollection
        Get
            Dim STK As New DesignEntityQuantityCollection
            Dim DEntry As DictionaryEntry
            For Each DEntry In Me.Dictionary
                STK.Add(CType(DEntry.Value, DesignEntityQuantity))
            Next
            Return STK
        End Get
    End Property
End Class
End Namespace
