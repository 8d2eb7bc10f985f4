' Kinds of cost item, stored as Short, with implicit values 0 to 4.
Namespace Server.RIA
Public Enum CostItemType As Short
    Resource
    Component
    BuildingElement
    ComponentQuantity
    ResourceQuantity
End Enum
End Namespace
