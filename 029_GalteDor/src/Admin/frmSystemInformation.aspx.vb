' Hosts the CtfSystemInformation1 control and takes the page title from it. Page_Load does
' nothing, and every error-display override is empty, so errors reported to this page are not
' shown.
Imports GalteDor.Admin.clsUIParameters

Namespace Admin
Public Class frmSystemInformation
    Inherits SBPage


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load



    End Sub


    ''' <summary>
    ''' Passes the title request straight to the hosted control.
    ''' </summary>
    Public Function HaeOtsikko() As String
        Return CtfSystemInformation1.HaeOtsikko()
    End Function

    Overrides Sub VirheKirjoita(ByVal vErr As Long, ByVal vError As String)
    End Sub
    Overrides Sub VirheNayta(ByRef voSBErr As SBWebErr)
    End Sub
    Overrides Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
    End Sub

    Public Overrides Sub VirheNayta(ByVal voEx As System.Data.SqlClient.SqlException)
    End Sub
    Public Overrides Sub VirheNayta(voEx As Exception)
    End Sub


End Class
End Namespace
