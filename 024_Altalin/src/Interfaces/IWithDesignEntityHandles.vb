Namespace Interfaces
    ''' <summary>
    ''' Handles design entity entity handles.
    ''' </summary>
    Public Interface IWithDesignEntityHandles

#Region " Properties "

        ''' <summary>Gets the entity handle dictionary.</summary>
        ReadOnly Property EntityHandleDictionary() As System.Collections.Specialized.StringDictionary

#End Region

#Region " Methods "

        ''' <summary>Adds a selected entity handle.</summary>
        Sub AddEntityHandle(ByVal EntityHandle As String)

#End Region

    End Interface
End Namespace
