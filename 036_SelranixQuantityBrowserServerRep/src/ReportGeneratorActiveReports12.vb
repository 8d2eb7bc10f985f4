''' <summary>
''' The name the server's PrintReport uses for the ActiveReports generator.
''' </summary>
Public Class ReportGeneratorActiveReports12
    Inherits ReportGeneratorActiveReports8
End Class
