Option Explicit On

Namespace Admin
''' <summary>
''' The rest of clsBtyypit: the keys under which pages store and read their parameters in
''' clsUIParameters (each is the number of the form that reads them, under the name its caller uses),
''' and the remaining constants the pages name.
''' </summary>
Partial Public Class clsBtyypit

    Public Enum enuCTFParam
        eniYleTypeCategory = enuKontrolliLomakeTyyppi.eniTypeCategory
        eniSelectLetterExportFile = enuKontrolliLomakeTyyppi.eniSelectLetterExportFile
        eniProductionLetter = enuKontrolliLomakeTyyppi.eniProductionLetter
    End Enum

    Public Enum enuKontrolliPaneeliTyyppi
        eniSelectProject = enuKontrolliLomakeTyyppi.eniSelectProject
        eniEditStandardProject = enuKontrolliLomakeTyyppi.eniEditStandardProject
        eniEditStandardCandidate = enuKontrolliLomakeTyyppi.eniEditStandardCandidate
    End Enum

    Public Enum pnuViewStatet
        eniExecutionType = enuKontrolliLomakeTyyppi.eniExecutionType
        eniEditTenderOtherBatch = enuKontrolliLomakeTyyppi.eniEditTenderOtherBatch
    End Enum

    Public Enum pnuPageCTFType
        eniSelectLogin = enuKontrolliLomakeTyyppi.eniSelectLogin
        eniSelectMaintenanceType = enuKontrolliLomakeTyyppi.eniSelectMaintenanceInformation
    End Enum

    Public Enum pnuCTFComponents
        eniCompany = enuKontrolliLomakeTyyppi.eniCompany
        eniCostCategory = enuKontrolliLomakeTyyppi.eniCostCategory
    End Enum

    Public Enum enuPageType
        eniEditStandardProject = enuKontrolliLomakeTyyppi.eniEditStandardProject
    End Enum

    Public Enum enuCtfParamTyypit
        Area_percent = enuKontrolliLomakeTyyppi.eniAreaPercent
        Assignment = enuKontrolliLomakeTyyppi.eniAssignment
    End Enum

    Public Enum enuCTyyppi
        enCEditProductionRuleLibrary = enuKontrolliLomakeTyyppi.eniEditProductionRuleLibrary
        enCProductionRuleRows = enuKontrolliLomakeTyyppi.eniProductionRuleRows
    End Enum

    Public Enum pnuParamSivutTyyppi
        enuUIGroup = enuKontrolliLomakeTyyppi.eniGroupPage
    End Enum

    ''' <summary>The user form reads what clsUILoadPage.EditLoginPageLataa stores (form eniUser).</summary>
    Public Enum pnuComponent
        eniEditLogin = enuKontrolliLomakeTyyppi.eniUser
    End Enum

    Public Enum pniUIFormit
        eniArea = enuKontrolliLomakeTyyppi.eniArea
    End Enum

    Public Enum pniParamType
        eniAddLogin = enuKontrolliLomakeTyyppi.eniEditLogin
    End Enum

    ''' <summary>The cost type list reads what clsUILoadPage.CostTypePageLataa stores.</summary>
    Public Enum enuSivuTyyppi
        enuLibraryType = enuKontrolliLomakeTyyppi.eniCostType
    End Enum

    Public Enum enuParametriSivuTyyppi
        eniManSocExpences = enuKontrolliLomakeTyyppi.eniManSocExpences
    End Enum

    Public Enum enuLibraryType
        eniKeyQuantities = enuKontrolliLomakeTyyppi.eniKeyQuantities
    End Enum

    Public Enum enuFormCTFType
        eniAddressArea = enuKontrolliLomakeTyyppi.eniAddressArea
    End Enum

    Public Enum knuLomakeTyyppi
        eniCtfMaintenanceBackUpNumber = enuKontrolliLomakeTyyppi.eniMaintenanceBackUp
    End Enum

    ''' <summary>Slot indexes of clsUIParameters (the first slot).</summary>
    Public Enum pnuKielikoodit
        pniFI = 0
    End Enum

    Public Enum enuNimikeKoodi
        eniAlku = 0
    End Enum

    Public Enum pnuHyppyBoolean
        eniFalse = 0
        eniTrue = -1
    End Enum

    Public Enum pnuTyyppiDatabaseType
        enuSQLServer = SBWebDb.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer
    End Enum

    Public Enum pnuTyyppiDBS
        enuMSSQLServer = SBWebDb.pnuDBMS.SQLServer
    End Enum

    ''' <summary>Production rule libraries by letter library type (LetterLibraryType).</summary>
    Public Enum enuYleNimikkeistoIDTyypit As Short
        intLetterLibraryType_ProductionRuleLibrary = LetterLibraryType.Scheduling
        intLetterItemsType_ProductionRuleLibrary = LetterLibraryType.Procurement
        intExceptionsType_ProductionRuleLibrary = LetterLibraryType.Budget
    End Enum

    ''' <summary>Project group right levels as the user report writes them (pnuProjektiRyhmaOikeusTaso).</summary>
    Public Enum enuGroupRights As Short
        GR_CONSULTANT = pnuProjektiRyhmaOikeusTaso.enuRead
        GR_MODIFIER = pnuProjektiRyhmaOikeusTaso.enuWrite
        GR_ADMIN = pnuProjektiRyhmaOikeusTaso.enuControl
    End Enum

    ''' <summary>
    ''' What a backup or restore of the admin data copies; single bits, combined by adding.
    ''' </summary>
    Public Enum knuTiedostonKuljetusKuaVKmuut As Short
        CopyAdminNone = 0
        CopyItemLibrary = 1
        CopyGeneralPhases = 2
        CopyProjectTypes = 4
        CopyGroups = 8
        CopyConstructionType = 16
        CopyLayoutModels = 32
        CopyMainHeadings = 64
        CopyAdminAll = 127
    End Enum

    ''' <summary>Project access levels as the project properties page names them (pnuProjectRights).</summary>
    Public Enum pnuProjectAccessRight
        enuNA = pnuProjectRights.pniPROJECTNORIGHTS
        enuRead = pnuProjectRights.pniPROJECTREAD
        enuReadAndWrite = pnuProjectRights.pniPROJECTWRITE
    End Enum

    ''' <summary>Login types as the login list shows them (the Type column of dsLogins.Logins).</summary>
    Public Enum enuLoginType As Short
        enNTUser = dsLogins.LoginsRow.enuType.NTUser
        enNTGroup = dsLogins.LoginsRow.enuType.NTGroup
        enSQLAuth = dsLogins.LoginsRow.enuType.SqlLogin
    End Enum

End Class
End Namespace
