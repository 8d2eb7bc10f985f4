Imports System.IO
Imports Selranix.QuantityBrowser.Server.Model
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Export.Excel.Section

''' <summary>
''' Turns a generated report document into a file of the asked export type ("PDF" or "Excel").
''' </summary>
Public Class ReportExporter

    Public Function Export(report As GeneratedReport, exportType As String) As RemoteFileInfo
        ' The stored bytes are loaded back into a section document, so either exporter below
        ' renders the same report that was generated.
        Dim document As New SectionDocument
        Using input As New MemoryStream(report.ReportContent)
            document.Load(input)
        End Using

        Dim result As New RemoteFileInfo
        Using output As New MemoryStream
            ' Matching ignores case, so "pdf", "Pdf" and "PDF" all take the PDF branch.
            Select Case exportType.ToUpperInvariant
                Case "PDF"
                    Dim pdf As New PdfExport
                    pdf.Export(document, output)
                    result.FileExtension = ".pdf"
                ' All three names produce the same Excel export and the extension ".xlsx".
                Case "EXCEL", "XLS", "XLSX"
                    Dim xls As New XlsExport
                    xls.Export(document, output)
                    result.FileExtension = ".xlsx"
                Case Else
                    ' Any other type throws here, so no file bytes are returned.
                    Throw New ArgumentException("Unknown export type: " & exportType, NameOf(exportType))
            End Select
            ' The bytes are copied out inside the Using block, before the stream is disposed.
            result.FileByteStream = output.ToArray
        End Using
        Return result
    End Function

End Class
