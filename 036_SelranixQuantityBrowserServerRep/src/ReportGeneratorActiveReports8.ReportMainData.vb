' Fetches the row collection that GenerateReport binds as the report's data source, choosing the
' ReportQuery call by report ID. T100 and T120 share the budget query. H100 and H200 share the
' procurement query. An unlisted ID returns Nothing, which makes GenerateReport skip rendering.
Imports Selranix.QuantityBrowser.Server.Model


Partial Public Class ReportGeneratorActiveReports8
    Private Function GetReportMainData(ByVal voReportInfo As ReportInfo,
                                       voApp As Bus.QBWebAppBus) As IEnumerable
        Dim returnValueBudget As List(Of BudgetLetterWithClassificationSystem)
        Dim returnValueLetterComponent As List(Of LetterComponent)
        Dim returnValueIsProcurement As List(Of ProcurementLetterWithDetails)

        Dim query = New ReportQuery
        Dim returnValue As IEnumerable = Nothing

        Select Case voReportInfo.ReportID
            Case "T100", "T120"
                returnValueBudget = query.GetBudgetReportData(voApp, voReportInfo.CriteriaList).ReturnValue
                returnValue = returnValueBudget
            Case "T110"
                returnValueLetterComponent = query.GetBudgetComponentReportData(voApp, voReportInfo.CriteriaList).ReturnValue
                returnValue = returnValueLetterComponent
            Case "H200", "H100"

                ' The third argument is the inverse of the hide-cost-classes criterion, so cost
                ' classes are fetched only when they will be shown.
                returnValueIsProcurement = query.GetProcurementLetters(voApp, voReportInfo.CriteriaList, Not ReportQuery.GetHideCostClassesCriteriaValue(voReportInfo.CriteriaList)).ReturnValue
                returnValue = returnValueIsProcurement
        End Select


        Return returnValue
    End Function

End Class
