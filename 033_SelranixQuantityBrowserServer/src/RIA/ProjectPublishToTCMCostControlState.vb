Namespace RIA

    ''' <summary>
    ''' Project publish state enumeration
    ''' </summary>
    Public Enum ProjectPublishToTCMCostControlState
        ''' <summary>
        ''' PublishDisabled is 0, so an unset state reads as publishing disabled.
        ''' </summary>
        PublishDisabled = 0
        NotPublished = 1
        PublishedFromProduction = 2
        UnPublishedFromProduction = 3
    End Enum

End Namespace
