''' <summary>
''' Detail level stored as Short; None is 0, and Mixed is 999, apart from the other levels.
''' </summary>
Public Enum ProcurementLetterDetailLevelEnum As Short
    None = 0
    Component = 1
    Resource = 2
    Mixed = 999
End Enum
