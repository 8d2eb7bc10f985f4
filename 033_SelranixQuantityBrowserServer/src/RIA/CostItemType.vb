Namespace RIA

    ''' <summary>
    ''' Cost item type enumeration
    ''' </summary>
    Public Enum CostItemType As Short
        ''' <summary>
        ''' Stored as Short; Resource is 0, so an unset type reads as Resource.
        ''' </summary>
        Resource = 0
        Component = 1
        BuildingElement = 2
        ComponentQuantity = 3
        ResourceQuantity = 4
    End Enum

End Namespace
