' Target page of the application error handler for one request-validation error code. Its load
' handler does nothing, and every error-display override is empty, so any error sent to this page
' is discarded.
Namespace Admin
Public Class frmRequestError
    Inherits SBPage

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsPostBack = True Then
        End If
    End Sub

    Public Overrides Sub VirheKirjoita(ByVal vErr As Long, ByVal vError As String)
    End Sub

    Public Overrides Sub VirheNayta(ByRef voSBErr As SBWebErr)
    End Sub

    Public Overrides Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
    End Sub

    Public Overrides Sub VirheNayta(ByVal voEx As System.Data.SqlClient.SqlException)
    End Sub

    Public Overrides Sub VirheNayta(voEx As Exception)
    End Sub

End Class
End Namespace
