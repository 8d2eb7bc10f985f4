Option Strict On
Option Explicit On

Namespace Bus

    ''' <summary>
    ''' Product constants of the production libraries: the library types a production rule belongs to,
    ''' numbered as the letter library types (1 schedule, 2 procurement, 3 budget).
    ''' </summary>
    Public Class clsTuoset

        Public Enum PRODUCTIONLibrary As Short
            eniPanosluettelo = 1
            eniPanossaannos = 2
            eniPanoskirjasto = 3
        End Enum

    End Class

End Namespace
