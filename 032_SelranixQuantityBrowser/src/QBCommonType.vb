Public Class QBCommonType

    ''' <summary>
    ''' UserLimitExceeded and NoRightsToProgram have the same values as the members of the same
    ''' name in QBErrorCodes, so keep the two sets equal.
    ''' </summary>
    Public Enum ErrorCodes

        ''' <summary>
        ''' Käyttäjämäärärajoitus ylitetty. Käyttäjä ja projekti rajoitukset koskevat sopimuksessa määriteltyjä käyttäjäryhmiä, eikä yksittäisiä käyttäjiä.
        ''' </summary>
        UserLimitExceeded = -2000001
        ''' <summary>
        ''' Käyttäjällä ei ole oikeutta ohjelmaan
        ''' </summary>
        NoRightsToProgram = -2000002
        ''' <summary>
        ''' Käyttäjällä ei ole oikeuksia CostControl-ohjelman tavoitteenmuokkausdialogiin, joka liittyy tuotantojulkaisuun
        ''' </summary>
        NoTCMUserRight_MYSS_TAVOITTEENMUOKKAUS = -2000003
    End Enum
End Class
