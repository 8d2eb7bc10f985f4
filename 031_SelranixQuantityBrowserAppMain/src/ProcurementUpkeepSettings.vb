''' <summary>
''' Procurement upkeep choice; None is 0, the enum's default value, so it applies until another is
''' set.
''' </summary>
Public Enum ProcurementUpkeepSettings
    None = 0
    ProcurementType = 1
    ResponsibilityTitle = 2
End Enum
