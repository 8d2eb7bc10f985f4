''' <summary>
''' Holds shared Short-backed enumerations for publish sources, cost-control publish states, cost
''' item kinds, report criteria inputs, letter library categories and letter quantity or detail
''' levels, alongside small classes holding constants for default budget letter values, an external
''' lock name, a project property set key and a budget query timeout. Enums without explicit values
''' number from zero in declaration order.
''' </summary>
Public Class CommonType
    Enum ProjectPublishSource As Short
        TCMProBasic
        TCMProduction
    End Enum
    Enum ProjectPublishToTCMCostControlState As Short
        PublishDisabled
        NotPublished
        PublishedFromProduction
        UnPublishedFromProduction
    End Enum

    Enum CostItemType As Short
        Resource
        Component
        BuildingElement
        ComponentQuantity
        ResourceQuantity
        ResourceComponentQuantity
    End Enum

    ''' <summary>
    ''' Values start at 1, so a zero-valued ReportCriteriaType matches no named member.
    ''' </summary>
    Enum ReportCriteriaType As Short
        Hidden = 1
        MultiselectCombo = 2
        SelectOption = 3
        FreeText = 4
        DateCalendar = 5
        PriceAt = 6

    End Enum

    ''' <summary>
    ''' Implicit numbering makes Normal 0, Budget 3 and Other10 13, so reordering members changes
    ''' stored values.
    ''' </summary>
    Enum LetterLibraryType As Short
        Normal
        Scheduling
        Procurement
        Budget
        Other1
        Other2
        Other3
        Other4
        Other5
        Other6
        Other7
        Other8
        Other9
        Other10
    End Enum


    ''' <summary>
    ''' Uses the same numbers as ProcurementLetterDetailLevel, so converting one to the other by
    ''' value maps Component to Component and Resource to Resource.
    ''' </summary>
    Public Enum LetterQuantitySumLevel As Short
        Component = 1
        Resource = 2
    End Enum

    Public Enum ProcurementLetterDetailLevel As Short
        Component = 1
        Resource = 2
    End Enum




End Class
Public Class ProjectBudgetLetterConst
    Public Const DefaultLetterCode As String = "?????"
    Public Const DefaultLetterName As String = "Vapaat kustannuslaskelmarivit"
End Class

Public Class LetterExternalLockConst
    Public Const TCMPLANNER As String = "TCMPlanner"
End Class

Public Class ProjectPropertySet
    Public Const TCM_PLANNER_SCHEDULE As String = "TCM_PLANNER_SCHEDULE"
End Class

Public Class Timeout
    Public Const BUDGET_QUERY_COMMAND_TIMEOUT As Integer = 3600
End Class
