' Test implementation of the report generator. It ignores every argument and always runs the fixed
' TestReport layout, then serializes the rendered document into the returned byte array in the
' same way as the real generator.
Imports Selranix.QuantityBrowser.Server.Model
Imports System.IO

Public Class ReportGeneratorActiveReports8Test
    Implements IReportGenerator

    Public Function GenerateReport(ByVal voReportInfo As ReportInfo, voApp As Bus.QBWebAppBus, ByVal licenseHolder As String, filePath As String) As GeneratedReport Implements IReportGenerator.GenerateReport
        Dim voGeneratedReport As New GeneratedReport

        Dim report As GrapeCity.ActiveReports.SectionReport = New TestReport
        If report IsNot Nothing Then
            report.Run()
            Using memoryStream = New IO.MemoryStream()
                ' Save the document to the stream.
                report.Document.Save(memoryStream)
                memoryStream.Flush()
                ' The stream is rewound, but ToArray copies the whole buffer no matter where the
                ' position is.
                memoryStream.Position = 0
                'Put to serialization object
                voGeneratedReport.ReportContent = memoryStream.ToArray()
            End Using
        Else
            voGeneratedReport.ReportContent = New Byte() {}

        End If

        Return voGeneratedReport


    End Function

End Class
