Namespace Server.RIA
''' <summary>
''' Values start at 1, so an unset value of 0 matches no member.
''' </summary>
Public Enum LetterQuantitySumLevel As Short
    Component = 1
    Resource = 2
End Enum
End Namespace
