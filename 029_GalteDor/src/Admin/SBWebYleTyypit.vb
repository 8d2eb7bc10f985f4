' Gathers shared constants and enums for the Admin web pages: session-state key names, the text
' and value pairs for the empty and "all" choices in combo boxes, form integer constants,
' application error numbers, and editing and database-operation modes. The library-type and
' production-library enums take their values from clsBtyypit, so their numbers match those enums
' and can be cast between them.
Imports TalnotecCommonLib.SBCommonYleTyypit

Namespace Admin
Public Class SBWebYleTyypit
    Public Const MY_SESSION_APP As String = "MY_SESSION_APP"
    Public Const MY_SESSION_PUOBSERVER As String = "MY_SESSION_PUOBSERVER"
    Public Const MY_SESSION_PUOUI As String = "MY_SESSION_PUOUI"

    Public Const MYCO_TYHJATEKSTICOMBOSSA As String = "<Ei valintaa>"
    ''' <summary>
    ''' The empty and "all" entries each pair a display text with a distinct value string, so a
    ''' selected value tells them apart.
    ''' </summary>
    Public Const MYCO_TYHJAVALUECOMBOSSA As String = "-1"
    Public Const MYCO_KAIKKITEKSTICOMBOSSA As String = "- kaikki -"
    Public Const MYCO_KAIKKIVALUECOMBOSSA As String = "-99999999"

    Public Const VMY_KRYPTAUS_SALASANA As String = "<encryption-password>"

    Public Const MYFORM_KONTROLLILOMAKELEVEYS As Integer = 705
    Public Const MYFORM_CAP1 As Integer = 20

    Public Enum pnuParametriSivuOsoite As Integer
        eniNormal
        eniNewWindow
    End Enum

    Public Enum pnuVirheNro As Integer
        ' oman sovelluksen virhenumerot
        enuInputTyhja = -999999
        ''' <summary>
        ''' enuYleinenVirhe and enuHaettavaaTietuettaEiEnaanLoydy both equal -999997, so a check on
        ''' the number matches either member.
        ''' </summary>
        enuSQLUpdatePaivitettyjaNolla = -999998
        enuYleinenVirhe = -999997
        enuHaettavaaTietuettaEiEnaanLoydy = -999997
        enuInformation = -999996

    End Enum

    Public Enum pnuEditointiTila As Integer
        pniEditointiTilaKatselu
        pniEditointiTilaLisays
        pniEditointiTilaMuutos
        pniEditointiTilaPoisto
    End Enum

    Public Enum pnuDataBaseOperation As Short
        ''' <summary>
        ''' Declared As Short, with values 0 through 4 in this order, starting with the no-operation
        ''' member.
        ''' </summary>
        pniDataBaseOperationNothing
        pniDataBaseOperationInsert
        pniDataBaseOperationUpdate
        pniDataBaseOperationDelete
        pniDataBaseOperationGet
    End Enum
    ''' <summary>Classification system types (YleNimikkeisto.Tyyppi), as clsBtyypit.enuNimikkeistoTyyppi.</summary>
    Public Enum pnuLibraryTypeTypes As Short
        pniLibraryTypeTypeNormal = clsBtyypit.enuNimikkeistoTyyppi.enuNormaali
        pniLibraryTypeTypeEce = clsBtyypit.enuNimikkeistoTyyppi.enuRakennusosalaskelma
    End Enum

    ''' <summary>Production (letter) library types, as clsBtyypit.LetterLibraryType.</summary>
    Public Enum pnuProductionLibrary As Short
        enuPRODTYPE_COMMON = clsBtyypit.LetterLibraryType.Scheduling
        enuPRODTYPE_EPISODES = clsBtyypit.LetterLibraryType.Procurement
        enuPRODTYPE_PLANT = clsBtyypit.LetterLibraryType.Budget
    End Enum

End Class
End Namespace
