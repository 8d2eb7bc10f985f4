Imports System.Data.SqlClient
Imports System.Text
Imports System.Web.UI.WebControls
Imports System.Web
Imports talnotec.Common.Bus
Imports talnotec.db
Imports selranix.common.dsLibraryType

Namespace Admin
    Public Class clsBLibraryType
        ''' <summary>
        ''' Holds the error number and text copied from the shared database object whenever a call
        ''' here fails. Methods that return False leave their reason here, so callers read it after
        ''' a False result.
        ''' </summary>
        Public SBErr As SBWebErr
        ''' <summary>
        ''' Shared application object. Every instance method gets its database access (proApp.DB)
        ''' and user settings (proApp.Settings) through it.
        ''' </summary>
        Private proApp As SBWebApp = SBWebModule.GWebApp
        Private prMyClassName As String = "clsBLibraryType"

        ''' <summary>
        ''' Each instance gets its own error holder, so an error recorded by one instance is not
        ''' seen through another.
        ''' </summary>
        Public Sub New()
            SBErr = New SBWebErr
        End Sub

        ''' <summary>
        ''' Picks the SQL statement from viLibraryType according to the operation. An operation
        ''' other than insert or update returns False at once and records nothing in SBErr.
        ''' </summary>
        Public Function UpdateLibraryType(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByVal viLibraryType As ciLibraryType) As Boolean
            Dim SQLstring As String = ""
            UpdateLibraryType = True

            Select Case vOperation
                Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                    SQLstring = viLibraryType.ReturnInsertSQL
                Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                    SQLstring = viLibraryType.ReturnUpdateSQL
                Case Else
                    UpdateLibraryType = False
                    Exit Function
            End Select

            If UpdateLibraryType Then
                ' SQLExecute returns -1 on failure. Any other value counts as success, so an
                ' update that matches no row still returns True.
                If proApp.DB.SQLExecute(SQLstring) = -1 Then
                    UpdateLibraryType = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            End If
        End Function

        ''' <summary>
        ''' Deletes one library type by ID. If that ID was the user's default library type, the
        ''' default moves to the first library type still in the table.
        ''' </summary>
        Public Function DeleteLibraryType(ByVal vYleNimikkeisto_ID As String) As Boolean
            Dim SQLstring As String

            DeleteLibraryType = True
            ' The ID is a string key, so it goes through YLEFormatSQLS to become a quoted SQL
            ' literal.
            SQLstring = "DELETE FROM YleNimikkeisto WHERE ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True)

            If proApp.DB.SQLExecute(SQLstring) = -1 Then
                DeleteLibraryType = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            Else
                ' The comparison ignores case on both sides, so "abc" and "ABC" both match the
                ' default and trigger the reassignment.
                If UCase(proApp.Settings.OletusNimikkeisto) = UCase(vYleNimikkeisto_ID) Then
                    proApp.DB.OpenConnection()
                    ' The reader needs the shared connection opened just above. It is closed again
                    ' only after the reader is closed, the same order every reader-based method
                    ' here follows.
                    Dim oReader As SqlDataReader = ReturnLibraryTypeDataReader("", "")

                    If Not IsNothing(oReader) Then
                        Dim sOletusNimikkeisto As String

                        'Tarkistetaan vielä että käyttäjällä on vähintään yksi nimikkeistö täytettynä
                        If oReader.Read Then
                            ' Only the first row read is used. If no library type remains, the
                            ' setting keeps pointing at the deleted ID.
                            sOletusNimikkeisto = oReader.Item("ID")
                            proApp.Settings.OletusNimikkeisto = sOletusNimikkeisto
                        End If
                        oReader.Close()
                    End If
                    proApp.DB.CloseConnection()
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns False both when no row matches and when the query fails. Only SBErr tells the
        ''' two cases apart.
        ''' </summary>
        Public Function DoesLibraryTypeExist(ByVal vYleNimikkeisto_ID As String) As Boolean
            Dim oReader As SqlDataReader

            DoesLibraryTypeExist = False

            proApp.DB.OpenConnection()
            ' Reuses the generic reader with an ID filter. Any row returned proves the library
            ' type exists.
            oReader = ReturnLibraryTypeDataReader("ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True))

            If Not IsNothing(oReader) Then
                If oReader.Read Then
                    DoesLibraryTypeExist = True
                End If
                oReader.Close()
            Else
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If

            proApp.DB.CloseConnection()
            oReader = Nothing
        End Function

        ''' <summary>
        ''' Checks whether a section with the given code (Tunnus) exists under one library type.
        ''' vLisaWhere is joined to the fixed conditions with AND, so it can narrow the match, for
        ''' example to exclude the row being edited.
        ''' </summary>
        Public Function DoesLibrarySectionExist(ByVal vYleNimikkeisto_ID As String, ByVal vTunnus As String, ByVal vLisaWhere As String) As Boolean
            Dim oReader As SqlDataReader
            Dim SQLstring As String

            DoesLibrarySectionExist = False

            proApp.DB.OpenConnection()

            SQLstring = "YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True)
            SQLstring = SQLstring & " AND Tunnus = " & YLEFormatSQLS(vTunnus, True)
            SQLstring = YLEYhdistaMJ(SQLstring, vLisaWhere, " AND ")

            ' Goes through the section reader so the same base query, including its ReportHeading
            ' column, is used. Only the presence of a first row matters.
            oReader = ReturnYleNimikkeistoRyhmaDataReader(SQLstring, "")

            If Not IsNothing(oReader) Then
                If oReader.Read Then
                    DoesLibrarySectionExist = True
                End If
                oReader.Close()
            Else
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If

            proApp.DB.CloseConnection()

            oReader = Nothing
        End Function

        ''' <summary>
        ''' Builds SELECT * on YleNimikkeisto, adding the filter and sort through YLEYhdistaMJ with
        ''' " WHERE " and " ORDER BY " as separators. The caller must already have opened the shared
        ''' connection and must close the reader.
        ''' </summary>
        Public Function ReturnLibraryTypeDataReader(ByVal vWhere As String, Optional ByVal vOrderby As String = "") As SqlDataReader
            Dim sSQL As String

            sSQL = "SELECT * FROM YleNimikkeisto "
            sSQL = YLEYhdistaMJ(sSQL, vWhere, " WHERE ")
            sSQL = YLEYhdistaMJ(sSQL, vOrderby, " ORDER BY ")

            Return proApp.DB.FillDataReader(sSQL)
        End Function

        ''' <summary>
        ''' Fills a drop-down with every library type ID, sorted by ID, each used as both the text
        ''' and the value. It returns False without setting SBErr when the reader cannot be created.
        ''' </summary>
        Public Function FillLibraryTypeCombo(ByVal voCombo As System.Web.UI.WebControls.DropDownList, Optional ByVal vLisaaKaikkiValinta As Boolean = False, Optional ByVal vKaikkiTeksti As String = "", Optional ByVal vWhere As String = "") As Boolean
            Dim oReader As SqlDataReader
            Dim sOrderBy As String = "ID"

            FillLibraryTypeCombo = True

            proApp.DB.OpenConnection()
            oReader = ReturnLibraryTypeDataReader(vWhere, sOrderBy)

            ' The list is cleared first, and the optional "all" entry is added before the query
            ' result is checked. So on failure the combo still holds just that entry, or nothing
            ' at all.
            voCombo.Items.Clear()
            If vLisaaKaikkiValinta Then
                ' The "all" entry uses the value "-99999999", which callers can test for to tell
                ' it apart from a real ID.
                LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
            End If

            If Not IsNothing(oReader) Then
                Do While oReader.Read
                    LisaaTietueComboon(voCombo, YLEFormatS(oReader.Item("ID")), YLEFormatS(oReader.Item("ID")), -1)
                Loop
                oReader.Close()
            Else
                FillLibraryTypeCombo = False
            End If

            proApp.DB.CloseConnection()
        End Function

        ''' <summary>
        ''' Overload that takes an explicit connection instead of the shared application connection.
        ''' Rows come as a typed table from the common-layer class of the same name. Failures travel
        ''' back in the returned result rather than through SBErr.
        ''' </summary>
        Public Shared Function FillLibraryTypeCombo(ByVal voCombo As System.Web.UI.WebControls.DropDownList, ByVal voConnection As System.Data.SqlClient.SqlConnection, Optional ByVal vLisaaKaikkiValinta As Boolean = False, Optional ByVal vKaikkiTeksti As String = "", Optional ByVal vWhere As String = "") As SBFunctionErrorResult
            Dim oRetVal As New SBFunctionErrorResult

            voCombo.Items.Clear()
            If vLisaaKaikkiValinta Then
                LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
            End If

            ' Clearing and the "all" entry happen before this load. If it fails, the combo is left
            ' with at most that entry, and the error is copied into oRetVal.
            Dim oDTResult As SBFunctionResult(Of YleNimikkeistoDataTable) = selranix.common.clsBLibraryType.ReturnLibraryTypeDT(voConnection)

            If Not oDTResult.HasError Then
                If oDTResult.ReturnValue.Rows.Count > 0 Then
                    For Each oDR As DataRow In oDTResult.ReturnValue
                        LisaaTietueComboon(voCombo, SBFormat.RecoToBus_S(oDR.Item("ID")), SBFormat.RecoToBus_S(oDR.Item("ID")), -1)
                    Next
                End If
            Else
                oRetVal.SBErr.SetError(oDTResult.SBErr)
            End If

            Return oRetVal
        End Function

        ''' <summary>
        ''' Fills the library-type-kind combo with exactly two entries, normal and elemental cost
        ''' estimate. Each value is the integer of the matching enum member, and each text comes
        ''' from a resource key with an English default passed alongside.
        ''' </summary>
        Public Sub TaytaNimikkeistoTyyppiCombo(ByVal voCombo As System.Web.UI.WebControls.DropDownList)
            voCombo.Items.Clear()
            LisaaTietueComboon(voCombo, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00033, "Normal", "", "", ""), CInt(SBWebYleTyypit.pnuLibraryTypeTypes.pniLibraryTypeTypeNormal), -1)
            LisaaTietueComboon(voCombo, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00034, "Elemental cost estimate", "", "", ""), CInt(SBWebYleTyypit.pnuLibraryTypeTypes.pniLibraryTypeTypeEce), -1)
            ' Selects the first entry, so the normal kind is preselected.
            voCombo.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Lists the report headings of one library type in OrderNumber order. A leading entry with
        ''' value "-1" stands for "no heading group". Passing that value on to
        ''' UpdateYleNimikkeistoryhmaReportHeading deletes the section's heading link.
        ''' </summary>
        Public Function TaytaReportHeadingCombo(ByVal voCombo As System.Web.UI.WebControls.DropDownList, ByVal vYleNimikkeisto_ID As String) As Boolean
            Dim SQLstring As New StringBuilder
            Dim oReader As SqlDataReader

            TaytaReportHeadingCombo = True

            SQLstring.Append("SELECT YleReportHeading_ID, Description FROM YleReportHeading ")
            SQLstring.Append(" WHERE YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True))
            SQLstring.Append("ORDER BY OrderNumber")

            voCombo.Items.Clear()
            LisaaTietueComboon(voCombo, SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00251, "- ei otsikkoryhmää -", "", "", ""), "-1", -1)

            proApp.DB.OpenConnection()
            oReader = proApp.DB.FillDataReader(SQLstring.ToString)

            If Not IsNothing(oReader) Then
                Do While oReader.Read
                    ' The heading ID is formatted as a number for the value, and its description
                    ' is used as the text.
                    LisaaTietueComboon(voCombo, YLEFormatS(oReader.Item("Description")), YLEFormatN(oReader.Item("YleReportHeading_ID")), -1)
                Loop
                oReader.Close()
            Else
                TaytaReportHeadingCombo = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
            proApp.DB.CloseConnection()

            oReader = Nothing
            SQLstring = Nothing
        End Function

        ''' <summary>
        ''' Sets vRasti to whether the "show in elemental cost estimate" tick may be shown for a
        ''' section. It counts flagged rows (value -1) in the same library type whose code starts
        ''' with the same first character and is shorter than vTunnus. For example, vTunnus "123"
        ''' counts flagged rows among codes "1" and "12".
        ''' </summary>
        Public Function CheckShowInECEValue(ByVal vYleNimikkeisto_ID As String, ByVal vTunnus As String, ByRef vRasti As Boolean) As Boolean
            Dim SQLstring As New StringBuilder
            Dim oReader As SqlDataReader

            CheckShowInECEValue = True

            SQLstring.Append("SELECT COUNT(ID) AS LKM FROM YleNimikkeistoRyhma WHERE YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True))
            SQLstring.Append(" AND LEFT(Tunnus, 1) = " & YLEFormatSQLS(Left(vTunnus, 1), True))
            ' Codes shorter than vTunnus are the shallower levels of the same branch. A flagged
            ' row there rules out showing the tick here.
            SQLstring.Append(" AND LEN(Tunnus) < " & YLEFormatSQLN(Len(vTunnus), 3))
            SQLstring.Append(" AND NaytaRakennusosalaskelmassa = -1 ")
            proApp.DB.OpenConnection()
            oReader = proApp.DB.FillDataReader(SQLstring.ToString)

            If Not IsNothing(oReader) Then
                Do While oReader.Read
                    ' COUNT always yields exactly one row, so this loop sets vRasti once: True
                    ' when the count is 0, otherwise False. If the query fails, vRasti keeps the
                    ' value the caller passed in.
                    If YLEFormatN(oReader.Item("LKM")) = 0 Then
                        'Ei rastia vierellä alemmilla riveillä, eikä ylempänä, eli näytetään rasti
                        vRasti = True
                    Else
                        vRasti = False
                    End If
                Loop
                oReader.Close()
            Else
                CheckShowInECEValue = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
            proApp.DB.CloseConnection()

            oReader = Nothing
            SQLstring = Nothing
        End Function

        ''' <summary>
        ''' Moves the "show in elemental cost estimate" flag (-1 on, 0 off) within the branch of
        ''' section vTunnus. First it clears flags on the parent level and below this code, then it
        ''' turns the flag on for this code's level. sLeft1Tunnus is vTunnus without its last
        ''' character: "123" gives parent prefix "12", and "1" gives an empty prefix.
        ''' </summary>
        Public Function SetShowInECEValues(ByVal vYleNimikkeisto_ID As String, ByVal vTunnus As String, ByVal vTarkistaOnkoAlemmillaRasteja As Boolean) As Boolean
            Dim SQLstring As New StringBuilder
            Dim sLeft1Tunnus As String

            SetShowInECEValues = True
            sLeft1Tunnus = Left(vTunnus, Len(vTunnus) - 1)

            'Poistetaan ensiksi tältä tasolta kaikki pois Näytä RoLa:ssa -valinnat
            SQLstring.Append("UPDATE YleNimikkeistoRyhma SET NaytaRakennusosalaskelmassa = 0 ")
            ' The clear is limited to one library type and to rows that are currently flagged, so
            ' unflagged rows are never written.
            SQLstring.Append("WHERE YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AND NaytaRakennusOsalaskelmassa = -1")
            ' A non-zero length counts as True. A blank or whitespace-only prefix means vTunnus is
            ' a top-level code.
            If Len(Trim(sLeft1Tunnus)) Then
                ' With vTunnus "123", this clears the parent "12": codes shorter than 3 whose
                ' first two characters are "12". It also clears every descendant such as "1234":
                ' codes longer than 3 that start with "123".
                SQLstring.Append(" AND ((LEFT(Tunnus, " & Len(sLeft1Tunnus) & ") = " & YLEFormatSQLS(sLeft1Tunnus, True) & " AND LEN(Tunnus) < " & Len(vTunnus) & ")")
                SQLstring.Append(" OR (LEFT(Tunnus, " & Len(vTunnus) & " ) = " & YLEFormatSQLS(vTunnus, True) & " AND LEN(Tunnus) > " & Len(vTunnus) & "))")
            Else
                ' For a top-level code such as "1", this clears the code itself and all codes
                ' starting with it, because no parent level exists.
                SQLstring.Append(" AND LEFT(Tunnus, " & Len(vTunnus) & " ) = " & YLEFormatSQLS(vTunnus, True))
            End If

            ' When set, a row is cleared only if no descendant of that row carries the flag and
            ' the row has at least one descendant. A leaf row is never cleared here, and neither
            ' is a row whose flag already sits lower down.
            If vTarkistaOnkoAlemmillaRasteja Then
                'Tarkistetaan onko tämän tason alapuolella rasteja, jos ei ole, niin siirretään rasti alle
                SQLstring.Append(" AND (SELECT COUNT(Y2.ID) FROM YleNimikkeistoRYhma Y2 ")
                ' Y2 rows whose code begins with the outer row's code and is longer are the outer
                ' row's descendants. The unqualified NaytaRakennusosalaskelmassa below refers to
                ' Y2's column.
                SQLstring.Append("WHERE LEFT(Y2.Tunnus, LEN(YleNimikkeistoRyhma.Tunnus)) = YleNimikkeistoRyhma.Tunnus ")
                SQLstring.Append(" AND LEN(Y2.Tunnus) > LEN(YleNimikkeistoRyhma.Tunnus) ")
                SQLstring.Append("AND NaytaRakennusosalaskelmassa = -1 AND YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & ") = 0")
                SQLstring.Append(" AND (SELECT COUNT(Y2.ID) FROM YleNimikkeistoRYhma Y2 WHERE LEFT(Y2.Tunnus, LEN(YleNimikkeistoRyhma.Tunnus)) = YleNimikkeistoRyhma.Tunnus ")
                SQLstring.Append(" AND LEN(Y2.Tunnus) > LEN(YleNimikkeistoRyhma.Tunnus) AND ")
                SQLstring.Append("YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & ") > 0")
            End If

            ' The second update runs only if the clear succeeded. If the clear fails, the method
            ' returns False with the error copied.
            If proApp.DB.SQLExecute(SQLstring.ToString) <> -1 Then
                SQLstring = Nothing
                SQLstring = New StringBuilder
                ' Only codes with a parent get the flag set again. For a top-level code the method
                ' ends after the clear and returns True.
                If Len(Trim(sLeft1Tunnus)) Then
                    SQLstring.Append("UPDATE YleNimikkeistoRyhma SET NaytaRakennusosalaskelmassa = -1 ")
                    SQLstring.Append("WHERE YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AND NaytaRakennusosalaskelmassa = 0")
                    ' Targets the unflagged siblings at the same level as vTunnus, including
                    ' vTunnus itself. With vTunnus "123" these are the three-character codes
                    ' starting with "12".
                    SQLstring.Append(" AND LEN(Tunnus) = " & Len(vTunnus) & " AND LEFT(Tunnus, " & Len(sLeft1Tunnus) & ") = " & YLEFormatSQLS(sLeft1Tunnus, True))
                    SQLstring.Append(" AND ")
                    SQLstring.Append("(")
                    SQLstring.Append("(SELECT COUNT(Y2.ID) FROM YleNimikkeistoRYhma Y2 ")
                    SQLstring.Append("WHERE LEFT(Y2.Tunnus, LEN(YleNimikkeistoRyhma.Tunnus)) = YleNimikkeistoRyhma.Tunnus ")
                    SQLstring.Append(" AND LEN(Y2.Tunnus) > LEN(YleNimikkeistoRyhma.Tunnus) ")
                    ' A sibling is flagged only if none of its own descendants are flagged, or if
                    ' it has no descendants at all. This way the flag stays on the deepest flagged
                    ' level.
                    SQLstring.Append("AND NaytaRakennusosalaskelmassa = -1 AND YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & ") = 0")
                    SQLstring.Append(" OR ")
                    SQLstring.Append("(SELECT COUNT(Y2.ID) FROM YleNimikkeistoRYhma Y2 WHERE LEFT(Y2.Tunnus, LEN(YleNimikkeistoRyhma.Tunnus)) = YleNimikkeistoRyhma.Tunnus ")
                    SQLstring.Append(" AND LEN(Y2.Tunnus) > LEN(YleNimikkeistoRyhma.Tunnus) AND ")
                    SQLstring.Append("YleNimikkeisto_ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True) & ") = 0")
                    SQLstring.Append(")")
                    If proApp.DB.SQLExecute(SQLstring.ToString) = -1 Then
                        SetShowInECEValues = False
                        SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                    End If
                End If
            Else
                SetShowInECEValues = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
            SQLstring = Nothing
        End Function

        ''' <summary>
        ''' Inserts or updates one section (YleNimikkeistoRyhma row). After an insert, the new ID is
        ''' written back into viLibrarySection so the caller can use it straight away.
        ''' </summary>
        Public Function UpdateLibrarySection(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByRef viLibrarySection As ciLibrarySection) As Boolean
            Dim SQLstring As String
            Dim sTunnus As String
            Dim nInsertID As Integer

            UpdateLibrarySection = True

            Select Case vOperation
                Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                    SQLstring = viLibrarySection.ReturnInsertSQL
                    ' SQLExecuteInsertID is given the table and key column and returns the
                    ' generated key through nInsertID.
                    If proApp.DB.SQLExecuteInsertID(SQLstring, "YleNimikkeistoRyhma", "ID", nInsertID) <> -1 Then
                        viLibrarySection.ID = nInsertID
                    Else
                        UpdateLibrarySection = False
                        SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                    End If
                Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                    SQLstring = viLibrarySection.ReturnUpdateSQL
                    If proApp.DB.SQLExecute(SQLstring) <> -1 Then
                        ' When the section has a feature group, it is also given to every deeper
                        ' section in the same library type that has none yet.
                        If Len(Trim(viLibrarySection.YleAreaGroup_ID)) Then
                            'Päivitetään alapuolelle lisätyille osioille myös tämä feature-group
                            sTunnus = viLibrarySection.Tunnus
                            SQLstring = "UPDATE YleNimikkeistoRyhma SET YleAreaGroup_ID = " & YLEFormatSQLS(viLibrarySection.YleAreaGroup_ID, True)
                            SQLstring = SQLstring & " WHERE YleNimikkeisto_ID = " & YLEFormatSQLS(viLibrarySection.YleNimikkeisto_ID, True)
                            SQLstring = SQLstring & " AND YleAreaGroup_ID IS NULL "
                            ' LIKE with the code plus "%" matches every code that starts with this
                            ' one, and the <> condition drops the section itself. For example,
                            ' "12" reaches "120" and "1201". Doubling single quotes keeps the code
                            ' a valid SQL literal inside the hand-built LIKE pattern.
                            SQLstring = SQLstring & " AND Tunnus <> " & YLEFormatSQLS(sTunnus, True) & " AND Tunnus LIKE('" & Replace(sTunnus, "'", "''") & "%')"
                            If proApp.DB.SQLExecute(SQLstring) = -1 Then
                                UpdateLibrarySection = False
                                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                            End If
                        End If
                    Else
                        UpdateLibrarySection = False
                        SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                    End If
                ' Unknown operations return False without setting SBErr.
                Case Else
                    UpdateLibrarySection = False
            End Select
        End Function

        ''' <summary>
        ''' Returns sections with an extra ReportHeading column, which holds the description of the
        ''' heading linked to each section. The caller must open and close the shared connection
        ''' around the reader.
        ''' </summary>
        Public Function ReturnYleNimikkeistoRyhmaDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader
            Dim sSQL As String

            sSQL = "SELECT *, "
            ' This scalar subquery must find at most one link row per section.
            ' UpdateYleNimikkeistoryhmaReportHeading adds a link row only when the section has
            ' none.
            sSQL = sSQL & "(SELECT Description FROM yleNimikkeistoRyhmaReportHeading INNER JOIN YleReportHeading "
            sSQL = sSQL & "ON YleNimikkeistoRyhmaReportHeading.YleReportHeading_ID = YleReportHeading.YleReportHeading_ID "
            sSQL = sSQL & " WHERE YleNimikkeistoRyhma_ID = YleNimikkeistoRyhma.ID) AS ReportHeading "
            sSQL = sSQL & " FROM YleNimikkeistoRyhma "
            sSQL = YLEYhdistaMJ(sSQL, vWhere, " WHERE ")
            sSQL = YLEYhdistaMJ(sSQL, vOrderBy, " ORDER BY ")

            Return proApp.DB.FillDataReader(sSQL)
        End Function

        ''' <summary>
        ''' Deletes the sections matching vWhere. The filter is joined through YLEYhdistaMJ rather
        ''' than appended after a fixed WHERE.
        ''' </summary>
        Public Function DeleteLibrarySectionWithWhereClause(ByVal vWhere As String) As Boolean
            Dim SQLstring As String

            SQLstring = "DELETE FROM YleNimikkeistoRyhma "
            SQLstring = YLEYhdistaMJ(SQLstring, vWhere, " WHERE ")

            If proApp.DB.SQLExecute(SQLstring.ToString) <> -1 Then
                DeleteLibrarySectionWithWhereClause = True
            Else
                DeleteLibrarySectionWithWhereClause = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
        End Function

        ''' <summary>
        ''' Links a section to a report heading. It updates any existing link first and inserts one
        ''' only if nothing changed. A heading ID of -1 removes the link instead, matching the "-1"
        ''' entry in TaytaReportHeadingCombo.
        ''' </summary>
        Public Function UpdateYleNimikkeistoryhmaReportHeading(ByVal vYleNimikkeistoRyhma_ID As Long, ByVal vYleReportHeading_ID As Long) As Boolean
            Dim SQLstring As String
            Dim nRetVal As Long

            UpdateYleNimikkeistoryhmaReportHeading = True

            If vYleReportHeading_ID <> -1 Then
                SQLstring = "UPDATE YleNimikkeistoRyhmaReportHeading SET YleReportHeading_ID = " & YLEFormatSQLN(vYleReportHeading_ID)
                SQLstring = SQLstring & " WHERE YleNimikkeistoRyhma_ID = " & YLEFormatSQLN(vYleNimikkeistoRyhma_ID)
                nRetVal = proApp.DB.SQLExecute(SQLstring)

                If nRetVal <> -1 Then
                    ' A result of 0 means the update found no link row for this section, so a new
                    ' row is needed. A positive count means the link was updated and nothing more
                    ' is done.
                    If nRetVal = 0 Then
                        'Jos päivitys ei muuttanut rivejä, lisätään uusi rivi
                        SQLstring = "INSERT INTO YleNimikkeistoRyhmaReportHeading SELECT "
                        ' The <INSERTID> token stands in the key column position. It is passed to
                        ' SQLExecuteInsertID together with the table and key column names, and the
                        ' generated key in nInsertID is not used further.
                        SQLstring = SQLstring & "<INSERTID> AS YleNimikkeistoRyhmaReportHeading_ID, "
                        SQLstring = SQLstring & YLEFormatSQLN(vYleNimikkeistoRyhma_ID) & " AS YleNimikkeistoRyhma_ID, "
                        SQLstring = SQLstring & YLEFormatSQLN(vYleReportHeading_ID) & " AS YleReportHeading_ID "
                        Dim nInsertID As Long = 0
                        If proApp.DB.SQLExecuteInsertID(SQLstring, "YleNimikkeistoRyhmaReportHeading", "YleNimikkeistoRyhmaReportHeading_ID", nInsertID) = -1 Then
                            UpdateYleNimikkeistoryhmaReportHeading = False
                            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                        End If
                    End If
                Else
                    UpdateYleNimikkeistoryhmaReportHeading = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            Else
                'Poistetaan yhteys
                SQLstring = "DELETE FROM YleNimikkeistoRyhmaReportHeading WHERE YleNimikkeistoRyhma_ID = " & YLEFormatSQLN(vYleNimikkeistoRyhma_ID)
                If proApp.DB.SQLExecute(SQLstring) = -1 Then
                    UpdateYleNimikkeistoryhmaReportHeading = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            End If
        End Function

        ''' <summary>
        ''' Sets or clears the standard candidate of a library type. An empty or null value is
        ''' written as SQL Null, and any other value is written as a number.
        ''' </summary>
        Public Function UpdateStandardCandidate(ByVal vYleNimikkeisto_ID As String, ByVal vStandardiEhdokas_Alakohde_ID As Object) As Boolean
            Dim SQLstring As String

            SQLstring = "UPDATE YleNimikkeisto SET "

            If YLEOnkoArvoTyhjaTaiNull(vStandardiEhdokas_Alakohde_ID) Then
                SQLstring = SQLstring & "StandardiEhdokas_Alakohde_ID = Null"
            Else
                SQLstring = SQLstring & "StandardiEhdokas_Alakohde_ID = " & YLEFormatSQLN(vStandardiEhdokas_Alakohde_ID)
            End If

            SQLstring = SQLstring & " WHERE ID = " & YLEFormatSQLS(vYleNimikkeisto_ID, True)

            If proApp.DB.SQLExecute(SQLstring.ToString) <> -1 Then
                UpdateStandardCandidate = True
            Else
                UpdateStandardCandidate = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
        End Function

        ''' <summary>
        ''' Loads the sections of one library type into a new dsECE dataset through the typed
        ''' adapter's FillWithoutVAT query. Any exception is caught and stored in the result.
        ''' ReturnValue is set only when the fill succeeds.
        ''' </summary>
        Public Shared Function ReturnECEWithoutVATBatchDataset(ByVal vYleNimikkeisto_ID As String, ByVal vConnectionString As String) As SBFunctionResult(Of selranix.common.dsECE)
            Dim oRetVal As New SBFunctionResult(Of selranix.common.dsECE)

            Dim oAdapter As New selranix.common.dsECETableAdapters.YleNimikkeistoRyhmaTableAdapter
            Dim oDS As New selranix.common.dsECE

            Try
                ' The adapter's connection is pointed at the given connection string before
                ' filling, so the caller chooses the database.
                oAdapter.Connection.ConnectionString = vConnectionString
                oAdapter.FillWithoutVAT(oDS.YleNimikkeistoRyhma, vYleNimikkeisto_ID)

                oRetVal.ReturnValue = oDS
            Catch ex As SqlException
                oRetVal.SBErr.SetError(ex)
            Catch ex As Exception
                oRetVal.SBErr.SetError(ex)
            End Try

            oAdapter = Nothing
            oDS = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Loads sections and, optionally, their calculation rules into one dsECE dataset. Passing
        ''' -1 as vReturnRulesForYleNimikkeistoRyhma_ID loads the rules of the whole library type.
        ''' Any other value loads only that section's rules.
        ''' </summary>
        Public Shared Function ReturnECEBatchDataset(ByVal vYleNimikkeisto_ID As String, ByVal vReturnRules As Boolean, ByVal vReturnRulesForYleNimikkeistoRyhma_ID As Integer, ByVal vConnectionString As String) As SBFunctionResult(Of selranix.common.dsECE)
            Dim oRetVal As New SBFunctionResult(Of selranix.common.dsECE)

            Dim oAdapter As New selranix.common.dsECETableAdapters.YleNimikkeistoRyhmaTableAdapter
            Dim oDS As New selranix.common.dsECE
            Dim oCalculationRuleAdapter As New selranix.common.dsECETableAdapters.YleNimikkeistoRyhmaCalculationRuleTableAdapter

            Try
                oAdapter.Connection.ConnectionString = vConnectionString
                oAdapter.Fill(oDS.YleNimikkeistoRyhma, vYleNimikkeisto_ID)

                ' When rules are not requested, the YleNimikkeistoRyhmaCalculationRule table in
                ' the returned dataset stays empty.
                If vReturnRules Then
                    oCalculationRuleAdapter.Connection.ConnectionString = vConnectionString
                    If vReturnRulesForYleNimikkeistoRyhma_ID <> -1 Then
                        oCalculationRuleAdapter.FillByYleNimikkeistoRyhmaID(oDS.YleNimikkeistoRyhmaCalculationRule, vReturnRulesForYleNimikkeistoRyhma_ID)
                    Else
                        oCalculationRuleAdapter.Fill(oDS.YleNimikkeistoRyhmaCalculationRule, vYleNimikkeisto_ID)
                    End If
                End If

                oRetVal.ReturnValue = oDS
            Catch ex As SqlException
                oRetVal.SBErr.SetError(ex)
            Catch ex As Exception
                oRetVal.SBErr.SetError(ex)
            End Try

            oAdapter = Nothing
            oCalculationRuleAdapter = Nothing
            oDS = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Same as the batch dataset method, but sections come from the FillCalculatedWithPercent
        ''' query, and the calculation rules of the whole library type are always loaded.
        ''' </summary>
        Public Shared Function ReturnECECalculatedWithPercentBatchDataset(ByVal vYleNimikkeisto_ID As String, ByVal vConnectionString As String) As SBFunctionResult(Of selranix.common.dsECE)
            Dim oRetVal As New SBFunctionResult(Of selranix.common.dsECE)

            Dim oAdapter As New selranix.common.dsECETableAdapters.YleNimikkeistoRyhmaTableAdapter
            Dim oCalculationRuleAdapter As New selranix.common.dsECETableAdapters.YleNimikkeistoRyhmaCalculationRuleTableAdapter
            Dim oDS As New selranix.common.dsECE

            Try
                oAdapter.Connection.ConnectionString = vConnectionString
                oAdapter.FillCalculatedWithPercent(oDS.YleNimikkeistoRyhma, vYleNimikkeisto_ID)

                oCalculationRuleAdapter.Connection.ConnectionString = vConnectionString
                oCalculationRuleAdapter.Fill(oDS.YleNimikkeistoRyhmaCalculationRule, vYleNimikkeisto_ID)

                oRetVal.ReturnValue = oDS
            Catch ex As SqlException
                oRetVal.SBErr.SetError(ex)
            Catch ex As Exception
                oRetVal.SBErr.SetError(ex)
            End Try

            oAdapter = Nothing
            oCalculationRuleAdapter = Nothing
            oDS = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Reports whether a rule link between a section and a rule section exists. ReturnValue is
        ''' True when the query yields a non-empty, non-null key. On error the error is copied and
        ''' ReturnValue keeps its default of False.
        ''' </summary>
        Public Shared Function DoesYleNimikkeistoRyhmaCalculationRuleExist(ByVal vYleNimikkeistoRyhma_ID As Integer, ByVal vYleNimikkeistoRyhma_Rule_ID As Integer, ByVal voConnection As SqlConnection) As SBFunctionResult(Of Boolean)
            Dim oRetVal As New SBFunctionResult(Of Boolean)
            Dim SQLstring As New StringBuilder
            Dim oDBR As SBFunctionResult(Of Object)

            SQLstring.Append("SELECT YleNimikkeistoRyhmaCalculationRule_ID ")
            SQLstring.Append("FROM YleNimikkeistoRyhmaCalculationRule ")
            SQLstring.Append(" WHERE YleNimikkeistoRyhma_ID = " & SBFormat.BusToSQL_Int(vYleNimikkeistoRyhma_ID))
            SQLstring.Append(" AND YleNimikkeistoRyhma_Rule_ID = " & SBFormat.BusToSQL_Int(vYleNimikkeistoRyhma_Rule_ID))

            ' Reads only the first value of the result, so the method tells only whether at least
            ' one row exists.
            oDBR = SBDB.ReadOneValueFromDBWithQuery(SQLstring.ToString, voConnection)

            If Not oDBR.HasError Then
                If Not SBYle.YLEOnkoArvoTyhjaTaiNull(oDBR.ReturnValue) Then
                    oRetVal.ReturnValue = True
                Else
                    oRetVal.ReturnValue = False
                End If
            Else
                oRetVal.SBErr.SetError(oDBR.SBErr)
            End If

            oDBR = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Inserts a rule link between two sections on the caller's connection. The generated key
        ''' ends up in nInsertID but is not returned. Callers can check existence first with
        ''' DoesYleNimikkeistoRyhmaCalculationRuleExist.
        ''' </summary>
        Public Shared Function InsertYleNimikkeistoRyhmaCalculationRule(ByVal vYleNimikkeistoRyhma_ID As Integer, ByVal vYleNimikkeistoRyhma_Rule_ID As Integer, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
            Dim oRetVal As New SBFunctionErrorResult
            Dim SQLstring As New StringBuilder
            Dim oDBR As SBFunctionResult(Of Long)
            Dim nInsertID As Integer

            SQLstring.Append("INSERT INTO YleNimikkeistoRyhmaCalculationRule ")
            SQLstring.Append("SELECT <INSERTID> AS YleNimikkeistoRyhmaCalculationRule_ID, ")
            SQLstring.Append(SBFormat.BusToSQL_Int(vYleNimikkeistoRyhma_ID) & " AS YleNimikkeistoRyhma_ID, ")
            SQLstring.Append(SBFormat.BusToSQL_Int(vYleNimikkeistoRyhma_Rule_ID) & " AS YleNimikkeistoRyhma_Rule_ID ")

            oDBR = SBDB.SQLExecuteInsertID(SQLstring.ToString, "YleNimikkeistoRyhmaCalculationRule", "YleNimikkeistoRyhmaCalculationRule_ID", nInsertID, voConnection)

            If oDBR.HasError Then
                oRetVal.SBErr.SetError(oDBR.SBErr)
            End If

            oDBR = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Deletes calculation rules matching vWhere on the given connection. " WHERE " is appended
        ''' unconditionally here, so vWhere must hold a condition.
        ''' </summary>
        Public Shared Function DeleteYleNimikkeistoRyhmaCalculationRule(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
            Dim oRetVal As New SBFunctionErrorResult
            Dim SQLstring As New StringBuilder
            Dim oDBResult As SBFunctionResult(Of Long)
            SQLstring.Append("DELETE FROM YleNimikkeistoRyhmaCalculationRule ")

            SQLstring.Append(" WHERE " & vWhere)

            oDBResult = SBDB.SQLExecute(SQLstring.ToString, voConnection)
            If oDBResult.HasError Then
                oRetVal.SBErr.SetError(oDBResult.SBErr)
            End If

            oDBResult = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Sets CalculateWithPercent for the sections matching vWhere. The Boolean is converted
        ''' with BusToSQL_TF, and vWhere must hold a condition because WHERE is always written.
        ''' </summary>
        Public Shared Function UpdateYleNimikkeistoRyhmaCalculateWithPercent(vWhere As String, vCalculateWithPercent As Boolean, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
            Dim oRetVal As New SBFunctionErrorResult
            Dim SQLstring As New StringBuilder
            Dim oDBResult As SBFunctionResult(Of Long)
            SQLstring.Append("UPDATE YleNimikkeistoRyhma ")
            SQLstring.Append(" SET CalculateWithPercent = " & talnotec.Common.Bus.SBFormat.BusToSQL_TF(vCalculateWithPercent))
            SQLstring.Append(" WHERE " & vWhere)

            oDBResult = SBDB.SQLExecute(SQLstring.ToString, voConnection)
            If oDBResult.HasError Then
                oRetVal.SBErr.SetError(oDBResult.SBErr)
            End If

            oDBResult = Nothing

            Return oRetVal
        End Function

        ''' <summary>
        ''' Sets IncludeVAT for the sections matching vWhere, in the same way as the
        ''' CalculateWithPercent update. Errors come back in the returned result and nothing is
        ''' thrown.
        ''' </summary>
        Public Shared Function UpdateYleNimikkeistoRyhmaIncludeVAT(vWhere As String, vIncludeVAT As Boolean, ByVal voConnection As SqlConnection) As SBFunctionErrorResult
            Dim oRetVal As New SBFunctionErrorResult
            Dim SQLstring As New StringBuilder
            Dim oDBResult As SBFunctionResult(Of Long)
            SQLstring.Append("UPDATE YleNimikkeistoRyhma ")
            SQLstring.Append(" SET IncludeVAT = " & talnotec.Common.Bus.SBFormat.BusToSQL_TF(vIncludeVAT))
            SQLstring.Append(" WHERE " & vWhere)

            oDBResult = SBDB.SQLExecute(SQLstring.ToString, voConnection)
            If oDBResult.HasError Then
                oRetVal.SBErr.SetError(oDBResult.SBErr)
            End If

            oDBResult = Nothing

            Return oRetVal
        End Function

    End Class
End Namespace
