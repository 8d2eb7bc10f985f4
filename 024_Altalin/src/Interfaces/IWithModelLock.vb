Namespace Interfaces
    ''' <summary>
    ''' Handles model locking.
    ''' </summary>
    Public Interface IWithModelLock

#Region " Properties "

        ''' <summary>Gets the read only state.</summary>
        ReadOnly Property IsReadOnly() As Boolean

#End Region

#Region " Methods "

        ''' <summary>Locks the model.</summary>
        Function Lock(ByVal Key As String) As Boolean

        ''' <summary>Unlocks the model.</summary>
        Function Unlock(ByVal Key As String) As Boolean

#End Region

    End Interface
End Namespace
