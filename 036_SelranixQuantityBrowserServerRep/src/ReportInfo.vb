Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Server

''' <summary>
''' A report of the report list (BudgetReports.xml, ProcurementReports.xml) with its criteria. The
''' client mirror is Server.Report.ReportInfo.
''' </summary>
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
Public Class ReportInfo

    <DataMember(), Key()>
    Public Property ReportID As String

    <DataMember()>
    Public Property Name As String

    <DataMember()>
    Public Property ReportFile As String

    ''' <summary>
    ''' The criteria whose ReportID is this report's ReportID.
    ''' </summary>
    <Include(), Association("ReportInfo_Criteria", "ReportID", "ReportID")>
    Public Property CriteriaList As EntityCollection(Of ReportCriteria) = New EntityCollection(Of ReportCriteria)

End Class
