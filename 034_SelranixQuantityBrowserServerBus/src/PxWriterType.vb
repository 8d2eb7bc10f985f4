''' <summary>
''' The instance lists a writer can ask for; each switches one reader of ServerReader on or off
''' through ServerReader.Active(type).
''' </summary>
Public Enum PxWriterType
    enuBuildingElement
    enuComponent
    enuChildComponent
    enuItem
    enuChildItem
    enuByLocation
    enuBudgetTask
    enuProcurementPackage
    enuGenericTaskAssignment
End Enum
