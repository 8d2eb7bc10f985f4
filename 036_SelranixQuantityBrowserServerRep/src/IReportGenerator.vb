Imports Selranix.QuantityBrowser.Server.Bus
Imports Selranix.QuantityBrowser.Server.Bus.Misc
''' <summary>
''' Implemented per report type. GenerateReport receives report info, the application bus, the
''' licence holder and a target file path, and returns a GeneratedReport.
''' </summary>
Public Interface IReportGenerator

       ''' <summary>
       ''' Generates the Report.
       ''' </summary>
       ''' <param name="voReportInfo">Report information.</param>
       ''' <param name="voApp">The Application bus.</param>
       ''' <param name="filePath"> The path to the file to be generated.</param>
       Function GenerateReport(voReportInfo As ReportInfo, voApp As QBWebAppBus, licenseHolder As String, ByVal filePath As String) As GeneratedReport

End Interface
