Imports Selranix.QuantityBrowser.Server.Bus
Imports System

''' <summary>
''' Report initialisation properties and format settings
''' </summary>
Public Class ReportInitDataBase
#Region "Properties"
''' <summary>
''' Project Name
''' </summary>
Public Property ProjectName As String

''' <summary>
''' Company Name
''' </summary>
Public Property CompanyName As String

''' <summary>
''' Customer Name
''' </summary>
Public Property CustomerName As String

''' <summary>
''' Currency used to make calculations
''' </summary>
Public Property ProjectCalculationCurrency As String

''' <summary>
''' Date last changed
''' </summary>
Public Property ChangeDate As Date

''' <summary>
''' Hide cost classes setting
''' </summary>
Public Property HideCostClasses As Boolean

''' <summary>
''' Itemize employer expenses setting
''' </summary>
Public Property ItemizeEmployerExpenses As Boolean

''' <summary>
''' Show subtotal level 2
''' </summary>
Public Property ShowSubtotalLevel2 As Boolean

''' <summary>
''' Show subtotal level 3
''' </summary>
Public Property ShowSubtotalLevel3 As Boolean

''' <summary>
''' Show subtotal level 4
''' </summary>
Public Property ShowSubtotalLevel4 As Boolean

''' <summary>
''' Report criteria names values
''' </summary>
Public Property CriteriaNamesAndValues As List(Of Tuple(Of String, String, String))

''' <summary>
''' Creates the list of report criteria names and values
''' </summary>
''' <param name="voApp">Current QBWebAppBus</param>
''' <param name="criteriaList">IEnumerable ReportCriteria</param>
''' <param name="language">Current language</param>
Public Overridable Sub SetCriteriaList(voApp As QBWebAppBus, criteriaList As IEnumerable(Of ReportCriteria), language As String)
' Create report criteria names and values
Me.CriteriaNamesAndValues = New List(Of Tuple(Of String, String, String))
' PriceAt criteria are left out. Each tuple holds the header, the display value and
' the criteria ID. The lookups still receive the full, unfiltered list.
For Each lcController As ReportCriteria In criteriaList.Where(Function(c1) c1.CriteriaType <> ReportCriteriaType.PriceAt)
Me.CriteriaNamesAndValues.Add(New Tuple(Of String, String, String)(ReportQuery.GetReportCriteriaHeader(criteriaList, lcController.ReportCriteriaID), ReportQuery.GetReportCriteriaDisplayValue(voApp, criteriaList, lcController.ReportCriteriaID, language), lcController.ReportCriteriaID))
Next
End Sub

Public Overridable ReadOnly Property CostClassFormatString As String
Get
' This pattern has no required digit, so zero formats as an empty string. Other
' values get thousands separators and are rounded to whole numbers.
Return "#,#"
End Get
End Property

Public Overridable ReadOnly Property CostClassSummaryFormatString As String
Get
Return "#,#"
End Get
End Property

Public Overridable ReadOnly Property CostClassUnitPriceFormatString As String
Get
' Positive and negative values share one pattern, so negatives print without a
' minus sign. Zero prints as a single space instead of 0.00.
Return "#,##0.00;#,##0.00; ; "
End Get
End Property

Public Overridable ReadOnly Property ShowCostClassHourUnitPrice As Boolean
Get
' Derived from the format string: an override that returns Nothing or an empty
' string hides the hour unit price.
Return Not String.IsNullOrEmpty(CostClassHourUnitPriceFormatString)
End Get
End Property

Public Overridable ReadOnly Property CostClassHourUnitPriceFormatString As String
Get
Return "#,##0.00;#,##0.00; ; "
End Get
End Property

Public Overridable ReadOnly Property MaxCostClassHourColumns As Integer
Get
Return 0
End Get
End Property

Public Overridable ReadOnly Property MaxCostClassColumns As Integer
Get
Return 0
End Get
End Property
#End Region
End Class
