Imports System.Windows.Controls

''' <summary>
''' Builds a SaveFileDialog for a remote file, setting its default extension and a single file-type
''' filter chosen from that file's extension.
''' </summary>
Public Class SaveDialogHelper

    ''' <summary>
    ''' FileExtension must not be Nothing, because ToLower is called on it.
    ''' </summary>
    Public Shared Function CreateSaveFileDialogFromRemoteFileInfo(ByVal file As Server.Model.RemoteFileInfo) As SaveFileDialog
        Dim dialog As New SaveFileDialog()
        ' The default extension is the raw value, unlike the checks below, which compare a
        ' lowercased copy.
        dialog.DefaultExt = file.FileExtension

        ' Contains matches substrings in any case, so "TXT" or ".txt" also match. "xlsx" is tested
        ' before "xls" because any extension containing "xlsx" also contains "xls" and would
        ' otherwise get the *.xls filter.
        If (file.FileExtension.ToLower().Contains("txt")) Then
            ' Each filter is a single "description|pattern" pair, so the dialog offers exactly one
            ' file type.
            dialog.Filter = My.Resources.ProdStrings.TextFilesFilterDescription & "|*.txt"
        ElseIf (file.FileExtension.ToLower().Contains("pdf")) Then
            dialog.Filter = My.Resources.ProdStrings.PdfFilesFilterDescription & "|*.pdf"
        ElseIf (file.FileExtension.ToLower().Contains("xlsx")) Then
            dialog.Filter = My.Resources.ProdStrings.ExcelFilesFilterDescription & "|*.xlsx"
        ElseIf (file.FileExtension.ToLower().Contains("xls")) Then
            dialog.Filter = My.Resources.ProdStrings.ExcelFilesFilterDescription & "|*.xls"
        ElseIf (file.FileExtension.ToLower().Contains("xml")) Then
            dialog.Filter = My.Resources.ProdStrings.XmlFilesFilterDescription & "|*.xml"
        Else
            ' Other extensions build their own filter. For "csv" this gives "csv-tiedostot|*.csv".
            dialog.Filter = file.FileExtension & "-tiedostot|*." & file.FileExtension
        End If

        Return dialog
    End Function

End Class
