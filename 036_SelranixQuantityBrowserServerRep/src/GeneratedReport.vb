Imports System.Runtime.Serialization

''' <summary>
''' The rendered report document (ActiveReports Document.Save) as bytes. The client mirror is
''' Server.Report.GeneratedReport.
''' </summary>
<DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Report")>
Public Class GeneratedReport

    <DataMember()>
    Public Property ReportContent As Byte()

End Class
