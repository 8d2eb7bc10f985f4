' Copies the identifying fields (ID, number, version, name) from either of two server project info
' types into a common ProjectBasicData, and formats that data as a header line that can be cut to
' a maximum length.
Imports Selranix.QuantityBrowser.Server.Model

Public Class ProjectHelper

    Public Shared Function ReturnProjectBasicDataFromQBProjectInfo(ByVal voProject As QBProjectInfo) As ProjectBasicData
        Return New ProjectBasicData With {.ProjectID = voProject.ProjectID, .ProjectNumber = voProject.ProjectNumber, .Version = voProject.Version, .Name = voProject.Name}
    End Function

    Public Shared Function ReturnProjectBasicDataFromBudgetProjectInfo(ByVal voProject As BudgetProjectInfo) As ProjectBasicData
        Return New ProjectBasicData With {.ProjectID = voProject.ProjectID, .ProjectNumber = voProject.ProjectNumber, .Version = voProject.Version, .Name = voProject.Name}
    End Function

    Public Shared Function ReturnProjectNameForHeader(ByVal voProject As ProjectBasicData, ByVal vLength As Integer?) As String
        ' The header reads "<number> ver <version> <name>", so number 1200, version 3 and name
        ' "Hall" give "1200 ver 3 Hall".
        Dim lProjectNameForHeader = String.Format("{0} ver {1} {2}", voProject.ProjectNumber, voProject.Version, voProject.Name)

        ' When vLength is Nothing the full text is returned; otherwise vLength must not be
        ' negative, since Substring rejects a negative length.
        If vLength.HasValue Then
            Dim lLength = lProjectNameForHeader.Length

            ' Only text longer than the limit is cut, keeping its first vLength characters, so the
            ' example with vLength 8 becomes "1200 ver".
            If lLength > vLength Then
                lProjectNameForHeader = lProjectNameForHeader.Substring(0, vLength.Value)
            End If
        End If

        Return lProjectNameForHeader
    End Function
End Class
