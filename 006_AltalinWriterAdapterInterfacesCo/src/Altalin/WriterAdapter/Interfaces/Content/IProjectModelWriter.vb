' Defines the contract for turning a ProjectModel into output, with the outcome returned as an
' Altalin Models Result.
Imports Altalin.WriterAdapter.Interfaces.Configuration
Imports Altalin.Models.Project

Namespace Global.Altalin.WriterAdapter.Interfaces.Content

    Public Interface IProjectModelWriter

        ''' <summary>
        ''' Because TheModel is ByRef, the caller sees any new reference the implementation assigns
        ''' to it.
        ''' </summary>
        Function GenerateProjectModelOutput(ByRef TheModel As ProjectModel) As Global.Altalin.Models.Result

    End Interface

End Namespace
