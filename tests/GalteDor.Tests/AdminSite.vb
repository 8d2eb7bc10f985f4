Imports Xunit
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>
''' The admin site as a browser reaches it: started once by 029's run.sh (nginx + fastcgi-mono-server4 on
''' 127.0.0.1; the tests' build has built 029 and tests/run.sh has started the SQL Server stand-in), then driven by
''' GETs and WebForms postbacks that send back the fields the page rendered (__VIEWSTATE, __EVENTVALIDATION, ...).
''' </summary>
Public Class AdminSite

    Private Shared ReadOnly _Lock As New Object
    Private Shared _Started As Boolean
    Private Shared _MasterUserSet As Boolean
    Private ReadOnly _Cookies As New CookieContainer

    ''' <summary>The address of the last page this browser got.</summary>
    Public Property Url As Uri
    ''' <summary>The HTML of the last page.</summary>
    Public Property Page As String = ""
    ''' <summary>The last answer's Content-Disposition header (a download names its file there).</summary>
    Public Property Disposition As String

    Public Shared ReadOnly Property BaseUrl As String
        Get
            Dim p = Environment.GetEnvironmentVariable("GALTEDOR_PORT")
            Return "http://127.0.0.1:" & If(String.IsNullOrEmpty(p), "8029", p) & "/"
        End Get
    End Property

    Private Shared Function RepoRoot() As String
        Dim dir = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(dir.FullName, "QuantitySuite.sln"))
            dir = dir.Parent
        Loop
        Return dir.FullName
    End Function

    Public Shared Sub EnsureStarted()
        SyncLock _Lock
            If _Started Then Return
            Dim start As New ProcessStartInfo("bash", "029_GalteDor/run.sh") With {
                .WorkingDirectory = RepoRoot(), .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            start.EnvironmentVariables("GALTEDOR_PREBUILT") = "1"
            Using p = Process.Start(start)
                Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
                p.WaitForExit()
                Assert.True(p.ExitCode = 0, "run.sh failed: " & output)
            End Using
            _Started = True
        End SyncLock
    End Sub

    ''' <summary>A new browser on the login page (the query string picks e.g. AppMode=1) that logs in as sa.</summary>
    Public Shared Function LogIn(password As String, Optional query As String = "") As AdminSite
        EnsureStarted()
        EnsureMasterUser()
        Dim site As New AdminSite
        site.Get("frmLogin.aspx" & query)
        site.Post(New Dictionary(Of String, String) From {{"txtTunnus", "sa"}, {"txtSalasana", password}, {"cmdLogin", "Log in"}})
        Return site
    End Function

    ''' <summary>
    ''' The admin account the site checks a login with (ctfTCMSettings): the DB master user, a sysadmin login whose
    ''' password the settings hold encrypted. A new database holds an empty one, so it is set.
    ''' </summary>
    Private Shared Sub EnsureMasterUser()
        Using connection = AdminSession.OpenConnection()
            Dim user = GalteDor.Admin.ciSettings.GetDBMasterUser(connection).ReturnValue
            If CInt(AdminSession.Scalar(connection, "SELECT COUNT(*) FROM sys.syslogins WHERE name = '" & user & "'")) = 0 Then
                AdminSession.Execute(connection, "EXEC sp_addlogin '" & user & "', '" & AdminSession.SaPassword & "'")
                AdminSession.Execute(connection, "EXEC sp_addsrvrolemember '" & user & "', 'sysadmin'")
            End If
            Dim saved = GalteDor.Admin.ciSettings.SetDBMasterUserPW(AdminSession.SaPassword, connection)
            Assert.False(saved.HasError, saved.SBErr.ErrorText)
            _MasterUserSet = True
        End Using
    End Sub

    ''' <summary>Removes the master user's password setting again where EnsureMasterUser wrote it (other test projects write their own).</summary>
    Public Shared Sub RemoveMasterUserSetting()
        If Not _MasterUserSet Then Return
        Using connection = AdminSession.OpenConnection()
            AdminSession.Execute(connection, "DELETE FROM YleSettings WHERE TCMSection = 'All_Programs' AND TCMKey = 'DBMasterUserAccess'")
        End Using
        _MasterUserSet = False
    End Sub

    Public Sub [Get](path As String)
        Send(New Uri(New Uri(BaseUrl), path), Nothing, Nothing)
    End Sub

    ''' <summary>Posts the last page back to its address with the fields it rendered, changed by fields.</summary>
    Public Sub Post(fields As IDictionary(Of String, String))
        Dim form = FormFields(Page, fields)
        Send(Url, System.Text.Encoding.UTF8.GetBytes(String.Join("&", form.Select(Function(kv) HttpUtility.UrlEncode(kv.Key) & "=" & HttpUtility.UrlEncode(kv.Value)))),
             "application/x-www-form-urlencoded")
    End Sub

    ''' <summary>Posts the last page back with the fields it rendered, changed by fields, and a file in its file field.</summary>
    Public Sub PostFile(fileField As String, path As String, fields As IDictionary(Of String, String))
        Dim boundary = "----" & Guid.NewGuid().ToString("N")
        Dim body As New IO.MemoryStream
        Dim write = Sub(text As String)
                        Dim bytes = System.Text.Encoding.UTF8.GetBytes(text)
                        body.Write(bytes, 0, bytes.Length)
                    End Sub
        For Each f In FormFields(Page, fields)
            write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & f.Key & """" & vbCrLf & vbCrLf & f.Value & vbCrLf)
        Next
        write("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & fileField & """; filename=""" & IO.Path.GetFileName(path) & """" & vbCrLf &
              "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        Dim content = IO.File.ReadAllBytes(path)
        body.Write(content, 0, content.Length)
        write(vbCrLf & "--" & boundary & "--" & vbCrLf)
        Send(Url, body.ToArray(), "multipart/form-data; boundary=" & boundary)
    End Sub

    ''' <summary>A postback raised by a link or an auto-postback control (__doPostBack).</summary>
    Public Sub PostBack(target As String, Optional fields As IDictionary(Of String, String) = Nothing)
        Dim all As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}}
        If fields IsNot Nothing Then
            For Each f In fields
                all(f.Key) = f.Value
            Next
        End If
        Post(all)
    End Sub

    ''' <summary>A click on the link whose text starts with text (a regular expression): its __doPostBack.</summary>
    Public Sub ClickLink(text As String)
        PostBack(Regex.Match(Page, "__doPostBack\(&#39;([^&]*)&#39;[^>]*>" & text).Groups(1).Value)
    End Sub

    ''' <summary>A click on an image button (a grid's edit or delete).</summary>
    Public Sub ClickImage(name As String)
        Post(New Dictionary(Of String, String) From {{name & ".x", "3"}, {name & ".y", "3"}})
    End Sub

    Private Sub Send(address As Uri, body As Byte(), contentType As String)
        Dim request = CType(WebRequest.Create(address), HttpWebRequest)
        request.CookieContainer = _Cookies
        request.Timeout = 600000
        If body IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = contentType
            Using s = request.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
        End If
        Using response = CType(request.GetResponse(), HttpWebResponse), reader As New IO.StreamReader(response.GetResponseStream())
            Url = response.ResponseUri
            Disposition = response.Headers("Content-Disposition")
            Page = reader.ReadToEnd()
        End Using
    End Sub

    ''' <summary>The page's text without tags and scripts, spaces collapsed.</summary>
    Public ReadOnly Property Text As String
        Get
            Dim t = Regex.Replace(Page, "<script.*?</script>", "", RegexOptions.Singleline)
            t = HttpUtility.HtmlDecode(Regex.Replace(t, "<[^>]+>", " "))
            Return Regex.Replace(t, "\s+", " ")
        End Get
    End Property

    ''' <summary>The value of the option whose text starts with text in the page's drop-down lists.</summary>
    Public Function OptionValue(text As String) As String
        Dim m = Regex.Matches(Page, "<option[^>]*value=""([^""]*)""[^>]*>([^<]*)").Cast(Of Match)().
            Last(Function(o) HttpUtility.HtmlDecode(o.Groups(2).Value).StartsWith(text))
        Return HttpUtility.HtmlDecode(m.Groups(1).Value)
    End Function

    ''' <summary>The grid row (ctlNN) whose label with the given ID suffix reads text.</summary>
    Public Function GridRow(labelID As String, text As String) As String
        For Each m As Match In Regex.Matches(Page, "id=""[^""]*_(ctl\d+)_" & labelID & "(?:_\d+)?""[^>]*>([^<]*)<")
            If m.Groups(2).Value = text Then Return m.Groups(1).Value
        Next
        Return Nothing
    End Function

    ''' <summary>The full name of the page's field whose name ends with suffix (e.g. "$txtCode").</summary>
    Public Function FieldName(suffix As String) As String
        Return Regex.Matches(Page, "name=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).First(Function(n) n.EndsWith(suffix))
    End Function

    ''' <summary>The fields a browser sends with the form (inputs, checked boxes, the selected options), changed by changes.</summary>
    Private Shared Function FormFields(page As String, changes As IDictionary(Of String, String)) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(page, "<input[^>]*>")
            Dim name = Attribute(tag.Value, "name")
            Dim type = If(Attribute(tag.Value, "type"), "text").ToLowerInvariant()
            If name Is Nothing OrElse type = "submit" OrElse type = "image" OrElse type = "button" Then Continue For
            If type = "checkbox" OrElse type = "radio" Then
                If tag.Value.Contains("checked") Then form(name) = If(Attribute(tag.Value, "value"), "on")
            Else
                form(name) = If(Attribute(tag.Value, "value"), "")
            End If
        Next
        For Each sel As Match In Regex.Matches(page, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options = Regex.Matches(sel.Groups(2).Value, "<option([^>]*)>").Cast(Of Match)().Select(Function(o) o.Groups(1).Value).ToList()
            Dim chosen = options.FirstOrDefault(Function(o) o.Contains("selected"))
            If chosen Is Nothing Then chosen = options.FirstOrDefault()
            If chosen IsNot Nothing Then form(HttpUtility.HtmlDecode(sel.Groups(1).Value)) = If(Attribute(" " & chosen, "value"), "")
        Next
        For Each c In changes
            form(c.Key) = c.Value
        Next
        Return form
    End Function

    Private Shared Function Attribute(tag As String, name As String) As String
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

End Class
