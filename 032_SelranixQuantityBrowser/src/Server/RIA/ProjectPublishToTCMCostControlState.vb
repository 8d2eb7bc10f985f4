Namespace Server.RIA
''' <summary>
''' Values are explicit, 0 to 3. PublishDisabled is 0, so it is also the value of an unset field.
''' </summary>
Public Enum ProjectPublishToTCMCostControlState
    ''' <summary>
    ''' Julkaisu ei saatavilla (Tuotantojulkaisu tehty, laskenta alkanut CostControlissa)
    ''' </summary>
    PublishDisabled = 0
    ''' <summary>
    ''' Ei julkaistu
    ''' </summary>
    NotPublished = 1
    ''' <summary>
    ''' Julkaistu tuotantoumpisuojaan
    ''' </summary>
    PublishedFromProduction = 2
    ''' <summary>
    ''' Julkaisu poistettu tuotantosuojasta
    ''' </summary>
    UnPublishedFromProduction = 3
End Enum
End Namespace
