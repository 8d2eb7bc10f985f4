Namespace Server.RIA
''' <summary>
''' Detail (0) is no sum level: the quantities come from the letter's own rows.
''' </summary>
Public Enum LetterQuantitySumLevel As Short
    Detail = 0
    Component = 1
    Resource = 2
End Enum
End Namespace
