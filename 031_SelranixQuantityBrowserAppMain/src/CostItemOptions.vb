''' <summary>
''' Chooses between unbound cost items only and all cost items; numbering starts at 1.
''' </summary>
Public Enum CostItemOptions
    UnboundCostItems = 1
    AllCostItems = 2
End Enum
