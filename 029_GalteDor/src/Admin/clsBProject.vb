' Builds and runs the SQL for projects, their subprojects (Alakohde), project access rights and
' each project's copy of library groups (NimikkeistoRyhma). Two styles coexist. Instance methods
' work through the shared proApp.DB connection and report failures in the public SBErr. Shared
' methods take an explicit SqlConnection and return failures inside SBFunctionResult objects.
' UpdateLibraryTypeInformationToProjects drives the main write path: for each selected project it
' picks the library, checks CheckIfProjectCanBeUpdated, deletes the project's groups, re-inserts
' them with CopyYleNimikkeistoRyhmaToProject and then recreates rule links with
' InsertNimikkeistoRyhmaCalculationRule.
Imports System.Web.UI.WebControls
Imports System.Text
Imports talnotec.Common.Bus
Imports talnotec.db
Namespace Admin
Public Class clsBProject
    ''' <summary>
    ''' Error holder that instance methods fill when a database call fails. Callers should read it
    ''' after a False or Nothing result. Shared methods never write to it and report through their
    ''' returned result objects instead.
    ''' </summary>
    Public SBErr As SBWebErr
    ''' <summary>
    ''' Its DB member supplies the connection, the query helpers and the error number and text that
    ''' every instance method uses.
    ''' </summary>
    Private proApp As SBWebApp = SBWebModule.GWebApp
    Private prMyClassName As String = "clsBProject"

    'Constructor
    Sub New()
        ' Created here so that SBErr is never Nothing when an instance method calls AsetaVirhe on
        ' it.
        SBErr = New SBWebErr
    End Sub

    ''' <summary>
    ''' Deprecated function. Please do not use this for any new development.
    ''' </summary>
    Function PalautaProjektinTunnistetiedot(ByVal vID As Integer) As String
        ' Returns ProjektiTunnus, Versio and Nimi joined as Tunnus_Versio&Nimi for one project. It
        ' opens and closes proApp.DB around the read.
        Dim aoDataReader As SqlClient.SqlDataReader
        Dim asWhere As String
        Dim asTunnistetiedot As String

        ' Stays empty when no row matches and also when the query fails, so only SBErr tells those
        ' two cases apart.
        asTunnistetiedot = ""

        ' ReturnProjektiDataReader runs on the shared connection, so the connection must be open
        ' before the call. It is closed at the end whether or not a row was found.
        proApp.DB.OpenConnection()

        ' ReturnProjektiDataReader ANDs this filter onto its fixed Tarjouslaskenta = -1 condition.
        ' A project whose flag differs is therefore not found even when its ID is right.
        asWhere = "ID = " & YLEFormatSQLN(vID, 3)
        aoDataReader = ReturnProjektiDataReader(asWhere, "")
        If Not IsNothing(aoDataReader) Then
            If aoDataReader.Read() Then
                ' Only the first row is read. For example, code P100, version 2 and name Hall give
                ' P100_2&Hall.
                asTunnistetiedot = YLEFormatS(aoDataReader("ProjektiTunnus")) & "_" & _
                    YLEFormatS(aoDataReader("Versio")) & "&" & _
                    YLEFormatS(aoDataReader("Nimi"))
            End If
        Else
            ' A Nothing reader means the query failed. The DB layer's error number and text are
            ' copied into this object's SBErr.
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        proApp.DB.CloseConnection()

        Return asTunnistetiedot
    End Function
    
    ''' <summary>
    ''' Builds the same Tunnus_Versio&amp;Nimi text as the instance version, but on the caller's
    ''' open connection. Errors come back inside the result instead of through SBErr.
    ''' </summary>
    Public Shared Function PalautaProjektinTunnistetiedot(ByVal vID As Integer, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loResult As New SBFunctionResult(Of String)
        Dim loDR As SqlClient.SqlDataReader
        Dim loResultDr As SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim lsWhere As String
        

        lsWhere = "ID = " & SBFormat.BusToSQL_Int(vID)
        ' Passes False for both the link and the rights flags, so voUser is never read and may be
        ' Nothing, and the login filter may be empty.
        loResultDr = ClsBProject.ReturnProjektiDataReader(lsWhere, "", voConnection, True, False, False, Nothing, "")
        If Not loResultDr.HasError Then
            loDR = loResultDr.ReturnValue
            ' When no row matches, ReturnValue is left unset and HasError stays false.
            If loDR.Read() Then
                loResult.ReturnValue = SBFormat.RecoToBus_S(loDR("ProjektiTunnus")) & "_" &
                    SBFormat.RecoToBus_S(loDR("Versio")) & "&" &
                    SBFormat.RecoToBus_S(loDR("Nimi"))
            End If
            ' The reader is closed here because the connection belongs to the caller. An open
            ' SqlDataReader would block further commands on that connection.
            loDR.Close()
            loDR = Nothing
        Else
            ' Passes the reader query's error through unchanged.
            Loresult.SbErr.SetError(loResultDr.SBErr)
        End If
        loResultDr = Nothing
        Return loResult
    End Function

    ''' <summary>
    ''' Returns an open reader over Projekti rows that have Tarjouslaskenta = -1. Identifier and
    ''' permission columns are added on request. proApp.DB must already be open, and the reader must
    ''' be closed by the caller.
    ''' </summary>
    Function ReturnProjektiDataReader(ByVal vWhere As String, _
                                        ByVal vOrderBy As String, _
                                        Optional ByVal vMyosTunniste As Boolean = False, _
                                        Optional ByVal vHaeKayttajaOikeudet As Boolean = False, _
                                        Optional ByVal vLogin As String = "") As SqlClient.SqlDataReader
        Dim asSQL As String
        Dim aoDataReader As SqlClient.SqlDataReader

        ' The base columns are always present, so callers can read ID, ProjektiTunnus, Versio,
        ' Nimi and YleNimikkeisto_ID whatever flags they pass.
        asSQL = "SELECT ID, ProjektiTunnus, Versio, Nimi, YleNimikkeisto_ID "

        If vMyosTunniste Then
            ' The DBDAOSQLToADO conversion below runs under the same flag, so the FORMATS
            ' expressions only appear in SQL that passes through that conversion step.
            asSQL = asSQL & ", (FORMATS(ProjektiTunnus) + '/' + FORMATS(Versio) + '/' + FORMATS(Nimi)) AS Tunniste "
        End If

        If vHaeKayttajaOikeudet Then
            ' These columns come from ProjektiSuojaus, so they are only valid together with the
            ' join added below under the same flag.
            asSQL = asSQL & ", Katseluoikeus, Muutosoikeus "
        End If

        asSQL = asSQL & "FROM Projekti "

        If vHaeKayttajaOikeudet Then
            ' The LEFT JOIN keeps projects that have no ProjektiSuojaus row for vLogin; for those,
            ' Katseluoikeus and Muutosoikeus come back NULL. The login test sits in the ON clause,
            ' so it narrows the joined rows without dropping projects.
            asSQL = asSQL & " LEFT JOIN ProjektiSuojaus ON Projekti.ID = ProjektiSuojaus.Projekti_ID "
            asSQL = asSQL & " AND ProjektiSuojaus.YleSAKAyttajat_ID = " & YLEFormatSQLS(vLogin, True)
        End If

        ' The fixed filter comes first and the caller's vWhere is appended after it with AND, so
        ' vWhere must be a bare condition without the WHERE keyword.
        asSQL = asSQL & " WHERE Tarjouslaskenta = -1 "

        asSQL = YLEYhdistaMJ(asSQL, vWhere, " AND ")
        ' The ORDER BY is appended after the filter so that it ends the statement.
        asSQL = YLEYhdistaMJ(asSQL, vOrderBy, " ORDER BY ")

        If vMyosTunniste Then
            ' Converts the FORMATS-based SQL for SQL Server. It is only done when the Tunniste
            ' column was requested.
            asSQL = SBWebDb.DBDAOSQLToADO(asSQL, SBWebDb.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)
        End If

        aoDataReader = proApp.DB.FillDataReader(asSQL)
        If IsNothing(aoDataReader) Then
            ' A Nothing reader is returned to the caller as is. The DB error details are copied
            ' into SBErr so that the caller can report them.
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        Return aoDataReader
    End Function

#Region "SQL Connection version"
    ''' <summary>
    ''' Shared variant that runs on the caller's connection. It can add an Active link column and an
    ''' OikeusTaso rights column. voUser is read only when vReturnRightLevel is True. vLoginWhere is
    ''' placed verbatim inside IN (...), so it must be a list of user ids or a subquery returning
    ''' them.
    ''' </summary>
    Public Shared Function ReturnProjektiDataReader(ByVal vWhere As String, _
                                            ByVal vOrderBy As String, _
                                            ByVal voConnection As SqlClient.SqlConnection, _
                                            ByVal vMyosTunniste As Boolean, _
                                            ByVal vReturniLinkActive As Boolean, _
                                            ByVal vReturnRightLevel As Boolean, _
                                            ByVal voUser As SBWebUser, _
                                            ByVal vLoginWhere As String) As SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim loResult As New SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim lsSql As String
        Dim loDR As SqlClient.SqlDataReader
        Dim lo As New System.Text.StringBuilder


        lo.Append("SELECT ")

        If vReturniLinkActive Then
            ' Active is the ArvoN of the project's enuAKPROJLinked row in AsiakasKentta, or 0 when
            ' there is none. SQL Server raises an error if that subquery returns more than one
            ' row.
            lo.Append("COALESCE((SELECT ArvoN FROM AsiakasKentta WHERE Tunnus = 'enuAKPROJLinked' AND Projekti_ID = Projekti.ID), 0) As Active, ")
        End If

        ' The next column truncates Nimi. A 45-character name becomes its first 40 characters plus
        ' '...', which is 43 characters; a name of exactly 40 characters stays whole.
        lo.Append("ID, ProjektiTunnus, Versio, ")

        'Truncate name if length > 40
        lo.Append("(CASE WHEN LEN(Nimi) > 40 THEN LEFT(Nimi, 40) + '...' ELSE Nimi END) AS Nimi, ")

        ' The leading comma on each optional column below relies on this column ending the base
        ' list.
        lo.Append("YleNimikkeisto_ID ")



        ' Same Tunniste column as in the instance overload. It depends on the DBDAOSQLToADO
        ' conversion applied further down under the same flag.
        If vMyosTunniste Then
            lo.Append(", (FORMATS(ProjektiTunnus) + '/' + FORMATS(Versio) + '/' + FORMATS(Nimi)) AS Tunniste ")
        End If

        ' Adds an OikeusTaso column. In the non-GalteDor branch, 2 comes from MuutosOikeus, 1 from
        ' KatseluOikeus and 0 means no grant.
        If vReturnRightLevel Then
            lo.Append(", ")

            ' For GalteDor users the level depends only on bit 4 of OhjelmaTyyppi. For example,
            ' OhjelmaTyyppi 5 (binary 101) gives 1, and 3 (binary 011) gives 2.
            If voUser.GalteDor Then
                lo.Append(" CASE WHEN (OhjelmaTyyppi & " & SBFormat.BusToSQL_Int(4) & ") <> 0 THEN ")

                'Admin gets Write if Tarjouslaskenta if project is project otherwise Read
                lo.Append(SBFormat.BusToSQL_Int(1))

                lo.Append(" ELSE ")
                lo.Append(SBFormat.BusToSQL_Int(2))
                lo.Append(" END ")
            Else
                ' For other users, bit 4 still yields 1. Otherwise the level comes from the user's
                ' ProjektiSuojaus rows when any exist, and from the project group when none exist.
                lo.Append(" CASE WHEN (OhjelmaTyyppi & " & SBFormat.BusToSQL_Int(4) & ") <> 0 THEN ")

                'Non-admin gets write if Tarjouslaskenta, If projektiryhmä is null then wirte else same as projektiryhmä
                lo.Append(SBFormat.BusToSQL_Int(1))

                lo.Append(" ELSE ")
                lo.Append(" COALESCE(")

                'Get Tarjouslaskenta right level from ProjektiSuojaus
                lo.Append(" CASE WHEN (SELECT COUNT(*) FROM ProjektiSuojaus ")
                ' The count of rows for the listed logins decides which source is used: one
                ' matching row is enough to ignore the project group completely.
                lo.Append(" WHERE ProjektiSuojaus.Projekti_ID = Projekti.ID")
                lo.Append(" AND ProjektiSuojaus.ylesakayttajat_ID IN (" & vLoginWhere & ")) > 0 THEN")
                ' MAX over the user's rows picks the strongest grant. If one row has only
                ' KatseluOikeus and another has MuutosOikeus, the result is 2.
                lo.Append(" (SELECT MAX(")
                lo.Append(" " & vbTab & "CASE WHEN MuutosOikeus <> 0 THEN ")
                lo.Append(SBFormat.BusToSQL_Int(2))
                lo.Append(" ELSE")
                lo.Append(" CASE WHEN KatseluOikeus <> 0 THEN ")
                lo.Append(SBFormat.BusToSQL_Int(1))
                lo.Append(" ELSE ")
                lo.Append(SBFormat.BusToSQL_Int(0))
                lo.Append(" END")
                lo.Append(" END) ")
                lo.Append(" FROM ProjektiSuojaus WHERE ProjektiSuojaus.Projekti_ID = Projekti.ID")
                lo.Append(" AND ProjektiSuojaus.ylesakayttajat_ID IN (" & vLoginWhere & "))")
                lo.Append(" ELSE")

                'Get Tarjouslaskenta right level from projektiryhmä
                lo.Append(" CASE WHEN Projekti.YleProjektiRyhma_ID IS NULL THEN")
                ' A project without a group gets 2 on this route. For a grouped project, the
                ' highest OikeusTaso the logins hold for that group is used, which is NULL when
                ' they hold none.
                lo.Append(" 2")
                lo.Append(" ELSE")
                lo.Append(" (SELECT MAX(OikeusTaso) FROM YleSAKayttajatProjektiRyhma")
                lo.Append(" WHERE YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID = Projekti.YleProjektiRyhma_ID")
                lo.Append(" AND YleSAKayttajat_ID IN(" & vLoginWhere & "))")
                lo.Append(" END ")
                lo.Append(" END")
                ' The COALESCE turns a NULL from either route into 0. For example, a grouped
                ' project where the user has no group row yields 0.
                lo.Append(" , 0)")

                lo.Append(" END ")
            End If

            ' The alias is added only once, after whichever CASE branch was built above.
            lo.Append(" AS OikeusTaso ")
        End If

        lo.Append("FROM Projekti ")

        ' As in the instance overload, vWhere is appended with AND after this fixed condition, so
        ' it must not start with WHERE.
        lo.Append(" WHERE Tarjouslaskenta = -1 ")
        SBYle.YLEAppendToSB(lo, vWhere, " AND ")
        SBYle.YLEAppendToSB(lo, vOrderBy, " ORDER BY ")

        lsSql = lo.ToString()

        If vMyosTunniste Then
            ' The conversion runs on the whole statement, so it also sees the rights subqueries
            ' when both flags are set.
            lsSql = SBWebDb.DBDAOSQLToADO(lsSql, SBWebDb.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)
        End If

        ' The reader inside the result stays open on the caller's connection and must be closed
        ' before that connection runs another command.
        loResult = SBDb.FillDataReader(lsSql, voConnection, Nothing)
        lo = Nothing

        Return loResult

    End Function

    ''' <summary>
    ''' Builds a WHERE fragment that selects the projects the user may open at vRightLevel. For an
    ''' GalteDor user it is always true. Otherwise a project passes through any of three ORed routes.
    ''' </summary>
    Public Shared Function ReturnProjectRightLevelWhere(ByVal vRightLevel As clsBtyypit.pnuProjectRights, ByVal voUser As SBWebUser, ByVal vLoginWhere As String) As String
        Dim lsWhere As String
        Dim lo As New System.Text.StringBuilder

        ' In order, the three ORed routes are: the login holds OikeusTaso 3 on the project's
        ' group; the login has no ProjektiSuojaus row and the project has no group or a group
        ' where the login's level is at least vRightLevel; or a ProjektiSuojaus row for the login
        ' carries the flag that matches vRightLevel.
        If Not voUser.GalteDor Then
            lo.Append("(")

            'Returns projekti if projektiryhmä permission is OK
            lo.Append(" Projekti.YleProjektiRyhma_ID IN(SELECT YleProjektiRyhma_ID FROM YleSAKayttajatProjektiRyhma")
            ' This route ignores vRightLevel, so a group level of 3 admits the project at every
            ' requested level, even when a ProjektiSuojaus row for the login would deny it.
            lo.Append(" WHERE OikeusTaso = " & SBFormat.BusToSQL_Int(3))
            lo.Append(" AND YleSAKayttajat_ID IN(")
            lo.Append(vLoginWhere & "))")
            
            'If there are no projektisuojaus for  project then use projektiryhmä right level 
            lo.Append(" OR ")
            lo.Append("(")
            ' A count of 0 means no per-project protection exists for these logins, so the group
            ' route below decides access.
            lo.Append("(SELECT count(Projektisuojaus_id) from Projektisuojaus")
            lo.Append(" WHERE projektisuojaus.Projekti_ID = projekti.id ")
            lo.Append(" AND Projektisuojaus.ylesakayttajat_ID IN(" & vLoginWhere & ")")
            lo.Append(") = 0")
            lo.Append(" AND ")
            'Projekti belongs to projektiryhmä or if project belong to projektiryhmä then user must have that projektiryhmä in SAKayttajatRyhmä
            lo.Append("(Yleprojektiryhma_ID IS NULL OR")
            lo.Append(" yleprojektiryhma_ID IN(select yleprojektiryhma_ID FROM YleSAKayttajatProjektiRyhma")
            ' With vRightLevel's numeric value n, group rows with OikeusTaso n or higher pass. A
            ' project without a group passes this route outright.
            lo.Append(" WHERE Oikeustaso >= " & SBFormat.BusToSQL_Int(CInt(vRightLevel)))
            lo.Append(" AND Ylesakayttajat_ID IN (" & vLoginWhere & "))")
            lo.Append("))")

            lo.Append(" OR ")

            'Projekti permission is OK
            lo.Append("Projekti.id in(SELECT projekti_ID FROM ProjektiSuojaus")
            lo.Append(" WHERE ProjektiSuojaus.Projekti_ID = projekti.id ")
            lo.Append(" AND ProjektiSuojaus.ylesakayttajat_ID IN (" & vLoginWhere & ")")
            ' For any vRightLevel other than read or write, no flag is tested, so any
            ' ProjektiSuojaus row for the login admits the project.
            Select Case vRightLevel
                Case clsBTyypit.pnuProjectRights.pniPROJECTREAD
                    lo.Append(" AND ProjektiSuojaus.KatseluOikeus = -1")
                Case clsBTyypit.pnuProjectRights.pniPROJECTWRITE
                    lo.Append(" AND ProjektiSuojaus.MuutosOikeus = -1")
            End Select
            ' Closes the IN subquery and the opening parenthesis, so the whole fragment can be
            ' ANDed with other conditions without its ORs leaking out.
            lo.Append("))")

            lsWhere = lo.ToString()
            lo = Nothing
        Else
            ' An always-true fragment, so callers can combine the result the same way for both
            ' kinds of user.
            lsWhere = "(-1 = -1)"
        End If
        Return lsWhere
    End Function

#End Region

    ''' <summary>
    ''' Reader over all Alakohde columns. There is no fixed condition, so vWhere is joined with
    ''' WHERE here rather than AND. The shared connection must be open.
    ''' </summary>
    Function ReturnAlakohdeDataReader(ByVal vWhere As String, _
                                      ByVal vOrderBy As String) As SqlClient.SqlDataReader
        Dim asSQL As String
        Dim aoDataReader As SqlClient.SqlDataReader

        asSQL = "SELECT * " & _
            "FROM Alakohde "

        asSQL = YLEYhdistaMJ(asSQL, vWhere, " WHERE ")
        asSQL = YLEYhdistaMJ(asSQL, vOrderBy, " ORDER BY ")

        aoDataReader = proApp.DB.FillDataReader(asSQL)
        If IsNothing(aoDataReader) Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        Return aoDataReader
    End Function

    ''' <summary>
    ''' Fills the dropdown with one project's subprojects ordered by Tunnus. Each item's text is
    ''' Tunnus and Nimi and its value is the ID. It opens and closes proApp.DB itself.
    ''' </summary>
    Function FillAlakohdeCombo(ByVal voCombo As System.Web.UI.WebControls.DropDownList, _
                                         ByVal vProjekti_ID As Long) As Boolean
        Dim aoSADataReader As SqlClient.SqlDataReader
        Dim asWhere As String
        Dim asOrder As String
        Dim abBack As Boolean

        asWhere = "Projekti_ID = " & YLEFormatSQLN(vProjekti_ID, 3)
        asOrder = "Tunnus"

        abBack = True

        proApp.DB.OpenConnection()

        aoSADataReader = ReturnAlakohdeDataReader(asWhere, asOrder)
        ' The items are cleared before the query runs, so a failed query leaves the list empty and
        ' the method returns False.
        voCombo.Items.Clear()
        If Not IsNothing(aoSADataReader) Then
            While aoSADataReader.Read()
                ' Tunnus and Nimi are joined with a space, so for example A1 and Foundation give
                ' the text "A1 Foundation".
                LisaaTietueComboon(voCombo, _
                    YLEYhdistaMJ(YLEFormatS(aoSADataReader("Tunnus")), _
                        YLEFormatS(aoSADataReader("Nimi")), " "), _
                    YLEFormatS(aoSADataReader("ID")), -1)
            End While
            aoSADataReader.Close()
        Else
            abBack = False
        End If

        proApp.DB.CloseConnection()

        Return abBack
    End Function

    ''' <summary>
    ''' Inserts one project-level NimikkeistoRyhma copied from a library group row and returns the
    ''' new ID. SQLExecuteInsertID is given the table and key column for the &lt;INSERTID&gt;
    ''' placeholder and writes the new key into liInsertID.
    ''' </summary>
    Public Shared Function CopyYleNimikkeistoRyhmaToProject(ByVal vProjekti_ID As Integer, _
                                                            ByVal voRow As DataRow, _
                                                            ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Integer)
        Dim lsSql As String
        Dim lo As New System.Text.StringBuilder
        Dim loResult As New SBFunctionResult(Of Integer)
        Dim liInsertID As Integer
        Dim loRes As SBFunctionResult(Of Long)


        lo.Append("INSERT INTO NimikkeistoRyhma SELECT ")
        lo.Append("<INSERTID> AS ID, ")
        lo.Append(SBFormat.BusToSQL_S_DB(voRow("Tunnus")) & " AS Tunnus, ")
        lo.Append(SBFormat.BusToSQL_S_DB(voRow("Selite")) & " AS Selite, ")
        lo.Append(SBFormat.RecoToSQL_Int(vProjekti_ID) & " AS Projekti_ID, ")                            'Projekti_ID
        lo.Append(SBFormat.RecoToSQL_TF(voRow("NaytaRakennusosalaskelmassa")) & " AS NaytaRakennusosalaskelmassa, ")    'NaytaRakennusosalaskelmassa
        lo.Append(SBFormat.RecoToSQL_TF(voRow("AluekorjausHuomioi")) & " AS AluekorjausHuomioi, ") 'AluekorjausHuomioi
        lo.Append(SBFormat.RecoToSQL_TF(voRow("IndeksiHuomioi")) & " AS IndeksiHuomioi, ")              'IndeksiHuomioi
        lo.Append(SBFormat.RecoToSQL_TF(voRow("MuutKustannuksetHuomioi")) & " AS MuutKustannuksetHuomioi, ")  'MuutKustannuksetHuomioi
        lo.Append(SBFormat.RecoToSQL_TF(voRow("CalculateWithPercent")) & " AS CalculateWithPercent, ")
        ' The area group is found by name among this project's own ProjectAreaGroup rows, using
        ' the library row's YleAreaGroup_ID as the name. No match gives NULL; more than one match
        ' makes the INSERT fail.
        lo.Append("(SELECT ProjectAreaGroup_ID FROM ProjectAreaGroup WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjekti_ID))
        ' A DBNull in the library row is matched against a group literally named 'Null', not
        ' against SQL NULL.
        If IsDBNull(voRow("YleAreaGroup_ID")) Then
            lo.Append(" AND ProjectAreaGroupName = 'Null') AS ProjectAreaGroup_ID, ")
        Else
            lo.Append(" AND ProjectAreaGroupName = " & SBFormat.BusToSQL_S_DB(voRow("YleAreaGroup_ID")) & ") AS ProjectAreaGroup_ID, ")
        End If
        lo.Append(SBFormat.RecoToSQL_Short(voRow("IncludeVAT"), 0) & " AS IncludeVAT, ")
        lo.Append(SBFormat.RecoToSQL_Short(voRow("CoverGroup"), 0) & " AS CoverGroup ")

        lsSql = lo.ToString()

        ' The insert runs on the caller's connection. The key is read from liInsertID, not from
        ' loRes.
        loRes = SBDb.SQLExecuteInsertID(lsSql, "NimikkeistoRyhma", "ID", liInsertID, voConnection)

        If Not loRes.HasError Then
            loResult.ReturnValue = liInsertID
        Else
            loResult.SBErr.SetError(loRes.SbErr)
        End If

        loRes = Nothing

        Return loResult
    End Function

    ''' <summary>
    ''' For each project id in the collection, replaces its NimikkeistoRyhma rows and rule links
    ''' with copies from the library. It uses a private connection that is opened here and closed at
    ''' the end. The returned list holds one message for each project skipped by
    ''' CheckIfProjectCanBeUpdated.
    ''' </summary>
    Public Shared Function UpdateLibraryTypeInformationToProjects(ByVal vcValitutProjektit As Collection, ByVal vYleNimikkeisto_ID As String, ByVal vConnectionString As String) As SBFunctionResult(Of List(Of String))
        Dim loResult As New SBFunctionResult(Of List(Of String))
        Dim loECEFuncRes As SBFunctionResult(Of dsECE)
        Dim loCanBeUpdatedFuncRes As SBFunctionResult(Of Boolean)
        Dim loNimikkeistoFuncRes As SBFunctionResult(Of Object)
        Dim lbCanBeUpdatedBool As Boolean
        Dim loNimikkeistoRyhmaID As SBFunctionResult(Of Integer)
        Dim loResultDelete As SBFunctionResult(Of Long)
        Dim loConnection As New SqlClient.SqlConnection
        Dim loECE As dsECE = Nothing
        Dim lsPrevNimikkeisto_ID As String = ""
        Dim lsNimikkeisto_ID As String
        Dim liProject_ID As Integer
        Dim loNimikkeistoRyhmaIDDictionary As Dictionary(Of Integer, Integer)
        Dim loConnectionResult As SBFunctionResult(Of Boolean)
        Dim liNimikkeistoRyhmaRule_ID As Integer
        Dim lsCalculationRuleErrors As New List(Of String)

        ' loResult is freshly created, so this test passes and the connection is always attempted.
        If Not loResult.HasError Then
            loConnectionResult = SBDb.OpenConnection(loConnection, vConnectionString)
            If loConnectionResult.HasError Then
                loResult.SbErr.SetError(loConnectionResult.SbErr)
            End If
        End If

        If Not loResult.HasError Then
            ' The VB Collection is 1-based, so the loop runs from 1 to Count.
            For I As Integer = 1 To vcValitutProjektit.Count()
                liProject_ID = vcValitutProjektit.Item(I)
                loNimikkeistoRyhmaIDDictionary = New Dictionary(Of Integer, Integer)
                'UpdateHankkeidenRaporttiOtsikot
                'Project Nimikkeisto
                If Len(Trim(vYleNimikkeisto_ID)) <> 0 Then
                    lsNimikkeisto_ID = vYleNimikkeisto_ID
                Else
                    loNimikkeistoFuncRes = SBDb.ReadOneValueFromDBWithQuery("SELECT YleNimikkeisto_ID FROM Projekti WHERE ID = " & SBFormat.BusToSQL_Int(liProject_ID), loConnection)
                    If Not loNimikkeistoFuncRes.HasError() Then
                        lsNimikkeisto_ID = SBFormat.RecoToBus_S(loNimikkeistoFuncRes.ReturnValue)
                    Else
                        loResult.SbErr.SetError(loNimikkeistoFuncRes.SbErr)
                        Exit For
                    End If
                End If

                ' The library dataset is reloaded only when the id changes from the previous
                ' project's, so consecutive projects that share a library reuse loECE.
                If lsPrevNimikkeisto_ID <> lsNimikkeisto_ID Then
                    lsPrevNimikkeisto_ID = lsNimikkeisto_ID
                    loECEFuncRes = clsBLibraryType.ReturnECEBatchDataset(lsNimikkeisto_ID, True, -1, vConnectionString)
                    If Not loECEFuncRes.HasError Then
                        loECE = loECEFuncRes.ReturnValue
                    Else
                        ' The error is only recorded here. The delete and insert steps below are
                        ' gated on loResult.HasError, and the check after the loop body then ends
                        ' the loop.
                        loResult.SbErr.SetError(loECEFuncRes.SbErr)
                    End If
                End If

                ' Must check first if the project can be updated.. Not continue if one project is in progress and cannot
                'be updated
                loCanBeUpdatedFuncRes = CheckIfProjectCanBeUpdated(liProject_ID, lsNimikkeisto_ID, lsCalculationRuleErrors, loConnection)
                If Not loCanBeUpdatedFuncRes.HasError() Then
                    lbCanBeUpdatedBool = loCanBeUpdatedFuncRes.ReturnValue
                Else
                    loResult.SbErr.SetError(loCanBeUpdatedFuncRes.SbErr)
                End If

                ' A blocked project is skipped without raising an error, and the loop continues
                ' with the next project. Its message was already added to lsCalculationRuleErrors.
                If lbCanBeUpdatedBool Then
                    If Not loResult.HasError() Then
                        ' Deleting first means the project ends up with exactly the library's
                        ' groups. If a later insert fails, the loop stops with the project only
                        ' partly refilled.
                        loResultDelete = SBDb.SQLExecute("DELETE FROM NimikkeistoRyhma WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(liProject_ID), loConnection)
                        If loResultDelete.HasError Then
                            loResult.SBErr.SetError(loResultDelete.SBErr)
                        End If
                    End If

                    If Not loResult.HasError() Then                 'Insert from tarjouslaskenta nimikkeistöryhmä to project
                        ' Records the mapping from library group ID to new project group ID. The
                        ' rule rows below refer to groups by their library IDs.
                        For Each loRow As dsECE.YleNimikkeistoRyhmaRow In loECE.YleNimikkeistoRyhma.Rows
                            loNimikkeistoRyhmaID = CopyYleNimikkeistoRyhmaToProject(liProject_ID, loRow, loConnection)
                            If Not loNimikkeistoRyhmaID.HasError Then
                                ' Dictionary.Add throws if the same library ID occurs twice in the
                                ' dataset.
                                loNimikkeistoRyhmaIDDictionary.Add(loRow.ID, loNimikkeistoRyhmaID.ReturnValue)
                            Else
                                loResult.SbErr.SetError(loNimikkeistoRyhmaID.SBErr)
                                Exit For
                            End If
                        Next
                    End If

                    If Not loResult.HasError() Then
                        'Rajoiteryhmä suhde
                        For Each loRow As dsECE.YleNimikkeistoRyhmaCalculationRuleRow In loECE.YleNimikkeistoRyhmaCalculationRule.Rows
                            ' Both ends of each rule must be among the groups copied above. Item
                            ' throws KeyNotFoundException when an ID is missing.
                            Dim liNimikkeistoRyhma_ID As Integer = loNimikkeistoRyhmaIDDictionary.Item(loRow.YleNimikkeistoRyhma_ID)
                            liNimikkeistoRyhmaRule_ID = loNimikkeistoRyhmaIDDictionary.Item(loRow.YleNimikkeistoRyhma_Rule_ID)
                            Dim loResultCalcRule As SBFunctionErrorResult = InsertNimikkeistoRyhmaCalculationRule(liNimikkeistoRyhma_ID, liNimikkeistoRyhmaRule_ID, loConnection)
                            If loResultCalcRule.HasError() Then
                                loResult.SBErr.SetError(loResultCalcRule.SBErr)
                                Exit For
                            End If
                        Next
                    End If
                End If

                loNimikkeistoRyhmaIDDictionary = Nothing
                ' The first error stops the whole run, so later projects keep their old groups.
                If loResult.HasError() Then
                    Exit For
                End If
            Next
        End If

        ' Set even after an error, so the caller gets the skip messages gathered up to that point.
        loResult.ReturnValue = lsCalculationRuleErrors

        SBDb.CloseConnection(loConnection)

        lsCalculationRuleErrors = Nothing
        loECE = Nothing
        loNimikkeistoRyhmaIDDictionary = Nothing
        loConnection = Nothing

        Return loResult
    End Function

    ''' <summary>
    ''' Returns False when any Rakenne code under the project's Alakohde rows starts with the Tunnus
    ''' of a group flagged CalculateWithPercent in the library stored on the project. In that case
    ''' it adds one message to voErrors.
    ''' </summary>
    Private Shared Function CheckIfProjectCanBeUpdated(ByVal vProject_ID As Integer, vNimikkeisto_ID As String, ByRef voErrors As List(Of String), ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Boolean)
        Dim loCanBeUpdated As New SBFunctionResult(Of Boolean)
        Dim loSql As New System.Text.StringBuilder
        Dim loResult As SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim loDr As SqlClient.SqlDataReader
        Dim lsError As String = ""
        Dim loSb As System.Text.StringBuilder

        ' Starts as True, so a query that returns no rows means the project can be updated.
        loCanBeUpdated.ReturnValue = True

        loSql.Append("SELECT DISTINCT Projekti.ProjektiTunnus, Projekti.Versio, YN.Tunnus ")
        loSql.Append("FROM Projekti INNER JOIN Alakohde ON Projekti.ID = Alakohde.Projekti_ID ")
        loSql.Append(" INNER JOIN Rakenne ON Alakohde.ID = Rakenne.Alakohde_ID ")
        loSql.Append(" INNER JOIN YleNimikkeistoRyhma YN ON Projekti.YleNimikkeisto_ID = YN.YleNimikkeisto_ID ")
        ' The prefix match compares the first LEN(Tunnus) characters. For example, Koodi A123
        ' matches Tunnus A1 because LEFT('A123', 2) = 'A1'.
        loSql.Append(" AND LEFT(Rakenne.Koodi, LEN(YN.Tunnus)) = YN.Tunnus ")
        loSql.Append(" WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProject_ID))
        loSql.Append(" AND YN.CalculateWithPercent = -1")

        loResult = SBDb.FillDataReader(loSql.ToString, voConnection)
        If Not loResult.HasError Then
            loDr = loResult.ReturnValue
            loSb = New System.Text.StringBuilder
            While loDr.Read()
                ' The project label is taken from the first row only, since every row belongs to
                ' the same project.
                If loCanBeUpdated.ReturnValue Then
                    lsError = SBFormat.RecoToBus_S(loDr("ProjektiTunnus")) & "_" & SBFormat.RecoToBus_S(loDr("Versio"))
                End If
                loCanBeUpdated.ReturnValue = False
                ' The matching group codes are gathered comma-separated, for example A1,B2, for
                ' the message.
                SBYle.YLEAppendToSB(loSb, SBFormat.RecoToBus_S(loDr("Tunnus")), ",")
            End While
            loDr.Close()
            If Not loCanBeUpdated.ReturnValue Then
                ' Only one message is added per blocked project, combining the project label with
                ' all matching group codes.
                voErrors.Add(SBWebLanguage.FormatLanguageString(Resources.Resource.VIE00369, "", lsError, loSb.ToString, ""))
            End If
            loDr = Nothing
        Else
            loCanBeUpdated.SBErr.SetError(loResult.SbErr)
        End If
        loResult = Nothing

        Return loCanBeUpdated
    End Function

    ''' <summary>
    ''' Inserts one link between two project groups on the caller's connection. The generated key is
    ''' fetched but not returned; only success or failure is reported.
    ''' </summary>
    Public Shared Function InsertNimikkeistoRyhmaCalculationRule(ByVal vNimikkeistoRyhma_ID As Integer, ByVal vNimikkeistoRyhma_Rule_ID As Integer, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loRes As New SBFunctionErrorResult
        Dim lsSql As String
        Dim loSql As New StringBuilder
        Dim lsResult As SBFunctionResult(Of Long)
        Dim liInsertID As Integer

        loSql.Append("INSERT INTO NimikkeistoRyhmaCalculationRule ")
        loSql.Append("SELECT <INSERTID> AS NimikkeistoRyhmaCalculationRule_ID, ")
        loSql.Append(SBFormat.BusToSQL_Int(vNimikkeistoRyhma_ID) & " AS NimikkeistoRyhma_ID, ")
        loSql.Append(SBFormat.BusToSQL_Int(vNimikkeistoRyhma_Rule_ID) & " AS NimikkeistoRyhma_Rule_ID ")
        lsSql = loSql.ToString()

        lsResult = SBDb.SQLExecuteInsertID(lsSql, "NimikkeistoRyhmaCalculationRule", "NimikkeistoRyhmaCalculationRule_ID", liInsertID, voConnection)

        If lsResult.HasError Then
            loRes.SBErr.SetError(lsResult.SbErr)
        End If

        lsResult = Nothing

        Return loRes
    End Function

    ''' <summary>
    ''' Instance counterpart of the copy step that works through proApp.DB. It also copies each
    ''' group's ReportHeading when ShowDEVersion is set. It returns False and stops at the first
    ''' failure.
    ''' </summary>
    Function TallennaHankkeidenRaporttiOtsikot(ByVal vcValitutProjektit As Collection, ByVal vYleNimikkeisto_ID As String) As Boolean
        Dim aoClsBLibraryType As New clsBLibraryType
        Dim abBack As Boolean
        Dim asNimikkeisto_ID As String
        Dim asSQL As String
        Dim adoDA As SqlClient.SqlDataReader
        Dim aiProjekti_ID As Integer
        Dim alRA_ID As Long

        abBack = True

        For alProject As Long = 1 To vcValitutProjektit.Count
            aiProjekti_ID = vcValitutProjektit(alProject)
            'Project Nimikkeisto
            If Len(Trim(vYleNimikkeisto_ID)) <> 0 Then
                asNimikkeisto_ID = vYleNimikkeisto_ID
            Else
                ' Without an explicit library id, the project's own YleNimikkeisto_ID is read
                ' through the shared DB object.
                asNimikkeisto_ID = proApp.DB.ReadOneValueFromDB("Projekti", "YleNimikkeisto_ID", "WHERE ID = " & YLEFormatSQLN(aiProjekti_ID, 3))
            End If

            asSQL = "DELETE FROM NimikkeistoRyhma WHERE Projekti_ID = " & YLEFormatSQLN(aiProjekti_ID, 20)
            ' SQLExecute returns -1 on failure, which ends the whole loop before any insert for
            ' this project.
            If proApp.DB.SQLExecute(asSQL) <> -1 Then
                proApp.DB.OpenConnection()

                ' The library groups are read ordered by Tunnus on the connection opened just
                ' above.
                adoDA = aoClsBLibraryType.ReturnYleNimikkeistoRyhmaDataReader("YleNimikkeisto_ID = " & YLEFormatSQLS(asNimikkeisto_ID, True), "Tunnus")
                If Not IsNothing(adoDA) Then
                    Do While adoDA.Read()
                        asSQL = "INSERT INTO NimikkeistoRyhma SELECT "
                        asSQL = asSQL & "<INSERTID> AS ID, "
                        asSQL = asSQL & YLEFormatSQLS(YLEFormatS(adoDA("Tunnus")), True) & " AS Tunnus, "
                        asSQL = asSQL & YLEFormatSQLS(YLEFormatS(adoDA("Selite")), True) & " AS Selite, "
                        asSQL = asSQL & YLEFormatSQLN(aiProjekti_ID, 20) & " AS Projekti_ID, "                            'Projekti_ID
                        asSQL = asSQL & YLEFormatSQLTF(adoDA("NaytaRakennusosalaskelmassa")) & " AS NaytaRakennusosalaskelmassa, "    'NaytaRakennusosalaskelmassa
                        asSQL = asSQL & YLEFormatSQLTF(adoDA("AluekorjausHuomioi")) & " AS AluekorjausHuomioi, "              'AluekorjausHuomioi
                        asSQL = asSQL & YLEFormatSQLTF(adoDA("IndeksiHuomioi")) & " AS IndeksiHuomioi, "                        'IndeksiHuomioi
                        asSQL = asSQL & YLEFormatSQLTF(adoDA("MuutKustannuksetHuomioi")) & " AS MuutKustannuksetHuomioi, "      'MuutKustannuksetHuomioi
                        asSQL = asSQL & SBFormat.RecoToSQL_TF(adoDA("CalculateWithPercent")) & " AS CalculateWithPercent, "
                        asSQL = asSQL & "(SELECT ProjectAreaGroup_ID FROM ProjectAreaGroup WHERE Projekti_ID = " & YLEFormatSQLN(aiProjekti_ID, 20)
                        ' The area group is matched by name against this project's
                        ' ProjectAreaGroup rows, as in CopyYleNimikkeistoRyhmaToProject.
                        asSQL = asSQL & " AND ProjectAreaGroupName = " & YLEFormatSQLS(adoDA("YleAreaGroup_ID"), True) & ") AS ProjectAreaGroup_ID, "
                        asSQL = asSQL & YLEFormatSQLTF(adoDA("IncludeVAT")) & " AS IncludeVAT, "
                        asSQL = asSQL & YLEFormatSQLN(adoDA("CoverGroup"), 3) & " AS CoverGroup "
                        ' alRA_ID receives the new group's key, which the report heading row below
                        ' uses as its foreign key.
                        If proApp.DB.SQLExecuteInsertID(asSQL, "NimikkeistoRyhma", "ID", alRA_ID) <> -1 Then
                            'UpdateHankkeidenRaporttiOtsikot
                            If proApp.ShowDEVersion Then
                                ' The heading is linked by matching the library text against this
                                ' project's ProjectReportHeading Description. An empty or null
                                ' heading is skipped.
                                If Not YLEOnkoArvoTyhjaTaiNull(adoDA("ReportHeading")) Then
                                    asSQL = "INSERT INTO NimikkeistoRyhmaReportHeading SELECT "
                                    asSQL = asSQL & "<INSERTID> AS NimikkeistoRyhmaReportHeading_ID, "
                                    asSQL = asSQL & alRA_ID & " AS NimikkeistoRyhma_ID, "
                                    asSQL = asSQL & "(SELECT ProjectReportHeading_ID FROM ProjectReportHeading WHERE Projekti_ID = " & YLEFormatSQLN(aiProjekti_ID, 20)
                                    asSQL = asSQL & " AND Description = " & YLEFormatSQLS(adoDA("ReportHeading"), True) & ") AS ProjectReportHeading_ID "
                                    If proApp.DB.SQLExecuteInsertID(asSQL, "NimikkeistoRyhmaReportHeading", "NimikkeistoRyhmaReportHeading_ID") = -1 Then
                                        abBack = False
                                        Exit Do
                                    End If
                                End If
                            End If
                        Else
                            abBack = False
                            Exit Do
                        End If
                    Loop
                Else
                    ' When the reader fails, the connection is closed here because the Exit For
                    ' skips the close below.
                    abBack = False
                    proApp.DB.CloseConnection()
                    Exit For
                End If
                ' Reached both after a normal pass and after an Exit Do, so the reader and the
                ' connection are closed on both paths.
                adoDA.Close()
                proApp.DB.CloseConnection()
                If Not abBack Then
                    Exit For
                End If
            Else
                abBack = False
                Exit For
            End If
        Next

        aoClsBLibraryType = Nothing
        adoDA = Nothing

        Return abBack
    End Function

    ''' <summary>
    ''' Upsert keyed on project, user id and NTGroup. An UPDATE runs first, and a new row is
    ''' inserted when it touches 0 rows. For example, the first call for a user on project 7
    ''' inserts, and a repeat call with new flags updates 1 row.
    ''' </summary>
    Function UpdateProjektiSuojaus(ByVal vProjekti_ID As Integer, _
                                    ByVal vYleSAKayttajat_ID As String, _
                                    ByVal vKatseluOikeus As Boolean, _
                                    ByVal vMuutosOikeus As Boolean, _
                                    ByVal vNTGroup As Boolean) As Boolean
        Dim asSQL As System.Text.StringBuilder
        Dim aiSuccess As Integer
        Dim abBack As Boolean

        asSQL = New System.Text.StringBuilder
        asSQL.Append("UPDATE ProjektiSuojaus SET ")
        asSQL.Append("KatseluOikeus = " & YLEFormatSQLTF(vKatseluOikeus))
        asSQL.Append(", MuutosOikeus = " & YLEFormatSQLTF(vMuutosOikeus))
        asSQL.Append(" WHERE Projekti_ID = " & YLEFormatSQLN(vProjekti_ID, 3))
        asSQL.Append(" AND YleSaKayttajat_ID = " & YLEFormatSQLS(vYleSAKayttajat_ID, True))
        asSQL.Append(" AND NTGroup = " & YLEFormatSQLTF(vNTGroup))

        aiSuccess = proApp.DB.SQLExecute(asSQL.ToString)
        If aiSuccess <> -1 Then
            ' A result of 0 means no matching row exists, so one is inserted with the same values.
            If aiSuccess = 0 Then
                'Rivi oli jo olemassa, päivitykset tekemättä. Tehdään insert.
                asSQL = Nothing
                asSQL = New System.Text.StringBuilder
                asSQL.Append("INSERT INTO ProjektiSuojaus SELECT ")
                asSQL.Append("<INSERTID> AS ProjektiSuojaus_ID, ")
                asSQL.Append(YLEFormatSQLN(vProjekti_ID, 3) & " AS Projekti_ID, ")
                asSQL.Append(YLEFormatSQLS(vYleSAKayttajat_ID, True) & " AS YleSaKayttajat_ID, ")
                asSQL.Append(YLEFormatSQLTF(vKatseluOikeus) & " AS KatseluOikeus, ")
                asSQL.Append(YLEFormatSQLTF(vMuutosOikeus) & " AS MuutosOikeus, ")
                asSQL.Append(YLEFormatSQLTF(vNTGroup) & " AS NTGroup ")
                If proApp.DB.SQLExecuteInsertID(asSQL.ToString, "ProjektiSuojaus", "ProjektiSuojaus_ID") <> -1 Then
                    abBack = True
                Else
                    abBack = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            Else
                ' A positive count means the existing row was updated and nothing else is needed.
                abBack = True
            End If
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        asSQL = Nothing

        Return abBack
    End Function

    ''' <summary>
    ''' Deletes every row for the project and user pair, whatever its NTGroup value.
    ''' </summary>
    Function DeleteProjektiSuojaus(ByVal vProjekti_ID As Integer, ByVal vYleSaKayttajat_ID As String) As Boolean
        Dim asSQL As String
        Dim abBack As Boolean
        asSQL = "DELETE FROM ProjektiSuojaus WHERE Projekti_ID = " & YLEFormatSQLN(vProjekti_ID, 3)
        asSQL = asSQL & " AND YleSAKayttajat_ID = " & YLEFormatSQLS(vYleSaKayttajat_ID, True)
        If proApp.DB.SQLExecute(asSQL.ToString) <> -1 Then
            abBack = True
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        Return abBack
    End Function

    Function DeleteProjektiSuojausWithWhereClause(ByVal vWhere As String) As Boolean
        Dim asSQL As String
        Dim abBack As Boolean
        asSQL = "DELETE FROM ProjektiSuojaus "
        ' vWhere is joined with WHERE, so it must be a bare condition.
        asSQL = YLEYhdistaMJ(asSQL, vWhere, " WHERE ")
        If proApp.DB.SQLExecute(asSQL.ToString) <> -1 Then
            abBack = True
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        Return abBack
    End Function


    ''' <summary>
    ''' Same update-then-insert pattern for group rights, keyed on group, user and NTGroup. The
    ''' OikeusTaso written here is the level that the rights queries above compare, where 3 always
    ''' grants access.
    ''' </summary>
    Function UpdateYleSAKayttajatProjektiRyhma(ByVal vYleProjektiRyhma_ID As String, _
                                               ByVal vYleSAKayttajat_ID As String, _
                                               ByVal vOikeusTaso As Integer, _
                                               ByVal vNTGroup As Boolean) As Boolean
        Dim asSQL As System.Text.StringBuilder
        Dim aiSuccess As Integer
        Dim abBack As Boolean

        asSQL = New System.Text.StringBuilder
        asSQL.Append("UPDATE YleSAKayttajatProjektiRyhma SET ")
        asSQL.Append("OikeusTaso = " & YLEFormatSQLN(vOikeusTaso, 3))
        asSQL.Append(" WHERE YleProjektiRyhma_ID = " & YLEFormatSQLS(vYleProjektiRyhma_ID, True))
        asSQL.Append(" AND YleSaKayttajat_ID = " & YLEFormatSQLS(vYleSAKayttajat_ID, True))
        asSQL.Append(" AND NTGroup = " & YLEFormatSQLTF(vNTGroup))

        aiSuccess = proApp.DB.SQLExecute(asSQL.ToString)
        If aiSuccess <> -1 Then
            If aiSuccess = 0 Then
                'Rivi oli jo olemassa, päivitykset tekemättä. Tehdään insert.
                asSQL = Nothing
                asSQL = New System.Text.StringBuilder
                asSQL.Append("INSERT INTO YleSAKayttajatProjektiRyhma SELECT ")
                asSQL.Append("<INSERTID> AS ID, ")
                asSQL.Append(YLEFormatSQLS(vYleProjektiRyhma_ID, True) & " AS YleProjektiRyhma_ID, ")
                asSQL.Append(YLEFormatSQLS(vYleSAKayttajat_ID, True) & " AS YleSaKayttajat_ID, ")
                asSQL.Append(YLEFormatSQLN(vOikeusTaso, 3) & " AS OikeusTaso, ")
                asSQL.Append(YLEFormatSQLTF(vNTGroup) & " AS NTGroup ")
                If proApp.DB.SQLExecuteInsertID(asSQL.ToString, "YleSAKayttajatProjektiRyhma", "ID") <> -1 Then
                    abBack = True
                Else
                    abBack = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            Else
                abBack = True
            End If
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        asSQL = Nothing

        Return abBack
    End Function

    ''' <summary>
    ''' Shared update-then-insert for the Tav table on the caller's connection. The key has no
    ''' NTGroup, and errors come back in the result.
    ''' </summary>
    Public Shared Function UpdateInsertYleSAKayttajatProjektiRyhmaTav(ByVal vYleProjektiRyhma_ID As String, _
                                               ByVal vYleSAKayttajat_ID As String, _
                                               ByVal vOikeusTaso As Integer, _
                                               ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim loResult As New SBFunctionErrorResult
        Dim lsSql As System.Text.StringBuilder
        Dim loResultUpdate As SBFunctionResult(Of Long)
        Dim loResultInsert As SBFunctionResult(Of Long)
        Dim liInsertID As Integer

        lsSql = New System.Text.StringBuilder
        lsSql.Append("UPDATE YleSAKayttajatProjektiRyhmaTav SET ")
        lsSql.Append("OikeusTaso = " & YLEFormatSQLN(vOikeusTaso, 3))
        lsSql.Append(" WHERE YleProjektiRyhma_ID = " & YLEFormatSQLS(vYleProjektiRyhma_ID, True))
        lsSql.Append(" AND YleSaKayttajat_ID = " & YLEFormatSQLS(vYleSAKayttajat_ID, True))

        loResultUpdate = SBDb.SQLExecute(lsSql.ToString, voConnection)
        If Not loResultUpdate.HasError Then
            ' ReturnValue holds the affected row count, so 0 means no row exists yet for this
            ' group and user.
            If loResultUpdate.ReturnValue = 0 Then
                'Rivi oli jo olemassa, päivitykset tekemättä. Tehdään insert.
                lsSql = Nothing
                lsSql = New System.Text.StringBuilder
                lsSql.Append("INSERT INTO YleSAKayttajatProjektiRyhmaTav SELECT ")
                lsSql.Append("<INSERTID> AS ID, ")
                lsSql.Append(YLEFormatSQLS(vYleProjektiRyhma_ID, True) & " AS YleProjektiRyhma_ID, ")
                lsSql.Append(YLEFormatSQLS(vYleSAKayttajat_ID, True) & " AS YleSaKayttajat_ID, ")
                lsSql.Append(YLEFormatSQLN(vOikeusTaso, 3) & " AS OikeusTaso ")
                loResultInsert = SBDb.SQLExecuteInsertID(lsSql.ToString, "YleSAKayttajatProjektiRyhmaTav", "ID", liInsertID, voConnection)
                If loResultInsert.HasError Then
                    loResult.SBErr.SetError(loResultInsert.SBErr)
                End If
                loResultInsert = Nothing
            End If
        Else
            loResult.SBErr.SetError(loResultUpdate.SBErr)
        End If

        loResultUpdate = Nothing

        Return loResult
    End Function

    Function DeleteYleSAKayttajatProjektiRyhma(ByVal vYleProjektiRyhma_ID As String, ByVal vYleSaKayttajat_ID As String) As Boolean
        Dim asSQL As String
        Dim abBack As Boolean
        ' Deletes every row for the group and user pair, whatever its NTGroup value.
        asSQL = "DELETE FROM YleSAKayttajatProjektiRyhma WHERE YleProjektiRyhma_ID = " & YLEFormatSQLS(vYleProjektiRyhma_ID, True)
        asSQL = asSQL & " AND YleSAKayttajat_ID = " & YLEFormatSQLS(vYleSaKayttajat_ID, True)
        If proApp.DB.SQLExecute(asSQL.ToString) <> -1 Then
            abBack = True
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        Return abBack
    End Function

    Function DeleteYleSAKayttajatProjektiRyhmaWithWhereClause(ByVal vWhere As String) As Boolean
        Dim asSQL As String
        Dim abBack As Boolean
        asSQL = "DELETE FROM YleSAKayttajatProjektiRyhma "
        ' vWhere is joined with WHERE, so it must be a bare condition.
        asSQL = YLEYhdistaMJ(asSQL, vWhere, " WHERE ")
        If proApp.DB.SQLExecute(asSQL.ToString) <> -1 Then
            abBack = True
        Else
            abBack = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        Return abBack
    End Function

End Class
End Namespace
