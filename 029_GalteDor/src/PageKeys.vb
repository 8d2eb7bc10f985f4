Option Explicit On

''' <summary>
''' Names that pages use for form numbers (the keys of clsUIParameters), message numbers and library
''' types, under the names their callers give them. Each is another name of a value in
''' Admin.clsBtyypit, so a page stores its parameters under the number of the form that reads them.
''' </summary>
Public Class MDBConst

    ''' <summary>The TYPE query value of the production library pages (clsBtyypit.LetterLibraryType).</summary>
    Public Enum TaskLibraryType As Short
        schedule = Admin.clsBtyypit.LetterLibraryType.Scheduling
        procurement = Admin.clsBtyypit.LetterLibraryType.Procurement
        cost = Admin.clsBtyypit.LetterLibraryType.Budget
    End Enum

    ''' <summary>The TYPE query value of the letter and rule pages (clsBtyypit.LetterLibraryType).</summary>
    Public Enum ProcurementOrSchedule As Short
        schedule = Admin.clsBtyypit.LetterLibraryType.Scheduling
        procurement = Admin.clsBtyypit.LetterLibraryType.Procurement
        cost = Admin.clsBtyypit.LetterLibraryType.Budget
    End Enum

End Class

Public Enum tcmPageCode
    YleLetter = Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniEditProductionLetter
End Enum

Public Class clsUICTFParameters
    Public Enum enuControlType
        eniProductionRuleLibrary = Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary
    End Enum
End Class

Public Enum pnuParametriSivuIdt
    pniLibrarySections = Admin.clsBtyypit.enuKontrolliLomakeTyyppi.eniLibrarySections
End Enum

''' <summary>The clsUIParameters slot of a page opened over another (the password page: clsUILoadPage stores it in slot 1).</summary>
Public Enum enuKtlLmk
    eniNone = 1
End Enum

''' <summary>Project right needed to delete a project (clsBtyypit.pnuProjectRights).</summary>
Public Enum enuLaskentaExtlOikeudet
    loMuutos = Admin.clsBtyypit.pnuProjectRights.pniPROJECTWRITE
End Enum

''' <summary>Message numbers that ctlSBErr shows as plain text (-999999, -999997) or as a notice in blue (-999996).</summary>
Public Enum te_DyvErrors As Long
    ePROCESS_CONTROL = -999996
End Enum

Public Enum enuSBErr As Long
    pniCheckFailed = Admin.clsBtyypit.pnuVirheNro.enuInputTyhja
End Enum

Public Enum SBWebYleError As Long
    pniCustomError = Admin.clsBtyypit.pnuVirheNro.enuYleinenVirhe
End Enum

Public Class clsBoGlobals
    Public Enum enuYleError As Long
        eniNotImplemented = Admin.clsBtyypit.pnuVirheNro.enuYleinenVirhe
    End Enum
End Class

Namespace Admin

    Public Class clsCTFCoreyleyspaikat
        Public Enum enuTCMUserControls
            ucEditProductionRule = clsBtyypit.enuKontrolliLomakeTyyppi.eniProductionRuleLibrary
        End Enum
    End Class

    Public Enum enuWebSivutyypit
        wstScheduleResource = clsBtyypit.enuKontrolliLomakeTyyppi.eniScheduleResource
    End Enum

End Namespace

''' <summary>The program whose calculation a QM project deletion removes (the project browser is the QM program).</summary>
Public Enum enuLaskennanTila
    eniLaskentaPoistettu = selranix.common.clsBTyypit.enuProjektiOhjelmaTyyppi.enuQuantityManager
End Enum

Public Enum enuLaskelmaTyyppi
    eniKirjausEnnuste = selranix.common.clsBTyypit.enuProjektiOhjelmaTyyppi.enuQuantityManager
End Enum
