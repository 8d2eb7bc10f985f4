' Lists SQL Server logins in a grid so that one can be picked with an image-button marker.
' UpdateData fetches every login through SBWebUser and removes those that a second call, scoped to
' the current database, also returns. It then filters, sorts and binds the rest. Clicking a row's
' image marks that row only, and ReturnSelectedLogin later reads the marked row's data key and
' user type. The marker is kept in each button's CommandArgument, so both methods depend on the
' same "VALITTU" value.
Imports Talnotec.Common.Bus
Imports System.Web.UI.WebControls
Imports System.Data

Namespace Admin
Public Class ctlSelectServerLogin
    Inherits SBUserControl

    ''' <summary>
    ''' Both lookups use the master connection string built for the current database. If either
    ''' lookup fails, the page's VirheNayta shows the error and the grid keeps whatever it last
    ''' bound.
    ''' </summary>
    Public Sub UpdateData()

        Dim vDS As dsLogins
        Dim vCon As String = proApp.USER.ReturnMasterDBConnectionString(proApp.DB.Database)
        Dim vResult As SBFunctionResult(Of dsLogins) = SBWebUser.ReturnSQLServerLogins(False, vCon, "", "", False, False, proApp.Settings.DBMasterUser)
        If Not vResult.HasError Then
            vDS = vResult.ReturnValue
            Dim vResult2 As SBFunctionResult(Of dsLogins) = SBWebUser.ReturnSQLServerLogins(True, vCon, "", "", False, False, proApp.Settings.DBMasterUser, proApp.DB.Database)
            If Not vResult2.HasError Then
                ' Every row of the first result whose login matches a row of the second result is
                ' deleted. Deleted rows stay in the table, but the default view shows current rows
                ' only, so the grid leaves them out.
                For Each vOldData As dsLogins.LoginsRow In vResult2.ReturnValue.Logins
                    Dim vRows() As DataRow = vDS.Logins.Select("Login = " & SBFormat.BusToSQL_S_DataTable(vOldData.Login))
                    For vIndex As Int32 = 0 To vRows.Length - 1
                        vRows(vIndex).Delete()
                    Next
                Next

                ' The filter is applied only when the text box holds something other than blank
                ' space; for example, typing sa shows logins that contain sa anywhere.
                If Len(Trim(txtFilter.Text)) Then
                    ' Single quotes are doubled so a quote typed in the filter stays inside the
                    ' LIKE string literal; wildcard and bracket characters match literally.
                    vDS.Logins.DefaultView.RowFilter = "Login like '%" & EscapeLikeValue(txtFilter.Text) & "%'"
                End If
                ' Sorting by Login keeps the list in name order whether or not a filter is set.
                vDS.Logins.DefaultView.Sort = "Login"
                dgLogin.DataMember = "Logins"
                dgLogin.DataSource = vDS.Logins.DefaultView
                dgLogin.DataBind()
            Else
                CType(Page, SBPage).VirheNayta(vResult2.SBErr)
            End If
        Else
            CType(Page, SBPage).VirheNayta(vResult.SBErr)
        End If

    End Sub

    ''' <summary>
    ''' Returns the unselected option image for "PALLO" and an empty string for any other value.
    ''' </summary>
    Public Function GridHaeImageURL(ByVal vTyyppi As String) As String
        Dim vImage As String = ""
        Select Case vTyyppi
            Case "PALLO"
                vImage = proApp.UIS.puImagePath.ImageOptionOff
        End Select
        Return vImage
    End Function

    ''' <summary>
    ''' Maps the three login types to display text; any other value gives an empty string.
    ''' </summary>
    Public Function GridGetTypeText(ByVal vType As Int16) As String
        Dim vTypeText As String = ""
        Select Case vType
            Case SBWebUser.pnuLoginType.pniNTGroup
                vTypeText = "Windows Group"
            Case SBWebUser.pnuLoginType.pniNTUser
                vTypeText = "Windows User"
            Case SBWebUser.pnuLoginType.pniSQLServer
                vTypeText = "SQL Authentication"
        End Select
        Return vTypeText
    End Function
    Private Sub dgLogin_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLogin.ItemCommand
        'Tarkistetaan että piste löytyy gridistä
        Dim vKomento As New clsUIParameters.clsUIEditLogin
        ' Header, footer and pager items have an ItemIndex of -1, so commands from them are
        ' ignored.
        If e.Item.ItemIndex = -1 Then
        Else
            Dim vAsuID As String = SBWebYle.YLEFormatS(dgLogin.DataKeys(e.Item.ItemIndex))
            Select Case e.CommandName
                Case "PALLO"
                    ' Clearing every row first keeps at most one row marked as selected.
                    Me.PoistaKaikkiValinnat()
                    With DirectCast(e.Item.FindControl("imbPallo"), ImageButton)
                        .ImageUrl = proApp.UIS.puImagePath.ImageOptionOn
                        .CommandArgument = "VALITTU"
                    End With
            End Select
        End If
    End Sub

    Private Sub PoistaKaikkiValinnat()
        Dim vItem As DataGridItem
        Dim vImage As ImageButton
        For Each vItem In dgLogin.Items
            vImage = DirectCast(vItem.FindControl("imbPallo"), ImageButton)
            vImage.ImageUrl = proApp.UIS.puImagePath.ImageOptionOff
            vImage.CommandArgument = ""
        Next
    End Sub
    ''' <summary>
    ''' Takes the first row whose marker is "VALITTU" and returns the user type from that row's
    ''' lblUserType label through the ByRef argument. If that label is absent, the loop stops with
    ''' vUserType left as it was passed in.
    ''' </summary>
    Public Function ReturnSelectedLogin(ByRef vUserType As Int16) As String
        Dim vItem As DataGridItem
        Dim vImage As ImageButton
        Dim vRes As String = ""
        Dim vKomento As New clsUIParameters.clsUIEditLogin
        For Each vItem In dgLogin.Items
            vImage = DirectCast(vItem.FindControl("imbPallo"), ImageButton)
            If vImage.CommandArgument = "VALITTU" Then
                vRes = SBWebYle.YLEFormatS(dgLogin.DataKeys(vItem.ItemIndex))
                Dim vtyp As Label = CType(vItem.FindControl("lblUserType"), Label)
                If IsNothing(vtyp) Then Exit For
                ' The label text must be a number that fits Int16 for this conversion to succeed.
                vUserType = CType(vtyp.Text, Int16)
                Exit For
            End If
        Next
        ' With no marked row, the result is empty, vUserType is reset to 0 and an error message is
        ' written to the page.
        If vRes = "" Then
            vUserType = 0
            CType(Page, SBPage).VirheKirjoita(-999999, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00241, "Valitse käyttäjä.", "", "", ""))
        End If

        Return vRes
    End Function

    ''' <summary>
    ''' Wraps each of *, %, [ and ] in brackets and doubles single quotes, so a filter of a%b's
    ''' becomes a[%]b''s.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal vValue As String) As String
        Dim vSb As New System.Text.StringBuilder
        For Each vChar As Char In vValue
            Select Case vChar
                Case "*"c, "%"c, "["c, "]"c
                    vSb.Append("[").Append(vChar).Append("]")
                Case "'"c
                    vSb.Append("''")
                Case Else
                    vSb.Append(vChar)
            End Select
        Next
        Return vSb.ToString()
    End Function

    Private Sub cmdGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGet.Click
        UpdateData()
    End Sub
End Class
End Namespace
