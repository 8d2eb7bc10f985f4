Option Explicit On

Namespace Admin
''' <summary>
''' The rest of clsUIParameters: other names of the parameter keys (form numbers) that pages read
''' and store under.
''' </summary>
Partial Public Class clsUIParameters

    Public Enum enuCTFParamSivunNimi
        eniGroup = clsBtyypit.enuKontrolliLomakeTyyppi.eniGroupPage
        eniYleTyyppi = clsBtyypit.enuKontrolliLomakeTyyppi.eniFinancingType
    End Enum

    Public Enum uniCTFEnumParam
        eniCTFPramUpdateOther = clsBtyypit.enuKontrolliLomakeTyyppi.eniUpdateOther
        eniCTFPramYleReportHeading = clsBtyypit.enuKontrolliLomakeTyyppi.eniYleReportHeading
    End Enum

    Public Enum pnuRequestParameter
        pniParam03 = clsBtyypit.enuKontrolliLomakeTyyppi.eniEditLibrarySection
    End Enum

    Public Enum pniPageCode
        eniUserRights = clsBtyypit.enuKontrolliLomakeTyyppi.eniUserRights
    End Enum

    ''' <summary>The start page's parameters (clsUIStartPage) are kept under the start page's number.</summary>
    Public Class clsCommonTaskFormStart
        Public Enum Parametri
            TaskId = clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage
        End Enum
    End Class

End Class
End Namespace
