''' <summary>
''' Groups shared constants and enumerations used as numeric type codes across the program. It holds
''' no state and no methods. Several enums tie their numbers to one another: pnuProjectRight copies
''' each value from pnuProjectGroupRights, and enuProjektiOikeudet reuses the same 1 to 3 levels.
''' Changing one of these sets therefore means keeping the others aligned. enuProjektiOhjelmaTyyppi
''' mixes distinct single-bit values with a zero member.
''' </summary>
Public Class clsBTyypit

    Public Class ProgramCodeConst
        Public Const QUANTITYBROWSER As String = "QBrowser"
        Public Const [PRODUCTION] As String = "Production"
    End Class

    Enum LetterLibraryType As Short
        [Normal] = 0
        [Scheduling] = 1
        [Procurement] = 2
        [Budget] = 3
        [Other1] = 4
        [Other2] = 5
        [Other3] = 6
        [Other4] = 7
        [Other5] = 8
        [Other6] = 9
        [Other7] = 10
        [Other8] = 11
        [Other9] = 12
        [Other10] = 13
    End Enum

    ''' <summary>
    ''' No explicit values are given, so TempUser is 0, SQLUser is 1 and WindowsUser is 2, and
    ''' reordering the members changes the numbers they stand for.
    ''' </summary>
    Public Enum AccessLogUserType As Short
        TempUser
        SQLUser
        WindowsUser
    End Enum

    Public Enum enuOhjelmaMoodi As Integer
        'TCM
        eniTarjousLaskentaEE = 0  'TCM
        eniTavoiteLaskenta   = 1  'TCM
        eniTarkkailuLaskenta = 2  'TCM
        'RO
        eniVaKuMan           = 3  'TCM-Varausten käyttösuunn. ja Kustannusmanager
        eniTarjousLaskentaLight = 4 'TCM-Tarjouslaskentalight
        eniTarjousLaskentaSE = 5 ''TCM Sweden
        eniTarjousLaskentaROL = 6 ''TCM Rooman linjasto
        'International (experimental, no specific software) Tenders
        eniTarjousInternational = 7 ''TCM Internationals (python)
    End Enum

    Public Enum pnuProjectRight As Integer
        ''' <summary>
        ''' Each member is defined from the matching pnuProjectGroupRights member, so both enums
        ''' hold the same numbers 0 to 3 and can be cast into each other without a lookup.
        ''' </summary>
        enuNoRights = clsBTyypit.pnuProjectGroupRights.enuNoRights
        enuRead = clsBTyypit.pnuProjectGroupRights.enuRead
        enuWrite = clsBTyypit.pnuProjectGroupRights.enuWrite
        enuManage = clsBTyypit.pnuProjectGroupRights.enuManage
    End Enum

    Public Enum pnuProjectGroupRights As Integer
        enuNoRights = 0
        enuRead = 1
        enuWrite = 2
        enuManage = 3
    End Enum

    'Ohjelmaversion perintä
    Public Enum enuProjektiOhjelmaTyyppi As Integer
        ''' <summary>
        ''' The values 1, 2, 4, 8, 16, 32 and 64 each occupy a separate bit, so they can be combined
        ''' with Or and tested with And. enuCostEstimation is 0, so it can never show up as a set
        ''' bit.
        ''' </summary>
        enuRuotsinProjekti = 1
        enuQuantityManager = 2
        enuTCMTuotanto = 4
        enuQuantityBrowser = 8
        'Laskentamoodit, joissa projekti voi olla (HaeOnkoProjektiMuissaLaskelmissa); 0 on tarjouslaskenta kuten enuOhjelmaMoodi.eniTarjousLaskentaEE
        enuCostEstimation = 0
        enuCostObservation = 16
        enuOfferCalculator = 32
        enuCostPlanAndProgress = 64
    End Enum

    'Projektin oikeusasteet, samat numerot kuin pnuProjectGroupRights (YleSAKayttajatProjektiRyhma.OikeusTaso)
    Public Enum enuProjektiOikeudet As Integer
        enuProjektiKatseleva = 1
        enuProjektiMuuttava = 2
        ''' <summary>
        ''' enuProjektiRyhmanMuuttava shares the value 2 with enuProjektiMuuttava, so the two cannot
        ''' be told apart once stored or compared as numbers.
        ''' </summary>
        enuProjektiRyhmanMuuttava = 2
        enuProjektiOmistaja = 3
    End Enum


    'Käyttöliittymaguruasetukset
    Public Enum pnuKayttoLiittymaAsetus As Integer
        eniRAPKaytaSuoriteIlmoitusValilehtea = 1
        eniRAPKaytaSuunnitelmaValilehtea = 2
    End Enum

    Public Enum pnuVirheNro As Integer
        enuInputTyhja = -999999
        enuSQLUpdatePaivitettyjaNolla = -999998
        enuYleinenVirhe = -999997
        ''' <summary>
        ''' This is an alias of enuYleinenVirhe, so both names equal -999997 and a caller comparing
        ''' codes cannot distinguish them.
        ''' </summary>
        enuHaettavaaTietuettaEiEnaanLoydy = enuYleinenVirhe
    End Enum

#Region " Enumeraatiot "
    Public Enum pnuEditointiTila As Short
        pniEditointiTilaKatselu = 0
        pniEditointiTilaLisays = 1
        pniEditointiTilaMuutos = 2
        pniEditointiTilaPoisto = 3
    End Enum
#End Region


End Class
