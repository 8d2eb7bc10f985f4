''' <summary>
''' Holds shared string constants for the production reports, where each report pairs a name for the
''' resource path with the data source name it binds to, plus one parameter key.
''' </summary>
Public Class ReportConsts

#Region "Constants"
    ''' <summary>
    ''' {0} takes a report name, e.g. SCHEDULE_REPORT_NAME gives ".../Production/rptSchedule.igr".
    ''' </summary>
    Public Const REPORT_PATH_PRODUCTION As String = "/Selranix.QuantityBrowser.AppMain;component/AppUI/Reports/Production/{0}.igr"

    Public Const SCHEDULE_REPORT_NAME As String = "rptSchedule"
    Public Const SCHEDULE_REPORT_DATASOURCE As String = "ScheduleLetter"

    Public Const PROCUREMENT_REPORT_NAME As String = "rptProcurement"
    Public Const PROCUREMENT_REPORT_DATASOURCE As String = "ProcurementLetter"

    ''' <summary>
    ''' Unlike the other entries, only a data source name is defined here, with no matching report
    ''' name.
    ''' </summary>
    Public Const PROJECTINFO_REPORT_DATASOURCE As String = "BudgetProjectInfo"

    Public Const BUDGET_REPORT_NAME As String = "rptBudget"
    Public Const BUDGET_REPORT_DATASOURCE As String = "BudgetLetter"

    Public Const PARAM_CURRENCY As String = "CURRENCY"

#End Region

End Class
