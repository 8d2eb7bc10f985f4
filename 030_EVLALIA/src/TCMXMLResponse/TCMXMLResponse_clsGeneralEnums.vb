' Declares the enumerations shared by the TCMXMLResponse namespace: element filters, parent and
' assembly kinds, status, time units and cost types. Most element-filter enums give 0 to the
' whole, unfiltered element and a distinct power of two to each sub-element, so several can be
' combined with Or and tested with And. A few use implicit sequential values instead. The enums
' hold no behavior of their own.
Imports System.ComponentModel
Namespace TCMXMLResponse

    ''' <summary>
    ''' Quantity 1, Locations 2 and Spaces 4 are single bits, so Quantity Or Spaces gives 5 and each
    ''' part can still be tested separately with And.
    ''' </summary>
    Public Enum AssemblyElementFilterEnum
        [AssemblyElement] = 0 'No filter
        [Quantity] = 1
        [Locations] = 2
        [Spaces] = 4
    End Enum

    ''' <summary>
    ''' Same bits as AssemblyTemplateElementFilterEnum plus Tags at 256; all nine sub-element bits
    ''' together sum to 511.
    ''' </summary>
    Public Enum AssemblyQuantityTemplateElementFilterEnum
        [AssemblyElement] = 0 'No filter
        [AssemblyIdentification] = 1
        [ClassificationReference] = 2
        [QuantityTemplate] = 4
        [Description] = 8
        [SimpleCostTemplate] = 16
        [ComplexCostTemplate] = 32
        [LaborTemplate] = 64
        [Groups] = 128
        [Tags] = 256
    End Enum

    Public Enum AssemblyTemplateElementFilterEnum
        [AssemblyElement] = 0 'No filter
        [AssemblyIdentification] = 1
        [ClassificationReference] = 2
        [QuantityTemplate] = 4
        [Description] = 8
        [SimpleCostTemplate] = 16
        [ComplexCostTemplate] = 32
        [LaborTemplate] = 64
        [Groups] = 128
    End Enum

    ''' <summary>
    ''' Keeps the numbering of AssemblyTemplateElementFilterEnum, so Groups stays 128 and 16, 32 and
    ''' 64 go unused; a shared member has the same bit in both enums.
    ''' </summary>
    Public Enum ChildAssemblyTemplateElementFilterEnum
        [AssemblyElement] = 0 'No filter
        [AssemblyIdentification] = 1
        [ClassificationReference] = 2
        [QuantityTemplate] = 4
        [Description] = 8
        [Groups] = 128
    End Enum

    ''' <summary>
    ''' No explicit values, so ItemElement is 0 and Quantity is 1; a third member would take 2 by
    ''' counting, not by doubling.
    ''' </summary>
    Public Enum ItemInstanceElementFilterEnum
        [ItemElement] 'No filter
        [Quantity]
    End Enum

    ''' <summary>
    ''' Groups is 32 here but 128 in the assembly filters, so raw values cannot be carried between
    ''' item and assembly filter enums.
    ''' </summary>
    Public Enum ItemTemplateElementFilterEnum
        [ItemElement] = 0 'No filter
        [ItemIdentification] = 1
        [ItemInfo] = 2
        [Supplier] = 4
        [QuantityTemplate] = 8
        [SimpleCostTemplate] = 16
        [Groups] = 32
    End Enum

    Public Enum ParentTypeEnum
        [PROJECT]
        [PROJECTCALCULATION]
        [BUILDINGELEMENT]
        [COMPONENT]
    End Enum

    Public Enum ProjectElementFilterEnum
        [ProjectElement] = 0 'No filter
        [Description] = 1
        [Summary] = 2
        [PostalAddress] = 4
        [MapCoordinates] = 8
    End Enum

    Public Enum ProjectCalculationElementFilterEnum
        [ProjectCalculationElement] 'No filter
        [Description]
    End Enum

    Public Enum GroupListElementFilter
        [GroupElement] 'No filter
        [Description]
    End Enum

    Public Enum LocationListElementFilterEnum
        [LocationElement] 'No filter
        [Description]
    End Enum

    Public Enum SpaceListElementFilter
        [SpaceElement] 'No filter
        [Name]
        [Locations]
    End Enum

    Public Enum SourceNameOperatorEnum
        [MATCH]
        [STARTSWITH]
    End Enum

    ''' <summary>
    ''' Starting at 1 makes COSTESTIMATEREADY 2, so each status has the same value as its namesake
    ''' in StatusFilterEnum, where ALL holds 0.
    ''' </summary>
    Public Enum StatusEnum
        [SCHEDULETASKSREADY] = 1
        [COSTESTIMATEREADY]
    End Enum

    Public Enum StatusFilterEnum
        [ALL]
        [SCHEDULETASKSREADY]
        [COSTESTIMATEREADY]
    End Enum

    Public Enum TaskTypeEnum
        [SCHEDULING]
    End Enum

    Public Enum UnitTypeEnum
        [UNKNOWN]
        [TIMEDURATIONMEASURE]
    End Enum

    ''' <summary>
    ''' Implicit values run MINUTE 0, h 1, DAY 2, WEEK 3, MONTH 4, YEAR 5.
    ''' </summary>
    Public Enum TimeUnitEnum
        [MINUTE]
        [h]
        [DAY]
        [WEEK]
        [MONTH]
        [YEAR]
    End Enum

    Public Enum AssemblyTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
        ''' <summary>
        ''' Rakenneosa
        ''' </summary>
        COMPONENT
    End Enum

    Public Enum AssemblyTemplateTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
        ''' <summary>
        ''' Rakenneosa
        ''' </summary>
        COMPONENT
    End Enum

    Public Enum ChildItemAssemblyTemplateTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
        ''' <summary>
        ''' Rakenneosa
        ''' </summary>
        COMPONENT
    End Enum

    Public Enum AssemblyQuantityTemplateTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
        ''' <summary>
        ''' Rakenneosa
        ''' </summary>
        COMPONENT
    End Enum

    ''' <summary>
    ''' Only BUILDINGELEMENT, value 0, while ParentAssemblyTemplateTypeEnum also allows COMPONENT as
    ''' 1.
    ''' </summary>
    Public Enum ParentAssemblyTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
    End Enum

    Public Enum ParentAssemblyTemplateTypeEnum
        ''' <summary>
        ''' Rakennusosa
        ''' </summary>
        BUILDINGELEMENT
        ''' <summary>
        ''' Rakenneosa
        ''' </summary>
        COMPONENT
    End Enum

    ''' <summary>
    ''' NONE is 0, the value a field of this type holds before assignment; the same holds for
    ''' CostValueTypeEnum.
    ''' </summary>
    Public Enum CostTypeEnum
        [NONE]
        [SIMPLE]
        [COMPLEX]
    End Enum

    Public Enum CostValueTypeEnum
        [NONE]
        [UNIT]
        [TOTAL]
    End Enum
End Namespace
