' Defines the contract for turning a LibraryModel into output, with the outcome reported as an
' Altalin Models Result.
Imports Altalin.WriterAdapter.Interfaces.Configuration
Imports Altalin.Models.Library

Namespace Global.Altalin.WriterAdapter.Interfaces.Content

    Public Interface ILibraryModelWriter

        ''' <summary>
        ''' Because TheModel is ByRef, an implementation may reassign the caller's model variable,
        ''' not only change the object.
        ''' </summary>
        Function GenerateLibraryModelOutput(ByRef TheModel As LibraryModel) As Global.Altalin.Models.Result

    End Interface

End Namespace
