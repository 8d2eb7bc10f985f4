' Builds the logout page: it makes a link back to the login page that keeps the current database
' id and QM mode in the query string, the same way the login cookie is built. It then calls
' SBWebModule.ProgramEnd.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Imports talnotec.Common.Bus
Imports talnotec.Common.Web

Imports talnotec.QM.Bus

Namespace Admin
Public Class frmLogout
    Inherits SBPage

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sCopyParams As String

        sCopyParams = ""
        If Len(Trim(proApp.Database_ID)) Then
            sCopyParams = "?Database_ID=" & proApp.Database_ID
        End If

        If proApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
            If Len(Trim(sCopyParams)) Then
                sCopyParams = sCopyParams & "&"
            Else
                sCopyParams = "?"
            End If
            sCopyParams = sCopyParams & "AppMode=" & clsBtyypit.pnuAppMode.enuQM
        End If
        Me.lnkKirjaudu.NavigateUrl = "frmLogin.aspx" & sCopyParams
        ' The query string is built before ProgramEnd runs, while proApp still holds the database
        ' id and mode.
        SBWebModule.ProgramEnd()
    End Sub

    Public Function HaeOtsikko() As String
        Return SBWebLanguage.FormatLanguageString(Resources.Resource.TITLE, "TCM Server (<1>)", proApp.DB.Database, "", "")
    End Function


#Region "Virheenkäsittely"
    ''' <summary>
    ''' These overrides have empty bodies, so the error hooks display nothing on this page.
    ''' </summary>
    Public Overrides Sub VirheKirjoita(ByVal vErr As Long, ByVal vError As String)
    End Sub
    Public Overrides Sub VirheNayta(ByRef voSBErr As SBWebErr)
    End Sub
    Public Overrides Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
    End Sub
    Public Overrides Sub VirheNayta(ByVal voEx As System.Data.SqlClient.SqlException)
    End Sub
    Public Overrides Sub VirheNayta(ByVal voEx As System.Exception)
    End Sub
#End Region

End Class
End Namespace
