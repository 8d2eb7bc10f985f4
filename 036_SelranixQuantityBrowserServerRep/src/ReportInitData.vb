''' <summary>
''' Header data of the budget reports T100, T110 and T120. Budget rows carry 13 cost class sums
''' and 5 hour sums by position, the next position being the "Other" column.
''' </summary>
Public Class BudgetReportInitData
    Inherits ReportInitDataBase

    Public Overrides ReadOnly Property MaxCostClassColumns As Integer
        Get
            Return 14
        End Get
    End Property

    Public Overrides ReadOnly Property MaxCostClassHourColumns As Integer
        Get
            Return 6
        End Get
    End Property
End Class

''' <summary>
''' Header data of the letter component report T110.
''' </summary>
Public Class BudgetReportInitDataT110
    Inherits BudgetReportInitData

    ''' <summary>
    ''' Unit prices are printed (criterion cidPricePerUnit).
    ''' </summary>
    Public Property ShowUnitPrices As Boolean
End Class

''' <summary>
''' Header data of the procurement reports H100 and H200. Procurement rows carry 4 cost class sums
''' by position, the fifth being the "Other" column.
''' </summary>
Public Class ProcurementReportInitData
    Inherits ReportInitDataBase

    ''' <summary>
    ''' Layout of the cost item rows sub-report.
    ''' </summary>
    Public Property CostItemRowsSubReportFilePath As String

    ''' <summary>
    ''' The layout adds the cost class columns (H200).
    ''' </summary>
    Public Property CreateCostClassColumns As Boolean

    Public Overrides ReadOnly Property MaxCostClassColumns As Integer
        Get
            Return 5
        End Get
    End Property
End Class

''' <summary>
''' Header data of the procurement report H100, which can show cost item rows and the precursive
''' plan of each letter.
''' </summary>
Public Class ProcurementReportInitDataH100
    Inherits ProcurementReportInitData

    ''' <summary>
    ''' Layout of the precursive plan sub-report.
    ''' </summary>
    Public Property PrecursivePlanRowsSubReportFilePath As String

    ''' <summary>
    ''' Cost item rows are shown (criterion cidShowDetails).
    ''' </summary>
    Public Property ShowCostClassRows As Boolean

    ''' <summary>
    ''' Plan and memo are shown (criterion cidShowPlan).
    ''' </summary>
    Public Property ShowPlanAndMemo As Boolean
End Class
