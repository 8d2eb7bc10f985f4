' Builds a report for the requested report ID with ActiveReports. It first gathers header and
' settings data, then picks the layout file, then fetches the row data. It loads the layout from
' the file, binds the rows, exposes helper objects to the layout, runs the report and serializes
' the rendered document into a byte array. GetReportInitData, GetReportFilePath and
' GetReportMainData live in the other parts of this partial class. ReturnProjectNameForHeader is
' the shared formatter that GetReportInitData uses for the header project name.
Imports Selranix.QuantityBrowser.Server.Bus.Misc
Imports Selranix.QuantityBrowser.Server.Model
Imports System.IO

Partial Public Class ReportGeneratorActiveReports8
    Implements IReportGenerator

    Public Function GenerateReport(ByVal voReportInfo As ReportInfo, voApp As Bus.QBWebAppBus, ByVal licenseHolder As String, reportFolder As String) As GeneratedReport Implements IReportGenerator.GenerateReport
        Dim strFilepath As String
        Dim reportInitData As ReportInitDataBase
        Dim voGeneratedReport As New GeneratedReport
        Dim reportData As IEnumerable
        Dim report As GrapeCity.ActiveReports.SectionReport


        reportInitData = GetReportInitData(voReportInfo, voApp, licenseHolder, reportFolder)


        strFilepath = GetReportFilePath(voReportInfo, reportFolder)
        reportData = GetReportMainData(voReportInfo, voApp)
        report = New GrapeCity.ActiveReports.SectionReport
        ' When there are no rows or no layout path, nothing is rendered and the returned
        ' GeneratedReport keeps its default ReportContent.
        If reportData IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(strFilepath) Then
            Using fs As FileStream = New FileStream(strFilepath, FileMode.Open, FileAccess.Read,
                                                    FileShare.Read)
                Using xmlr = Xml.XmlReader.Create(fs)
                    Try
                        report.LoadLayout(xmlr)
                        report.DataSource = reportData
                        ' Named items make these objects reachable by these names from scripts
                        ' inside the loaded layout.
                        report.AddNamedItem("ReportHelper", New ReportHelper(voApp, voReportInfo, reportInitData))
                        report.AddNamedItem("InitData", reportInitData)
                        report.Run()
                    Catch ex As Exception
                        Throw
                    End Try

                End Using
            End Using
            ' The document rendered by Run stays on the report after the file streams are closed,
            ' so it can still be saved here.
            Using memoryStream = New MemoryStream()
                ' Save the document to the stream.
                report.Document.Save(memoryStream)
                memoryStream.Flush()
                memoryStream.Position = 0
                'Put to serialization object
                voGeneratedReport.ReportContent = memoryStream.ToArray()
            End Using
        End If
        Return voGeneratedReport

    End Function

    ''' <summary>
    ''' Example: number "P1", version 3, name "Hall" gives "P1 ver 3 Hall" (13 chars), and vLength 6
    ''' cuts it to "P1 ver". Nothing leaves the text full length.
    ''' </summary>
    Public Shared Function ReturnProjectNameForHeader(voProject As Model.BudgetProjectInfo, vLength As Integer?) As String
        Dim returnValue As String

        returnValue = String.Format("{0} ver {1} {2}", voProject.ProjectNumber, voProject.Version, voProject.Name)
        If vLength.HasValue Then
            If returnValue.Length > vLength Then
                returnValue = returnValue.Substring(0, vLength.Value)
            End If
        End If
        Return returnValue
    End Function

End Class
