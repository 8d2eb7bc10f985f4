Namespace Bus.CommonType
''' <summary>
''' All codes are negative. No member has the value -100004, -100008 or -100009.
''' </summary>
Public Enum QBErrorCodes
    ''' <summary>
    ''' Autentikaatio epäonnistui.
    ''' </summary>
    AuthenticationFailed = -100000
    ''' <summary>
    ''' Palvelinpuolen vaikea virhe.
    ''' </summary>
    ServerError = -100001
    ''' <summary>
    ''' Istunto ei ole enää voimassa.
    ''' </summary>
    InvalidSession = -100002
    ''' <summary>
    ''' Vanhentunut istunto. Istunnon vanhenemisen syy kirjoitetaan tapahtumalokiin.
    ''' </summary>
    SessionExpired = -100003
    ''' <summary>
    ''' Yhteys ei ole salattu.
    ''' </summary>
    InvalidSecureConnection = -100005
    ''' <summary>
    ''' Sähköpostin lähettäminen epäonnistui.
    ''' </summary>
    EmailFailed = -100006
    ''' <summary>
    ''' OldDatabaseVersion
    ''' </summary>
    OldDatabaseVersion = -100007
    ''' <summary>
    ''' Virheellinen asiakastunniste. Yhteys estetty.
    ''' </summary>
    InvalidCustomerCode = -100010
    ''' <summary>
    ''' Virheellinen TCM-admin yhteysasetuksissa.
    ''' </summary>
    InvalidGalteDor = -100011
    ''' <summary>
    ''' Vanha tietokantaversio.
    ''' </summary>
    OldDatabaseCompatibilityLevel = -100012
    ''' <summary>
    ''' Käyttäjämäärärajoitus ylitetty. Käyttäjä ja projekti rajoitukset koskevat sopimuksessa määriteltyjä käyttäjäryhmiä, eikä yksittäisiä käyttäjiä.
    ''' </summary>
    UserLimitExceeded = -2000001
    ''' <summary>
    ''' Käyttäjällä ei ole oikeutta ohjelmaan
    ''' </summary>
    NoRightsToProgram = -2000002
End Enum
End Namespace
