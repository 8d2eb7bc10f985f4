Imports Altalin.Enumerations

Namespace Interfaces
    ''' <summary>
    ''' Handles modeling contexts.
    ''' </summary>
    Public Interface IWithModelContext

#Region " Properties "

        ''' <summary>Gets the modeling context.</summary>
        ReadOnly Property Context() As ModelContext

#End Region

    End Interface
End Namespace
