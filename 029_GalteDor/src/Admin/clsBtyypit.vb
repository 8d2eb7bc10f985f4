' Gathers the Admin namespace's shared enumerations, constants and one shared lookup function into
' a class that holds no instance state. Most enums give fixed numeric codes for forms, edit
' states, rights levels, program modes and copy options. Several enums declare extra names that
' reuse an earlier member's value, so the two names compare equal. Two enums use power-of-two
' members that can be combined with Or. ReturnProductionLibraryTypeAsString turns a
' LetterLibraryType code into a resource string, so it depends on the values that enum declares at
' the end of the class.
Option Explicit On
Imports System.Windows.Forms

Namespace Admin
Public Class clsBtyypit

    ''' <summary>
    ''' A Const is compiled into each caller as a literal, so changing this value needs a rebuild of
    ''' every assembly that references it.
    ''' </summary>
    Public Const VMY_QM_PWKEY As String = "QS"

    ''' <summary>
    ''' Form codes 1 through 80 each appear once in the first block, and every later name is an
    ''' alias, so the enum has 80 distinct values and a new form needs 81 or higher. Because aliases
    ''' share values, Enum.ToString or GetName on 10 may give either eniArea or enArea, so compare
    ''' by value, not by name.
    ''' </summary>
    Public Enum enuKontrolliLomakeTyyppi
        eniStartPage = 1
        eniUpdateOther = 2
        eniLogins = 3
        eniEditLogin = 4
        eniStructureTypeVariable = 5
        eniProjectType = 6
        eniFinancingType = 7
        eniExecutionType = 8
        eniAssignment = 9
        eniArea = 10
        eniCompany = 11
        eniProjectGroup = 12
        eniLibraryType = 13
        eniEditLibraryType = 14
        eniKeyQuantities = 15
        eniCostType = 16
        eniEditCostType = 17
        eniManSocExpences = 18
        eniLibrarySections = 19
        eniEditLibrarySection = 20
        eniProjectDefaultValues = 21
        eniResourceDefaultValues = 22
        eniUpdateProjectReportHeaders = 23
        eniStandardProjects = 24
        eniEditStandardProject = 25
        eniSelectProject = 26
        eniBuildingTypes = 27
        eniEditBuildingType = 28
        eniUserRights = 29
        eniSelectLogin = 30
        eniMaintenanceBackUp = 31
        eniSelectMaintenanceInformation = 32
        eniSelectBackUpFile = 33
        eniAreaPercent = 34
        eniAreaGroup = 35
        eniGroupPage = 36
        eniResourceUpdateRule = 37
        eniEditArea = 38
        eniYleReportHeading = 39
        eniTCMSettings = 40
        eniStandardCandidate = 41
        eniEditStandardCandidate = 42
        eniTenderOtherBatch = 43
        eniEditTenderOtherBatch = 44
        eniBackupSecurityKey = 45
        eniSystemInformation = 46
        eniECEBatch = 47
        eniSelectECEBatch = 48
        eniUser = 49
        eniLicenses = 50
        eniRepairExpressActivation = 51
        eniQMProjectBrowser = 52
        eniQMUpdateProjectBrowser = 53
        eniQMUpdateProjectProperties = 54
        eniQMUpdateProjectCalculations = 55
        eniQMUpdateProjectLocations = 56
        eniQMMaintainProjectCalculations = 57
        eniQMMaintainProjectLocations = 58
        eniQMProjectPassword = 59
        eniQuestion = 60
        eniProductionLibrary = 61
        eniProductionLetter = 62
        eniProductionRuleLibrary = 63
        eniScheduleResource = 64
        eniScheduleWorkingGroup = 65
        eniScheduleShiftHours = 66
        eniProcurementType = 67
        eniResponsibilityTitle = 68
        eniEditProductionLibrary = 69
        eniEditProductionLetter = 70
        eniEditProductionRuleLibrary = 71
        eniEditScheduleResource = 72
        eniEditProcurementType = 73
        eniEditResponsibilityTitle = 74
        eniEditScheduleWorkingGroup = 75
        eniProductionRuleRows = 76
        eniTypeCategory = 77
        eniCostCategory = 78
        eniAddressArea = 79
        eniSelectLetterExportFile = 80
        ' Older names of the same forms, as clsUILoadPage and a few pages still use them.
        enAcceptedOffer = eniEditLibrarySection
        enAddressArea = eniAddressArea
        ''' <summary>
        ''' An alias takes the value of the member it names, so enArea and eniArea are both 10. A
        ''' Select Case listing both as separate Case labels would only ever run the first.
        ''' </summary>
        enArea = eniArea
        enAreaGroups = eniAreaGroup
        enAssignment = eniAssignment
        enBackupSecurityKey = eniBackupSecurityKey
        enBatchOperation = eniECEBatch
        enCompanyEdit = eniEditArea
        enCostCategory = eniCostCategory
        enCostLibrary = eniEditLibraryType
        enEditTenderOtherBatch = eniEditTenderOtherBatch
        enExecution = eniCostType
        enHPTBW = eniUserRights
        enKeyQuantities = eniKeyQuantities
        enLibrarySections = eniLibrarySections
        enLibraryType = eniLibraryType
        enManSocExpenses = eniManSocExpences
        enOwner = eniSelectLogin
        enProject = eniEditCostType
        enProjectDefaultValues = eniProjectDefaultValues
        enProjectGroupB1 = eniSelectMaintenanceInformation
        enProjectGroupB2 = eniSelectBackUpFile
        enProjectGroupBB = eniMaintenanceBackUp
        enProjectGroupLE = eniSelectLetterExportFile
        enProjectGroups = eniProjectGroup
        enProjectReferences = eniEditStandardCandidate
        enQMMaintainCalculations = eniQMMaintainProjectCalculations
        enQMMaintainProjectLocations = eniQMMaintainProjectLocations
        enQMPBrowser = eniQMProjectBrowser
        enQMPBrowserCalculations = eniQMUpdateProjectCalculations
        enQMPBrowserLocations = eniQMUpdateProjectLocations
        enQMPBrowserProperties = eniQMUpdateProjectProperties
        enQMPBrowserUpdate = eniQMUpdateProjectBrowser
        enQuestion = eniQuestion
        enReportGroups = eniYleReportHeading
        enResourceArchitectureType = eniExecutionType
        enResourceAreaType = eniStructureTypeVariable
        enResourceBuildingType = eniEditBuildingType
        enResourceDefaultValues = eniResourceDefaultValues
        enResourceFinancingType = eniFinancingType
        enResourceProjectType = eniProjectType
        enResourceReference = eniBuildingTypes
        enResourceReference1 = eniEditStandardProject
        enResourceReference2 = eniStandardProjects
        enResourceUpdateRule = eniResourceUpdateRule
        enSelectProject = eniSelectProject
        enStandardCandidate = eniStandardCandidate
        enStandardCandidateAreaPercents = eniAreaPercent
        enTCMSettingsData = eniTCMSettings
        enTenderOtherBatch = eniTenderOtherBatch
        enTypeCategory = eniTypeCategory
        enUpdateReportLines = eniUpdateProjectReportHeaders
        ''' <summary>
        ''' These eni-prefixed aliases work the same way: eniStart equals eniStartPage, which is 1.
        ''' </summary>
        eniCompanyPage = eniCompany
        eniDRAROVOSettings = eniTCMSettings
        eniGroups = eniGroupPage
        eniProjectPassword = eniQMProjectPassword
        eniQMUpdateProjectPropertiesPage = eniQMUpdateProjectProperties
        eniQuestionForm = eniQuestion
        eniStart = eniStartPage
        eniProductionLibraryType = eniProductionLibrary
    End Enum

    ''' <summary>
    ''' No explicit values are given, so pniNimikkeisto is 0 and pniYhteenvetoMalli is 1.
    ''' </summary>
    Public Enum pnuSelectMaintenanceType As Short
        pniNimikkeisto
        pniYhteenvetoMalli
    End Enum

    Public Enum enuNimikkeistoTyyppi As Short
        enuNormaali = 0
        enuRakennusosalaskelma = 1
        ''' <summary>
        ''' This is an alias of enuNormaali, so both are 0, and 1 is the only value that differs.
        ''' </summary>
        enuLaskelma = enuNormaali
    End Enum

    Public Enum pnuKayttoLiittymaAsetus
        eniRAPKaytaSuoriteIlmoitusValilehtea = 1
        eniRAPKaytaSuunnitelmaValilehtea = 2
    End Enum

    ''' <summary>
    ''' Only the first member is numbered and the rest count up to 1, 2 and 3. Reordering the lines
    ''' would change the values that are stored or compared.
    ''' </summary>
    Public Enum pnuEditointiTila As Short
        pniEditointiTilaKatselu = 0
        pniEditointiTilaLisays
        pniEditointiTilaMuutos
        pniEditointiTilaPoisto
    End Enum

    Public Enum pnuFormConfirm As Short
        enuNoConfirm = 0
        enuConfirm = 1
    End Enum

    Public Enum pnuVirheNro
        enuInputTyhja = -999999
        enuSQLUpdatePaivitettyjaNolla = -999998
        enuYleinenVirhe = -999997
        enuHaettavaaTietuettaEiEnaanLoydy = -999997
    End Enum

    Public Enum pnuMuutErat As Short
        eniEiKayteta = 0
        eniLuku = 1
        eniProsenttiluku = 2
    End Enum

    Public Enum pnuProjectSearchType As Short
        enuNumber = 0
        enuName = 1
        enuActive = 2
    End Enum

    Public Enum pnuAppMode As Short
        enuTCM = 0
        enuQM = 1
    End Enum

    ''' <summary>
    ''' Levels rise from 0 to 3, so numeric comparisons such as &gt;= follow the order.
    ''' pnuProjectGroupRights below uses the same numbers, with enuManage at 3 where this enum has
    ''' enuControl.
    ''' </summary>
    Public Enum pnuProjektiRyhmaOikeusTaso As Short
        enuNoRights = 0
        enuRead = 1
        enuWrite = 2
        enuControl = 3
    End Enum

    Public Enum pnuNimikkeistoryhmaCoverGroup As Short
        enuEiKatetta = 0
        enuRakennusTekniikka = 1
        enuTaloTekniikka = 2
    End Enum
    Public Enum enuUpdateOtherType
        eniYleHankeTyyppi = 0
        eniYleRahoitusMuoto = 1
        eniYleToteutusMuoto = 2
        eniYleRakenneMitta = 3
        eniYleTehtava = 4
        eniYleReportHeading = 5
        eniYleYritys = 6
        eniYleProjektiRyhma = 7
        eniYleLaajuustieto = 8
        eniYleAreaGroup = 9
        eniYleAreaGroupCorrection = 10
        eniYleTypeCategory = 11
        eniYleCostCategory = 12
        eniYleAddressArea = 13
    End Enum


    ''' <summary>
    ''' pniPROJECTREAD and pniPROJECTWRITE count on to 1 and 2. pniDisallowFinancing is an alias
    ''' that also equals 2, so it cannot be told apart from pniPROJECTWRITE by value.
    ''' </summary>
    Public Enum pnuProjectRights
        pniPROJECTNORIGHTS = 0
        pniPROJECTREAD
        pniPROJECTWRITE
        pniDisallowFinancing = pniPROJECTWRITE
    End Enum

    ''' <summary>
    ''' Implicit numbering gives 0 through 3, matching pnuProjektiRyhmaOikeusTaso value for value. A
    ''' conversion between the two therefore maps enuControl to enuManage.
    ''' </summary>
    Public Enum pnuProjectGroupRights
        enuNoRights = 0
        enuRead
        enuWrite
        enuManage
    End Enum

    Public Enum pnuQuestionFormMode
        pniPROJECTDELETE = 0
    End Enum

    Public Enum pnuMainHeading
        eniSystemAdministration = 0
        eniClassificationSystems = 1
        eniProjects = 2
    End Enum

    ''' <summary>
    ''' pniVarmuuskopiointi and pniAlueKertoimet have no explicit value, so they continue at 6 and
    ''' 7.
    ''' </summary>
    Public Enum pnuGroupType
        pniPerusAsetukset = 0
        pniNimikkeistot = 1
        pniOletusArvot = 2
        pniTuoterakenteet = 3
        pniOsapuolet = 4
        pniLuokittelut = 5
        pniVarmuuskopiointi
        pniAlueKertoimet
    End Enum

    ''' <summary>
    ''' This enum is Integer-backed, unlike the Short enums around it. Each value from 0 to 7 is
    ''' explicit, so reordering the lines keeps the numbers.
    ''' </summary>
    Public Enum pnuOhjelmaMoodi As Integer
        eniTarjousLaskentaEE = 0
        eniTavoiteLaskenta = 1
        eniTarkkailuLaskenta = 2
        eniVaKuMan = 3  'Vain Varainkäyttö, Kunnossapito ja Maankäyttö (Resurssin erä on 0)
        eniTarjousLaskentaLight = 4
        eniTarjousLaskentaSE = 5
        eniTarjousLaskentaROL = 6
        eniTarjousInternational = 7
    End Enum


    ''' <summary>
    ''' Friend limits this nested class to the same assembly. Its one constant is a string literal
    ''' compiled into each caller.
    ''' </summary>
    Friend Class clsBConstCustomerField
        Public Const VMY_EXPRESSPROJECT As String = "enuAKPROJLinked"
    End Class


    ''' <summary>
    ''' The Short vType is compared against the Short-backed LetterLibraryType, so vType = 3 matches
    ''' Budget and returns the LIBRARYTYPE_BUDGET resource text. The generated resource class looks
    ''' that text up for the current UI culture. Undefined (0) and any number outside 1 to 3 fall to
    ''' Case Else, which sets nothing.
    ''' </summary>
    Public Shared Function ReturnProductionLibraryTypeAsString(ByVal vType As Short) As String

        ' This is set first so that every path, including Case Else, returns String.Empty rather
        ' than Nothing.
        ReturnProductionLibraryTypeAsString = String.Empty

        Select Case vType

            Case LetterLibraryType.Budget
                ReturnProductionLibraryTypeAsString = Global.GalteDor.Resources.Resource.LIBRARYTYPE_BUDGET
            Case LetterLibraryType.Scheduling
                ReturnProductionLibraryTypeAsString = Global.GalteDor.Resources.Resource.LIBRARYTYPE_SCHEDULE
            Case LetterLibraryType.Procurement
                ReturnProductionLibraryTypeAsString = Global.GalteDor.Resources.Resource.LIBRARYTYPE_PROCUREMENT
            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Base values 1, 2 and 4 are separate bits, so they can be combined with Or and tested with
    ''' And. The last three names are aliases; for example, eniResNo equals eniYlePanosHinnasto_ID,
    ''' which is 2.
    ''' </summary>
    Public Enum enuYlePanosHinnastonPaivitysTapa
        eniYlePanosHinnasto_OmaTunnus = 1
        eniYlePanosHinnasto_ID = 2
        eniKustannusLajiYhdistelma = 4
        eniOwnCode = eniYlePanosHinnasto_OmaTunnus
        eniResNo = eniYlePanosHinnasto_ID
        eniBandResGroupType = eniKustannusLajiYhdistelma
    End Enum

    ''' <summary>
    ''' Each member is one bit, so Nimikkeisto Or Hanketyyppi gives 5, and (value And Ryhma)
    ''' &lt;&gt; 0 tests a single option. KaikkiKopioitavat is 255, the sum of all eight bits from 1
    ''' to 128, so it selects every option.
    ''' </summary>
    Public Enum enuKUAKopioiYleiset
        Nimikkeisto = 1
        YlePanoshinnasto = 2
        Hanketyyppi = 4
        Ryhma = 8
        RakennusTyyppi = 16
        Yhteenvetomalli = 32
        Muut = 64
        Vastaavuustaulukko = 128
        KaikkiKopioitavat = 255
    End Enum

    ''' <summary>
    ''' The Short backing matches the vType parameter of ReturnProductionLibraryTypeAsString.
    ''' Scheduling, Procurement and Budget count on from Undefined as 1, 2 and 3, so inserting a
    ''' member before Budget would shift the values that function maps.
    ''' </summary>
    Public Enum LetterLibraryType As Short
        Undefined = 0
        Scheduling
        Procurement
        Budget
    End Enum

End Class
End Namespace
