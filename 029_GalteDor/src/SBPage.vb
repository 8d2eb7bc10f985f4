' Base page for the admin web forms: it binds the page to the shared web app object and, on a
' page's first request, picks and applies the UI culture. A culture already stored on the app
' wins. Otherwise the browser's first language is used, or the DefLoginLanguage app setting when
' that entry is blank, or "fi" when the browser sends no languages. Derived pages must supply the
' error display and error logging methods.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI

Imports talnotec.Common.Bus
Imports talnotec.db

Public MustInherit Class SBPage
    Inherits System.Web.UI.Page

    Public proApp As GalteDor.Admin.SBWebApp

    Public MustOverride Sub VirheNayta(ByRef voSBErr As talnotec.Common.Web.SBWebErr)
    Public MustOverride Sub VirheNayta(ByRef voSBErr As SBErr)
    Public MustOverride Sub VirheKirjoita(ByVal vErr As Int64, ByVal vError As String)

    Public MustOverride Sub VirheNayta(voEx As Exception)
    Public MustOverride Sub VirheNayta(voEx As SqlException)

    Protected Overrides Sub InitializeCulture()
        MyBase.InitializeCulture()
        If Not IsPostBack Then

            ' proApp has to be bound before proApp.LANG is read below.
            SetAppIfNeeded()


            If proApp.LANG.CurrentUiCulture.Length = 0 Then
                Dim sFallBackLanguage As String

                If IsNothing(Request.UserLanguages) = False Then
                    sFallBackLanguage = Request.UserLanguages(0)

                    If Len(Trim(sFallBackLanguage)) = 0 Then
                        sFallBackLanguage = System.Configuration.ConfigurationManager.AppSettings("DefLoginLanguage")
                    End If
                Else
                    sFallBackLanguage = "fi"
                End If

                ' Storing the chosen fallback on the app object means later first requests with
                ' the same app find a culture and skip the browser check.
                proApp.LANG.CurrentUiCulture = sFallBackLanguage

            End If

            Admin.SBWebLanguage.SetCulture(proApp.LANG.CurrentUiCulture)
        End If

    End Sub
    'Default Konstuktori
    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

    End Sub
    ''' <summary>
    ''' Keeps a proApp that is already assigned and otherwise takes the module-level GWebApp.
    ''' </summary>
    Private Sub SetAppIfNeeded()
        If IsNothing(proApp) Then proApp = Admin.SBWebModule.GWebApp
    End Sub
End Class
