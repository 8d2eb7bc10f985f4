' Handles application and session events for the admin site. Each session start and end runs
' SBWebModule.ProgramStart and ProgramEnd. On an unhandled error, Application_Error appends the
' error to a log file, except errors whose message starts with "File does not exist.". It then
' builds a query string from the shared SBWebApp, or from a login cookie when there is none, and
' redirects. A request validation error with one particular code goes to frmRequestError.aspx;
' every other error goes to the login page with that query string.
Imports System.Web
Imports System.Web.SessionState
Imports System.Configuration
Imports talnotec.Common.Bus

Namespace Admin
Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    ''' <summary>
    ''' The constructor only creates the designer component container; it sets no application state.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Required by the Component Designer 
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
    End Sub


#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Runs once per new session, not once per application, so ProgramStart runs again for every
    ''' visitor's session.
    ''' </summary>
    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        'Käynnistyksessä tehtävät toimenpiteet
        SBWebModule.ProgramStart()
    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        'Application_BeginRequest tapahtuu uusien ja vanhojen sivujen säthköpyynnöissä
        'tulee siis jokaisella pyynnöllä sivulle klikate response.redirect tms.
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        'Tulee uusien, joilla ei käydä, ja vanhojen sivujen pyynnöissä
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        Dim prlErr As System.Exception
        Dim prsErrFile As String
        Dim prlWriter As System.IO.StreamWriter
        Dim prsZipCode As String = ""

        ' The outer Try swallows any exception, including one from the log write or from
        ' Response.Redirect, so the error handler itself never throws.
        Try
            prlErr = Server.GetLastError()

            ' Missing-file errors are only left out of the log; the redirect below still happens
            ' for them.
            If prlErr.Message.StartsWith("File does not exist.") Then
                '2010-11-7 Tehostetaan koodia Global.asax:ssa
                'Jätetään kirjaamatta vanhojen connectien katkettuja viittauksia
                'Vain kun alkuperäinen virheilmoitus. Redirect virhe alapuolella
            Else
                ' If the ErrorLogDir setting is blank or whitespace, the log goes to Error.log in
                ' the default error log directory. The writer opens in append mode, so entries
                ' pile up in one file.
                prsErrFile = SBFormat.RecoToBus_S(ConfigurationManager.AppSettings("ErrorLogDir"))
                If Len(Trim(prsErrFile)) = 0 Then
                    prsErrFile = SBWebApp.ReturnDefaultErrorLogDir & "Error.log"
                End If
                prlWriter = New System.IO.StreamWriter(prsErrFile, True)

                prlWriter.WriteLine("TCMControlPanel error" & vbCrLf)
                prlWriter.WriteLine("Date: " & Now & vbCrLf)

                prlWriter.WriteLine("Machine: " & Environment.MachineName)

                ' The client address lookup has its own Try, so a failure writes "Unknown" and the
                ' rest of the entry is still logged.
                Try
                    'Vaatii että iis:in asetuksista poistettu /LM/W3SVC/Parameters katkaisu käytöstä
                    prlWriter.WriteLine("Host IP: " & HttpContext.Current.Request.UserHostAddress & vbCrLf)
                Catch ex As Exception
                    prlWriter.WriteLine("Host IP: Unknown" & vbCrLf)
                End Try

                prlWriter.WriteLine("Error Dump:")
                prlWriter.WriteLine(prlErr.ToString & vbCrLf)
                prlWriter.WriteLine()
                prlWriter.WriteLine("==========================================================================")
                prlWriter.WriteLine()

                prlWriter.Close()

                prlWriter = Nothing
            End If


            ' Any failure while building the query string is swallowed, and the redirect uses
            ' whatever was built so far. For example, Database_ID "DB1" in QM mode gives
            ' "?Database_ID=DB1&AppMode=" followed by the enuQM value.
            Try
                Dim prlApp As SBWebApp
                prlApp = SBWebModule.GWebApp
                If Not IsNothing(prlApp) Then
                    ' Len is used as a Boolean here: any non-blank Database_ID counts as True.
                    If Len(Trim(prlApp.Database_ID)) Then
                        prsZipCode = "?Database_ID=" & prlApp.Database_ID
                    End If
                    If prlApp.AppMode = clsBtyypit.pnuAppMode.enuQM Then
                        If Len(Trim(prsZipCode)) Then
                            prsZipCode &= "&"
                        Else
                            prsZipCode &= "?"
                        End If
                        prsZipCode &= "AppMode=" & clsBtyypit.pnuAppMode.enuQM
                    End If
                Else
                    ' With no shared app object, the stored Login_URLP cookie value becomes the
                    ' whole query suffix exactly as stored.
                    Dim prlLogin_URLP As HttpCookie : Dim prsCookie As String = "Altalin_Admin"
                    prlLogin_URLP = Request.Cookies(prsCookie)
                    If Not IsNothing(prlLogin_URLP) Then
                        prsZipCode = prlLogin_URLP.Values("Login_URLP")
                    Else
                        prsZipCode = ""
                    End If
                    prlLogin_URLP = Nothing
                End If
                prlApp = Nothing

            Catch ex As Exception
            End Try
            ' TypeName compares only the short type name. Only the error code -2147467259 goes to
            ' the request-error page.
            If TypeName(prlErr) = "HttpRequestValidationException" Then
                If (CType(prlErr, HttpRequestValidationException).ErrorCode = -2147467259) Then
                    'Ei päästä sivun kanssa toimeen
                    Response.Redirect("~/frmRequestError.aspx")
                Else
                    'Tehdään vanhaan tapaan
                    Response.Redirect("~/frmLogin.aspx" & prsZipCode)
                End If
            Else
                'Tehdään vanhaan tapaan
                Response.Redirect("~/frmLogin.aspx" & prsZipCode)
            End If
        Catch ex As Exception
        End Try

    End Sub
    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        'Session päättämisen loppu toimenpide
        SBWebModule.ProgramEnd()
    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

End Class
End Namespace
