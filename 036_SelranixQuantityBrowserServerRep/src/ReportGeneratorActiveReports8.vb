' Builds the settings object that the layout reads as "InitData" and that ReportHelper also
' receives. It first creates the init-data type that fits the report ID and fills that type's own
' flags from the criteria. Then it fills the header fields shared by every type: project name,
' company, user, last change date and currency. Last, it hands over the criteria list. The shared
' part runs after the Select, so the object must already exist by then.
Imports Selranix.QuantityBrowser.Server.Model


Partial Public Class ReportGeneratorActiveReports8
    Private Function GetReportInitData(ByVal voReportInfo As ReportInfo, voApp As Bus.QBWebAppBus,
                                       ByVal licenseHolder As String,
                                       ByVal reportFolder As String) As ReportInitDataBase
        Dim reportInitData As ReportInitDataBase = Nothing
        Dim budgetProjectInfo As Model.BudgetProjectInfo = Nothing
        Select Case voReportInfo.ReportID
            Case "T100"
                reportInitData = New BudgetReportInitData()
            Case "T110"
                Dim reportInitData110 = New BudgetReportInitDataT110()
                reportInitData110.ShowUnitPrices = ReportQuery.GetShowUnitPricesCriteriaValue(voReportInfo.CriteriaList)
                reportInitData = reportInitData110

            Case "T120"
                reportInitData = New BudgetReportInitData()
            Case "H200"
                Dim procurementReportInitData As ProcurementReportInitData = New ProcurementReportInitData()
                ' Both procurement reports load their cost-item subreport layout from the same
                ' folder as the main layout, so the folder needs a trailing separator.
                procurementReportInitData.CostItemRowsSubReportFilePath = reportFolder & "ProcurementCostItemRowsSubReport.rpx"
                procurementReportInitData.CreateCostClassColumns = True
                reportInitData = procurementReportInitData
            Case "H100"
                Dim reportInitDataH100 = New ProcurementReportInitDataH100()
                reportInitDataH100.CostItemRowsSubReportFilePath = reportFolder & "ProcurementCostItemRowsSubReport.rpx"
                reportInitDataH100.CreateCostClassColumns = False
                reportInitDataH100.PrecursivePlanRowsSubReportFilePath = reportFolder & "ProcurementPrecursivePlanSubReport.rpx"
                ' These two criteria are the same ones GetReportFilePath tests to choose between
                ' the full and the reduced H100 layout.
                reportInitDataH100.ShowCostClassRows = ReportQuery.GetReportCriteriaValueBool(voReportInfo.CriteriaList, "cidShowDetails")
                reportInitDataH100.ShowPlanAndMemo = ReportQuery.GetReportCriteriaValueBool(voReportInfo.CriteriaList, "cidShowPlan")
                reportInitData = reportInitDataH100
        End Select
        reportInitData.HideCostClasses = ReportQuery.GetHideCostClassesCriteriaValue(voReportInfo.CriteriaList)

        budgetProjectInfo = ReportQuery.GetProjectInfo(voApp, voReportInfo.CriteriaList)
        ' Nothing as the length means the header name is not truncated.
        reportInitData.ProjectName = ReportGeneratorActiveReports8.ReturnProjectNameForHeader(budgetProjectInfo, Nothing)
        reportInitData.CompanyName = licenseHolder
        ' The customer name is the user name of the data source, not a value taken from the
        ' criteria.
        reportInitData.CustomerName = voApp.DataDB.SourceProperties.UserName
        reportInitData.ChangeDate = ReportQuery.GetLastBudgetChangeDate(voApp, voReportInfo.CriteriaList).ReturnValue
        reportInitData.ProjectCalculationCurrency = budgetProjectInfo.CalculationCurrency
        reportInitData.SetCriteriaList(voApp, voReportInfo.CriteriaList, "")

        Return reportInitData

    End Function

End Class
