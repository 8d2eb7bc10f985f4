Namespace RIA

    ''' <summary>
    ''' Letter quantity sum level enumeration
    ''' </summary>
    Public Enum LetterQuantitySumLevel As Short
        ''' <summary>
        ''' No member has 0, so an unset value matches neither level.
        ''' </summary>
        Component = 1
        Resource = 2
    End Enum

End Namespace
