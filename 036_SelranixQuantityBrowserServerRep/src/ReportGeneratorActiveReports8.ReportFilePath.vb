' Builds the layout file path by appending a file name straight onto reportFolder, with no
' separator added, so the folder must already end with one. For example, T110 gives reportFolder &
' "BudgetT110.rpx". H100 uses the full layout when the plan or details criterion is set, otherwise
' the WithoutCostItems layout. An unlisted ID returns the bare folder.
Partial Public Class ReportGeneratorActiveReports8
    Private Function GetReportFilePath(ByVal reportInfo As ReportInfo, reportFolder As String) As String
        Dim returnValue As String

        returnValue = reportFolder

        Select Case reportInfo.ReportID
            Case "T100", "T110", "T120"
                returnValue &= "Budget" & reportInfo.ReportID & ".rpx"
            Case "H200"
                returnValue &= "Procurement" & reportInfo.ReportID & ".rpx"
            Case "H100"
                If ReportQuery.GetReportCriteriaValueBool(reportInfo.CriteriaList, "cidShowPlan") OrElse
                   ReportQuery.GetReportCriteriaValueBool(reportInfo.CriteriaList, "cidShowDetails") Then
                    returnValue &= "Procurement" & reportInfo.ReportID & ".rpx"
                Else
                    returnValue &= "Procurement" & reportInfo.ReportID & "WithoutCostItems.rpx"
                End If

        End Select
        Return returnValue
    End Function
End Class
