' Reads and maintains the lookup tables that projects refer to, such as YleTehtava, YleAlue,
' YleHankeTyyppi, YleRakennustyyppi, YleYritys and YleProjektiRyhma, by concatenating SQL text and
' running it through the DB object of the shared web application. Most instance methods return
' True or a reader, and on failure they copy the DB error into the public SBErr; callers check the
' result first and read SBErr only after that. Renames send the old key along with the new one,
' separate ...ToProjects methods move Projekti references to the new key, and ...InUse methods
' count references before a delete. Readers are returned open, so the caller opens the connection
' before reading and closes it afterwards, as the combo fillers here do. Shared methods take a
' SqlConnection instead and return result objects that carry their own error.
Option Explicit On

Imports System.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports Infragistics.WebUI.UltraWebNavigator
Imports talnotec.db
Imports talnotec.Common.Bus
Imports selranix.common
Imports GalteDor.Resources


Namespace Admin
''' <summary>
''' The instance methods share two pieces of state that New sets up: proApp, whose DB object runs
''' every statement, and SBErr, which receives the last failure. These methods write SBErr only on
''' failure and never reset it on success. After a True result it can therefore still hold an
''' earlier error, so read it only after a False or Nothing result.
''' </summary>
Public Class clsBOther

    ''' <summary>
    ''' This field is public so a page can show the error after a failed call. AsetaVirhe copies
    ''' VirheNro and Virheteksti from proApp.DB.SBErr, so the number and text are the ones the DB
    ''' layer recorded for the statement that failed.
    ''' </summary>
    Public SBErr As SBWebErr

    ''' <summary>
    ''' This is taken from SBWebModule.GWebApp at construction. Every instance method runs its SQL
    ''' through proApp.DB. Some methods open and close that connection themselves, while the
    ''' Return...DataReader methods leave opening and closing to the caller.
    ''' </summary>
    Private proApp As SBWebApp
    Private prMyClassName As String

    ''' <summary>
    ''' New must finish before any instance method is used. Every instance method dereferences
    ''' proApp.DB, and most of them write to SBErr when something fails.
    ''' </summary>
    Public Sub New()
        prMyClassName = "clsBLibraryType"
        proApp = SBWebModule.GWebApp
        SBErr = New SBWebErr
    End Sub

#Region "Methods for Other database table handling"

#Region "Methods for YleTehtava database table handling"


    ''' <summary>
    ''' Builds one statement and runs it once: an INSERT ... SELECT of literal values, or an UPDATE
    ''' located by vOldID. For an update, ID is written only when it differs from vOldID. For
    ''' example, vID "B" with vOldID "A" gives SET ID = 'B', Oletus = ... WHERE ID = 'A', while
    ''' equal keys update Oletus alone. The insert never reads vOldID.
    ''' </summary>
    Public Function UpdateYleTehtava(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
ByVal vID As String, _
ByVal vOletus As Boolean, _
ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                ' INSERT INTO ... SELECT without a column list fills the table's columns by
                ' position, so the AS aliases are only labels. The literals must stay in the
                ' table's column order. The same holds for every INSERT ... SELECT in this class.
                vSQL.Append("INSERT INTO YleTehtava SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLTF(vOletus) & " AS Oletus ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleTehtava SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                vSQL.Append("Oletus = " & SBWebYle.YLEFormatSQLTF(vOletus))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        ' A return of -1 from SQLExecute is the only failure signal checked. Any other value
        ' counts as success, including the case where vOldID matched no row and nothing was
        ' changed.
        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleTehtava = True
        Else
            UpdateYleTehtava = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' A key that matches no row still returns True, because only -1 from SQLExecute is treated as
    ''' failure. This method runs no reference check of its own before deleting.
    ''' </summary>
    Public Function DeleteYleTehtava(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleTehtava WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleTehtava = True
        Else
            DeleteYleTehtava = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' vWhere is a raw SQL condition without the WHERE keyword. YLEYhdistaMJ joins it to the
    ''' statement with " WHERE " as the separator, and the text goes into the statement as given, so
    ''' the caller has to write any literals in it as valid SQL.
    ''' </summary>
    Public Function DeleteYleTehtavaWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleTehtava "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleTehtavaWithWhereClause = True
        Else
            DeleteYleTehtavaWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Returns the open reader, or Nothing; when the result is Nothing, the DB error is copied to
    ''' SBErr. This method neither opens nor closes the connection. The caller opens it first, as
    ''' FillYleHankeTyyppiCombo does around its own reader, and afterwards closes both the reader
    ''' and the connection. vOrderBy is a column list without the ORDER BY keyword.
    ''' </summary>
    Public Function ReturnYleTehtavaDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleTehtava"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleTehtavaDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleTehtavaDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

#End Region
#Region "Methods for YleAlue database table handling"


    ''' <summary>
    ''' Follows the same insert/update scheme as UpdateYleTehtava, with CoverPercent and AreaIndex
    ''' formatted as Double through YLEFormatSQLN. When the first statement succeeds and vOletus is
    ''' True, a second statement keeps a single default row in the table.
    ''' </summary>
    Public Function UpdateYleAlue(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As String, _
    ByVal vCoverPercent As Double, _
    ByVal vOletus As Boolean, _
    ByVal vAreaIndex As Double, _
    ByVal vAreaIndexDescription As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder
        Dim vSQLUpdate As String
        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleAlue SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vCoverPercent, VariantType.Double, Nothing, False) & " AS CoverPercent, ")
                vSQL.Append(SBWebYle.YLEFormatSQLTF(vOletus) & " AS Oletus, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vAreaIndex, VariantType.Double, Nothing, False) & " AS AreaIndex, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vAreaIndexDescription, True) & " AS AreaIndexDescription ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleAlue SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                vSQL.Append("CoverPercent = " & SBWebYle.YLEFormatSQLN(vCoverPercent, VariantType.Double, Nothing, False))
                vSQL.Append(", Oletus = " & SBWebYle.YLEFormatSQLTF(vOletus))
                vSQL.Append(", AreaIndex = " & SBWebYle.YLEFormatSQLN(vAreaIndex, VariantType.Double, Nothing, False))
                vSQL.Append(", AreaIndexDescription = " & SBWebYle.YLEFormatSQLS(vAreaIndexDescription, True))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleAlue = True

            ' Clears Oletus on every row whose ID differs from vID, so at most one default area
            ' remains. It uses vID, the key after any rename, because the first statement has
            ' already moved the row to that key. Example: if A is the default and B is saved with
            ' vOletus True, B is written first and then A's Oletus becomes 0. If this second
            ' statement fails, the first one has already taken effect and the function returns
            ' False with SBErr set.
            If vOletus = True Then
                'Vain yksi oletusalue
                vSQLUpdate = "UPDATE YleAlue SET " & _
                "Oletus = 0 " & _
                "WHERE " & _
                "ID <> " & SBWebYle.YLEFormatSQLS(vID, True)

                If proApp.DB.SQLExecute(vSQLUpdate) = -1 Then
                    UpdateYleAlue = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            End If

        Else
            UpdateYleAlue = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function


    ''' <summary>
    ''' Deleting the default area is allowed here. It leaves no row with Oletus set, and nothing in
    ''' this method chooses a replacement default.
    ''' </summary>
    Public Function DeleteYleAlue(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleAlue WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAlue = True
        Else
            DeleteYleAlue = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleAlueWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleAlue "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAlueWithWhereClause = True
        Else
            DeleteYleAlueWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' With vLyhennetytTekstit False, all columns come from SELECT *. With True, display columns
    ''' are added. IDTekstina cuts an ID longer than 15 characters to its first 15 plus '...', so a
    ''' 20-character ID becomes 18 characters. The plain ID is still returned next to it for use as
    ''' a key.
    ''' </summary>
    Public Function ReturnYleAlueDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String, ByVal vLyhennetytTekstit As Boolean) As SqlDataReader

        Dim vSQL As String

        If vLyhennetytTekstit = True Then
            vSQL = "SELECT "
            vSQL = vSQL & "(CASE WHEN LEN(ID) > 15 THEN LEFT(ID, 15) + '...' ELSE ID END) AS IDTekstina, "
            ' Coalesce turns a null description into an empty string before LEN and LEFT are
            ' applied. In the shortened mode a null AreaIndexDescription therefore comes back as
            ' '' rather than null, and longer descriptions are cut at 15 characters like the ID.
            vSQL = vSQL & "(CASE WHEN LEN(Coalesce(AreaIndexDescription, '')) > 15 "
            vSQL = vSQL & "THEN LEFT(Coalesce(AreaIndexDescription, ''), 15) + '...' ELSE "
            vSQL = vSQL & "Coalesce(AreaIndexDescription, '') END) AS AreaIndexDescription, ID, Pros, Oletus, "
            vSQL = vSQL & "CoverPercent, AreaIndex FROM YleAlue "
        Else
            vSQL = "SELECT * FROM YleAlue"
        End If

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleAlueDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleAlueDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleHankeTyyppi database table handling"


    ''' <summary>
    ''' This statement writes only the ID column, so an update always sets ID, even when vID equals
    ''' vOldID. A rename here leaves the Projekti rows untouched; UpdateYleHankeTyyppiToProjects
    ''' moves those references in a statement of its own.
    ''' </summary>
    Public Function UpdateYleHankeTyyppi(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleHankeTyyppi SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleHankeTyyppi SET ")
                vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleHankeTyyppi = True
        Else
            UpdateYleHankeTyyppi = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' Points every Projekti row whose YleHankeTyyppi_ID equals vOldID to vID instead. It is a
    ''' separate statement with its own result, so this step and the rename of the type row can each
    ''' succeed or fail without the other. Zero matching projects still counts as success.
    ''' </summary>
    Public Function UpdateYleHankeTyyppiToProjects( _
    ByVal vID As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder


        vSQL.Append("UPDATE Projekti SET ")
        vSQL.Append("YleHankeTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vID, True))
        vSQL.Append(" WHERE YleHankeTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleHankeTyyppiToProjects = True
        Else
            UpdateYleHankeTyyppiToProjects = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' The result starts as True and becomes False only when the count reads as 0. A failed query
    ''' or an unreadable count therefore answers True (in use). Example: three referencing projects
    ''' leave True, and zero gives False.
    ''' </summary>
    Public Function IsProjectTypeInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsProjectTypeInUseWithProjects = True

        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE YleHankeTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        ' The connection is opened before FillDataReader and closed only after the reader is
        ' closed, because the reader reads through that open connection. The other methods here
        ' that read their own reader follow the same order.
        proApp.DB.OpenConnection()
        Dim vReader As SqlDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(vReader) = False Then
            While vReader.Read
                ' COUNT(*) returns a single row, so the loop body runs once. The LKM column goes
                ' through YLEFormatN as a Long, and that value is compared with 0.
                If SBWebYle.YLEFormatN(vReader.Item("LKM"), VariantType.Long, Nothing, 0) = 0 Then
                    IsProjectTypeInUseWithProjects = False
                End If
            End While
            vReader.Close()
        Else
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        proApp.DB.CloseConnection()
        vReader = Nothing

    End Function

    ''' <summary>
    ''' This method does not check references itself. IsProjectTypeInUseWithProjects is the separate
    ''' query that counts the Projekti rows pointing at the same key.
    ''' </summary>
    Public Function DeleteYleHankeTyyppi(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleHankeTyyppi WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleHankeTyyppi = True
        Else
            DeleteYleHankeTyyppi = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleHankeTyyppiWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleHankeTyyppi "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleHankeTyyppiWithWhereClause = True
        Else
            DeleteYleHankeTyyppiWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleHankeTyyppiDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleHankeTyyppi"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleHankeTyyppiDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleHankeTyyppiDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Opens the connection, reads all types ordered by ID, and fills the list. An optional "all"
    ''' item with value -99999999 is added first, then one item per row with ID as both text and
    ''' value. The result is False only when no reader came back; SBErr was already set by
    ''' ReturnYleHankeTyyppiDataReader in that case.
    ''' </summary>
    Public Function FillYleHankeTyyppiCombo(ByVal voCombo As DropDownList, _
    Optional ByVal vLisaaKaikkiValinta As Boolean = False, _
    Optional ByVal vKaikkiTeksti As String = "" _
    ) As Boolean

        Dim vOrderBy As String
        Dim vReader As SqlDataReader

        vOrderBy = "ID"
        FillYleHankeTyyppiCombo = True

        proApp.DB.OpenConnection()
        vReader = ReturnYleHankeTyyppiDataReader("", vOrderBy)

        ' The list is cleared after the reader has been requested, so a failed read still empties
        ' it. The list then holds at most the optional "all" item while the function returns
        ' False.
        voCombo.Items.Clear()

        If vLisaaKaikkiValinta = True Then
            SBWEBUICombo.LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
        End If

        If IsNothing(vReader) = False Then
            While vReader.Read
                SBWEBUICombo.LisaaTietueComboon(voCombo, _
                SBWebYle.YLEFormatS(vReader.Item("ID")), _
                SBWebYle.YLEFormatS(vReader.Item("ID")), -1)
            End While
            vReader.Close()
        Else
            FillYleHankeTyyppiCombo = False
        End If
        proApp.DB.CloseConnection()

    End Function

    ''' <summary>
    ''' Shared variant that reads through selranix.common.clsBOther on the given connection. The
    ''' list is cleared before the read, so on error it holds only the optional "all" item, and the
    ''' error is returned in the result, not in SBErr.
    ''' </summary>
    Public Shared Function FillYleHankeTyyppiCombo(ByVal voConnection As SqlConnection, ByVal voCombo As DropDownList, _
                                                    Optional ByVal vLisaaKaikkiValinta As Boolean = False, _
                                                    Optional ByVal vKaikkiTeksti As String = "") As SBFunctionErrorResult
        ' oRetVal starts without an error, and only a failed ReturnProjectTypeDT copies its SBErr
        ' into it. Zero rows is not an error; the list then holds just the optional "all" item.
        Dim oRetVal As New SBFunctionErrorResult

        voCombo.Items.Clear()

        If vLisaaKaikkiValinta = True Then
            SBWEBUICombo.LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
        End If
        Dim oReader As SBFunctionResult(Of selranix.common.dsOther.YleHankeTyyppiDataTable) = selranix.common.clsBOther.ReturnProjectTypeDT(voConnection)
        If Not oReader.HasError = True Then
            If oReader.ReturnValue.Rows.Count > 0 Then
                For Each r As DataRow In oReader.ReturnValue
                    SBWEBUICombo.LisaaTietueComboon(voCombo, _
                    SBFormat.RecoToBus_S(r("ID")), _
                    SBFormat.RecoToBus_S(r("ID")), -1)
                Next
            End If
        Else
            oRetVal.SBErr.SetError(oReader.SBErr)
        End If

        Return oRetVal
    End Function
#End Region
#Region "Methods for YleRakennustyyppi database table handling"


    ''' <summary>
    ''' Rows with Otsikko -1 act as group headers, and other rows with the same Tunnus belong to
    ''' that header; ReturnTreeYleRakennustyyppiDataReader and DeleteYleRakennustyyppi rely on this.
    ''' vOtsikko arrives as a string and is written through YLEFormatTF in both the insert and
    ''' update branches.
    ''' </summary>
    Public Function UpdateYleRakennustyyppi(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As String, _
    ByVal vTunnus As String, _
    ByVal vAlaTunnus As String, _
    ByVal vOtsikko As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleRakennustyyppi SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                ' Len(Trim(...)) is zero for an empty or all-space value, and the If treats any
                ' non-zero length as True. A Tunnus made only of spaces is therefore stored as
                ' Null, and any other value is stored as text.
                If Len(Trim(vTunnus)) Then
                    vSQL.Append(SBWebYle.YLEFormatSQLS(vTunnus, True) & " AS Tunnus, ")
                Else
                    vSQL.Append("Null AS Tunnus, ")
                End If
                vSQL.Append(SBWebYle.YLEFormatSQLS(vAlaTunnus, True) & " AS AlaTunnus, ")
                vSQL.Append(SBWebYle.YLEFormatTF(vOtsikko) & " AS Otsikko ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleRakennustyyppi SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                If Len(Trim(vTunnus)) Then
                    vSQL.Append("Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True))
                Else
                    vSQL.Append("Tunnus = Null")
                End If
                vSQL.Append(", AlaTunnus = " & SBWebYle.YLEFormatSQLS(vAlaTunnus, True))
                vSQL.Append(", Otsikko = " & SBWebYle.YLEFormatTF(vOtsikko))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleRakennustyyppi = True
        Else
            UpdateYleRakennustyyppi = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' Does the same re-pointing as UpdateYleHankeTyyppiToProjects, applied to
    ''' Projekti.YleRakennustyyppi_ID. Zero matching projects still returns True.
    ''' </summary>
    Public Function UpdateYleRakennustyyppiToProjects( _
    ByVal vID As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        vSQL.Append("UPDATE Projekti SET ")
        vSQL.Append("YleRakennustyyppi_ID = " & SBWebYle.YLEFormatSQLS(vID, True))
        vSQL.Append(" WHERE YleRakennustyyppi_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleRakennustyyppiToProjects = True
        Else
            UpdateYleRakennustyyppiToProjects = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

  ''' <summary>
  ''' Runs up to three statements in order. First it reads the header Tunnus, then it deletes the
  ''' row, then it clears that Tunnus from the rest of the group. The first read reports no error of
  ''' its own; a failed read simply leaves vTunnus blank.
  ''' </summary>
  Public Function DeleteYleRakennustyyppi(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Selvitet‰‰n tunnus

        vSQL = "SELECT Tunnus FROM YleRakennusTyyppi WHERE Otsikko = -1 AND ID = " & _
                SBWebYle.YLEFormatSQLS(vID, True)

        ' The Tunnus is read before the delete, because once the row is deleted its value can no
        ' longer be read. Only a group header (Otsikko = -1) gives one; any other row reads blank.
        Dim vTunnus As String = SBWebYle.YLEFormatS(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "Tunnus"))


        vSQL = "DELETE FROM YleRakennustyyppi WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakennustyyppi = True

            ' Runs only when the deleted row was a group header with a non-blank Tunnus: its
            ' group's remaining types get an empty string, not Null; UpdateYleRakennustyyppi stores
            ' Null for a blank Tunnus. Deleting a type leaves its header and siblings as they are.
            ' If this step fails, the row is already deleted and the function returns False.
            If Len(Trim(vTunnus)) Then
                'Uudelleen numerointi yleissuunnitelmalle

                vSQL = "UPDATE YleRakennusTyyppi SET Tunnus = '' " & _
                "WHERE Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True)

                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    DeleteYleRakennustyyppi = True
                Else
                    DeleteYleRakennustyyppi = False
                    DeleteYleRakennustyyppi = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            End If

        Else
            DeleteYleRakennustyyppi = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' This check and the next four read the count through ReadOneValueFromSQLQuery. They do not
    ''' open the connection themselves and do not write SBErr. Whatever the query does, the answer
    ''' starts as True and turns False only when CInt of the formatted LKM value equals 0.
    ''' </summary>
    Public Function IsFinancingTypeInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsFinancingTypeInUseWithProjects = True


        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE RahoitusMuoto = " & SBWebYle.YLEFormatSQLS(vID, True)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsFinancingTypeInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' Uses the same count pattern as IsFinancingTypeInUseWithProjects, matched against
    ''' Projekti.ToteutusMuoto.
    ''' </summary>
    Public Function IsExecutionTypeInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsExecutionTypeInUseWithProjects = True


        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE ToteutusMuoto = " & SBWebYle.YLEFormatSQLS(vID, True)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsExecutionTypeInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' Uses the same count pattern as IsFinancingTypeInUseWithProjects, matched against
    ''' Projekti.tyyppiluokka.
    ''' </summary>
    Public Function IsTypeCategoryInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsTypeCategoryInUseWithProjects = True


        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE tyyppiluokka = " & SBWebYle.YLEFormatSQLS(vID, True)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsTypeCategoryInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' Uses the same count pattern as IsFinancingTypeInUseWithProjects, matched against
    ''' Projekti.Kalleusluokka.
    ''' </summary>
    Public Function IsCostCategoryInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsCostCategoryInUseWithProjects = True


        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE Kalleusluokka = " & SBWebYle.YLEFormatSQLS(vID, True)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsCostCategoryInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' Uses the same count pattern as IsFinancingTypeInUseWithProjects, matched against
    ''' Projekti.Area.
    ''' </summary>
    Public Function IsAddressAreaInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsAddressAreaInUseWithProjects = True


        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE Area = " & SBWebYle.YLEFormatSQLS(vID, True)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsAddressAreaInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' The count is taken over contact rows in YhteysHenkilo that reference the company, and
    ''' Projekti is not queried. Any contact person linked to the company keeps it reported as in
    ''' use. The integer key is formatted as a Long by YLEFormatSQLN.
    ''' </summary>
    Public Function IsCompanyInUseWithProjects(ByVal vYleYritys_ID As Integer) As Boolean

        Dim vSQL As String

        'Onko tyyppi Projektissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsCompanyInUseWithProjects = True

        vSQL = "SELECT COUNT(*) AS LKM FROM YhteysHenkilo " & _
        "WHERE YleYritys_ID = " & SBWebYle.YLEFormatSQLN(vYleYritys_ID, VariantType.Long, Nothing, False)

        If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(vSQL, "LKM"), VariantType.Long, Nothing, 0)) = 0 Then
            IsCompanyInUseWithProjects = False
        End If

    End Function

    ''' <summary>
    ''' Reads its own reader like IsProjectTypeInUseWithProjects. A failed query therefore sets
    ''' SBErr and also leaves the answer True.
    ''' </summary>
    Public Function IsBuildingTypeInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko tyyppi projekteissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsBuildingTypeInUseWithProjects = True

        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE YleRakennustyyppi_ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        proApp.DB.OpenConnection()
        Dim vReader As SqlDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(vReader) = False Then
            While vReader.Read
                If SBWebYle.YLEFormatN(vReader.Item("LKM"), VariantType.Long, Nothing, 0) = 0 Then
                    IsBuildingTypeInUseWithProjects = False
                End If
            End While
            vReader.Close()
        Else
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        proApp.DB.CloseConnection()
        vReader = Nothing

    End Function

    ''' <summary>
    ''' Unlike DeleteYleRakennustyyppi, this method does no group clean-up afterwards. Rows that
    ''' share a Tunnus with a deleted header keep it as it was.
    ''' </summary>
    Public Function DeleteYleRakennustyyppiWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleRakennustyyppi "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakennustyyppiWithWhereClause = True
        Else
            DeleteYleRakennustyyppiWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Follows the same reader contract as ReturnYleTehtavaDataReader: the connection must be open
    ''' before the call, and the caller closes the reader and the connection. vOrderBy defaults to
    ''' an empty string.
    ''' </summary>
    Public Function ReturnYleRakennustyyppiDataReader _
    (ByVal vWhere As String, Optional ByVal vOrderBy As String = "") As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleRakennustyyppi"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleRakennustyyppiDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleRakennustyyppiDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Returns every building type arranged as a two-level tree. Each row carries Paaryhma, the ID
    ''' of its group header, and SortAlaTunnus, a null-safe AlaTunnus used for sorting. The query
    ''' runs as it stands, with no caller filter or order, and needs the connection opened by the
    ''' caller.
    ''' </summary>
    Public Function ReturnTreeYleRakennustyyppiDataReader() As SqlDataReader

        Dim vSQL As New StringBuilder
        ' The correlated subquery finds the header row (Otsikko -1) whose Tunnus equals the
        ' current row's Tunnus. A row with no such header gets a null Paaryhma. If two headers
        ' share a Tunnus, the subquery returns more than one value and the query fails.
        vSQL.Append("(SELECT (SELECT YRT.ID FROM YleRakennustyyppi YRT WHERE YRT.Otsikko = -1 ")
        vSQL.Append("and YRT.Tunnus = YleRakennusTyyppi.Tunnus) as Paaryhma, ")
        vSQL.Append("Coalesce(Alatunnus,'') AS SortAlaTunnus, * FROM Ylerakennustyyppi)")
        vSQL.Append(" UNION ")
        ' Header rows are listed again with Paaryhma set to their own ID. UNION removes rows that
        ' are identical in every column, so a header already found by the first part shows up
        ' once. A header whose Tunnus is Null matches nothing in the first part, so it appears
        ' there with a null Paaryhma and again under its own ID here.
        vSQL.Append("(SELECT ID AS Paaryhma, Coalesce(Alatunnus,'') AS SortAlaTunnus, * ")
        vSQL.Append("FROM Ylerakennustyyppi WHERE Otsikko = -1)")
        ' The sort groups rows by header. Within a group, Otsikko -1 sorts before 0, so the header
        ' comes first, followed by its members ordered by AlaTunnus. Example: header Homes, with
        ' Houses (AlaTunnus a) and Flats (b), comes out as Homes, Houses, Flats. Rows with a null
        ' Paaryhma sort ahead of all groups.
        vSQL.Append("ORDER BY Paaryhma, Otsikko, SortAlaTunnus ")

        ReturnTreeYleRakennustyyppiDataReader = proApp.DB.FillDataReader(vSQL.ToString)
        If IsNothing(ReturnTreeYleRakennustyyppiDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' Fills the list in one of three modes: children only (non-headers), headers only, or all
    ''' rows. The "all" item with value -99999999 goes first when it is requested. The result is
    ''' False only when the reader could not be obtained; SBErr is then set.
    ''' </summary>
    Public Function FillYleRakennusTyyppiCombo(ByVal voCombo As DropDownList, _
                                        ByVal vOnlyChildren As Boolean, _
                                        ByVal vLisaaKaikkiValinta As Boolean, _
                                        Optional ByVal vKaikkiTeksti As String = "", _
                                        Optional ByVal vVainOtsikot As Boolean = False) As Boolean

        Dim vOrderBy As String
        Dim vWhere As String
        Dim vReader As SqlDataReader

        vOrderBy = "ID"
        FillYleRakennusTyyppiCombo = True

        proApp.DB.OpenConnection()

        ' vOnlyChildren is tested first, so it decides alone when both flags are True. This
        ' overload filters in SQL, while the shared overload filters each row in code.
        If vOnlyChildren = True Then
            vWhere = "Otsikko = " & talnotec.Common.Bus.SBFormat.BusToSQL_TF(False)
        ElseIf vVainOtsikot = True Then
            vWhere = "Otsikko = " & talnotec.Common.Bus.SBFormat.BusToSQL_TF(True)
        Else
            vWhere = ""
        End If

        vReader = ReturnYleRakennustyyppiDataReader(vWhere, vOrderBy)

        voCombo.Items.Clear()

        If vLisaaKaikkiValinta = True Then
            SBWEBUICombo.LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
        End If

        If IsNothing(vReader) = False Then

            While vReader.Read
                If vOnlyChildren = True Then
                    ' Child items show "Tunnus / ID" and keep ID as the value. For example, Tunnus
                    ' "1" and ID "Flats" give the text "1 / Flats" with the value "Flats".
                    SBWEBUICombo.LisaaTietueComboon(voCombo,
                    String.Format("{0} / {1}",
                    talnotec.Common.Bus.SBFormat.RecoToBus_S(vReader.Item("Tunnus")),
                    talnotec.Common.Bus.SBFormat.RecoToBus_S(vReader.Item("ID"))),
                    SBWebYle.YLEFormatS(vReader.Item("ID")), -1)
                ElseIf vVainOtsikot = True Then
                    ' Header items show the ID as text but use Tunnus as the value, so selecting
                    ' one yields the group Tunnus rather than the header's key.
                    SBWEBUICombo.LisaaTietueComboon(voCombo, _
                    SBWebYle.YLEFormatS(vReader.Item("ID")), _
                    SBWebYle.YLEFormatS(vReader.Item("Tunnus")), -1)
                Else
                    SBWEBUICombo.LisaaTietueComboon(voCombo, _
                    SBWebYle.YLEFormatS(vReader.Item("ID")), _
                    SBWebYle.YLEFormatS(vReader.Item("ID")), -1)
                End If

            End While

            vReader.Close()
        Else
            FillYleRakennusTyyppiCombo = False
            If IsNothing(vReader) = True Then
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If
        End If
        proApp.DB.CloseConnection()
    End Function

    ''' <summary>
    ''' Gets the rows from ReturnBuildingTypeDT, which also receives vVainOtsikot, and then filters
    ''' each row by its Otsikko flag. When vOnlyChildren and vVainOtsikot are both True, child rows
    ''' match the first branch and header rows the second, so both kinds are listed; in the instance
    ''' overload vOnlyChildren alone decides. With both flags False, every row is added with ID as
    ''' text and value. The list is cleared before the read.
    ''' </summary>
    Public Shared Function FillYleRakennusTyyppiCombo(ByRef voConnection As SqlConnection, ByVal voCombo As DropDownList, _
                                                      ByVal vOnlyChildren As Boolean, _
                                                      ByVal vLisaaKaikkiValinta As Boolean, _
                                                      ByVal vKaikkiTeksti As String, _
                                                      ByVal vVainOtsikot As Boolean) As SBFunctionErrorResult

        Dim oRetVal As New SBFunctionErrorResult

        voCombo.Items.Clear()

        If vLisaaKaikkiValinta = True Then
            SBWEBUICombo.LisaaTietueComboon(voCombo, vKaikkiTeksti, "-99999999", -1)
        End If

        Dim oReader As SBFunctionResult(Of selranix.common.dsOther.YleRakennusTyyppiDataTable) = selranix.common.clsBOther.ReturnBuildingTypeDT(voConnection, vVainOtsikot)
        If Not oReader.HasError Then
            If oReader.ReturnValue.Rows.Count > 0 Then
                For Each r As DataRow In oReader.ReturnValue
                    ' Header rows fail this test and fall through to the next branches. With
                    ' vOnlyChildren True and vVainOtsikot False, a header matches no branch and is
                    ' skipped.
                    If vOnlyChildren = True AndAlso Not SBFormat.RecoToBus_TF(r("Otsikko")) Then
                        ' The label joins Tunnus and ID through SBYle.YLEYhdistaMJ with " / ",
                        ' which gives the same "Tunnus / ID" form as the instance overload.
                        SBWEBUICombo.LisaaTietueComboon(voCombo,
                        SBYle.YLEYhdistaMJ(SBFormat.RecoToBus_S(r("Tunnus")), SBFormat.RecoToBus_S(r("ID")), " / "),
                        SBFormat.RecoToBus_S(r("ID")), -1)
                    ElseIf vVainOtsikot = True AndAlso SBFormat.RecoToBus_TF(r("Otsikko")) Then
                        SBWEBUICombo.LisaaTietueComboon(voCombo,
                        SBFormat.RecoToBus_S(r("ID")),
                        SBFormat.RecoToBus_S(r("Tunnus")), -1)
                    ElseIf Not vVainOtsikot AndAlso Not vOnlyChildren Then
                        SBWEBUICombo.LisaaTietueComboon(voCombo,
                        SBFormat.RecoToBus_S(r("ID")),
                        SBFormat.RecoToBus_S(r("ID")), -1)
                    End If
                Next
            End If
        Else
            oRetVal.SBErr.SetError(oReader.SBErr)
        End If

        Return oRetVal
    End Function

    ''' <summary>
    ''' vWhere must hold a condition, because " WHERE " is appended directly rather than through
    ''' YLEYhdistaMJ. The result starts as False, the default for an unassigned Boolean function
    ''' result, and becomes True only when TOP 1 returns a row.
    ''' </summary>
    Public Function DoesYleRakennusTyyppiExist(ByVal vWhere As String) As Boolean

        Dim vSQL As New StringBuilder
        Dim vReader As SqlDataReader


        proApp.DB.OpenConnection()

        vSQL.Append("SELECT TOP 1 * FROM YleRakennusTyyppi ")
        vSQL.Append(" WHERE " & vWhere)

        vReader = proApp.DB.FillDataReader(vSQL.ToString())

        If IsNothing(vReader) = False Then
            While vReader.Read
                DoesYleRakennusTyyppiExist = True
            End While
            vReader.Close()
        Else
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            DoesYleRakennusTyyppiExist = False
        End If

        proApp.DB.CloseConnection()
        vReader = Nothing
        vSQL = Nothing

    End Function

#End Region
#Region "Methods for YleRakennusTyypinStandardiKohteet database table handling"


    ''' <summary>
    ''' The insert and update branches each run their own statement inside the Select. The insert
    ''' goes through SQLExecuteInsertID with the table name and key column, and the literal
    ''' &lt;INSERTID&gt; token takes the ID position. vID is used only to locate the row in the
    ''' update. A blank YleHankeTyyppi_ID or YleRakennusTyyppi_ID is written as Null, and
    ''' DoesYleRakennusTyypinStandardiKohteetExist matches blanks with IS NULL in the same way.
    ''' </summary>
    Public Function UpdateYleRakennusTyypinStandardiKohteet(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
       ByVal vID As Integer, _
       ByVal vYleNimikkeisto_ID As String, _
       ByVal vYleHankeTyyppi_ID As String, _
       ByVal vYleRakennusTyyppi_ID As String, _
       ByVal vAlakohde_ID As String _
       ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleRakennusTyypinStandardiKohteet SELECT ")
                ' The key value is not built from vID. The token stands in the first column
                ' position, and SQLExecuteInsertID is told that the key column is ID.
                vSQL.Append("<INSERTID> AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
                If Len(Trim(vYleHankeTyyppi_ID)) Then
                    vSQL.Append(SBWebYle.YLEFormatSQLS(vYleHankeTyyppi_ID, True) & " AS YleHankeTyyppi_ID, ")
                Else
                    vSQL.Append("Null AS YleHankeTyyppi_ID, ")
                End If
                If Len(Trim(vYleRakennusTyyppi_ID)) Then
                    vSQL.Append(SBWebYle.YLEFormatSQLS(vYleRakennusTyyppi_ID, True) & " AS YleRakennusTyyppi_ID, ")
                Else
                    vSQL.Append("Null AS YleRakennusTyyppi_ID, ")
                End If
                ' vAlakohde_ID arrives as a string but is formatted as VariantType.Integer, so it
                ' has to hold a number for the statement to be valid.
                vSQL.Append(SBWebYle.YLEFormatSQLN(vAlakohde_ID, VariantType.Integer, Nothing, False) & " AS Alakohde_ID ")

                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleRakennusTyypinStandardiKohteet", "ID", 0) <> -1 Then
                    UpdateYleRakennusTyypinStandardiKohteet = True
                Else
                    UpdateYleRakennusTyypinStandardiKohteet = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleRakennusTyypinStandardiKohteet SET ")
                vSQL.Append("YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True))
                If Len(Trim(vYleHankeTyyppi_ID)) Then
                    vSQL.Append(", YleHankeTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vYleHankeTyyppi_ID, True))
                Else
                    vSQL.Append(", YleHankeTyyppi_ID = Null")
                End If
                If Len(Trim(vYleRakennusTyyppi_ID)) Then
                    vSQL.Append(", YleRakennusTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vYleRakennusTyyppi_ID, True))
                Else
                    vSQL.Append(", YleRakennusTyyppi_ID = Null")
                End If
                vSQL.Append(", Alakohde_ID = " & SBWebYle.YLEFormatSQLN(vAlakohde_ID, VariantType.Integer, Nothing, False))

                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleRakennusTyypinStandardiKohteet = True
                Else
                    UpdateYleRakennusTyypinStandardiKohteet = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing

    End Function


    Public Function DeleteYleRakennusTyypinStandardiKohteet(ByVal vID As Integer) As Boolean

        Dim vSQL As String


        vSQL = "DELETE FROM YleRakennusTyypinStandardiKohteet WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakennusTyypinStandardiKohteet = True
        Else
            DeleteYleRakennusTyypinStandardiKohteet = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleRakennusTyypinStandardiKohteetWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleRakennusTyypinStandardiKohteet "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakennusTyypinStandardiKohteetWithWhereClause = True
        Else
            DeleteYleRakennusTyypinStandardiKohteetWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Lists standard items together with their sub-item and a project label built from the
    ''' Projekti row that owns that sub-item. vShortTexts, True by default, shortens the type
    ''' columns and the label for display. vWhere and vOrderBy may use the table-qualified names
    ''' shown, because the statement joins two tables.
    ''' </summary>
    Public Function ReturnYleRakennusTyypinStandardiKohteetDataReader(ByVal vWhere As String, ByVal vOrderBy As String,
                                                                      Optional ByVal vShortTexts As Boolean = True) As SqlDataReader

        Dim vSQL As New StringBuilder

        vSQL.Append("SELECT YleRakennusTyypinStandardiKohteet.ID, ")
        If vShortTexts = True Then
            ' In short mode a type key longer than 10 characters is cut to its first 10 plus
            ' '...'. A 14-character key therefore comes back as 13 characters, under the same
            ' column name as the full key.
            vSQL.Append("(CASE WHEN LEN(FORMATS(YleRakennusTyyppi_ID)) > 10 THEN LEFT(FORMATS(YleRakennusTyyppi_ID), 10) + '...' ELSE FORMATS(YleRakennusTyyppi_ID) END) AS YleRakennusTyyppi_ID, ")
        Else
            vSQL.Append("FORMATS(YleRakennusTyyppi_ID) AS YleRakennusTyyppi_ID, ")
        End If
        vSQL.Append("YleNimikkeisto_ID, KopioiHinta, ")
        If vShortTexts = True Then
            vSQL.Append("(CASE WHEN LEN(FORMATS(YleHankeTyyppi_ID)) > 10 THEN LEFT(FORMATS(YleHankeTyyppi_ID), 10) + '...' ELSE FORMATS(YleHankeTyyppi_ID) END) AS YleHankeTyyppi_ID, ")
        Else
            vSQL.Append("FORMATS(YleHankeTyyppi_ID) AS YleHankeTyyppi_ID, ")
        End If
        vSQL.Append("Alakohde.ID AS Alakohde_ID, ")
        If vShortTexts = True Then
            ' HankeNimi joins ProjektiTunnus, Versio and Nimi with underscores. In short mode a
            ' result longer than 15 characters is cut to 15 plus '...'.
            vSQL.Append("(SELECT (CASE WHEN LEN(ProjektiTunnus + '_' + FORMATS(Versio) + '_' + FORMATS(Nimi)) > 15 THEN LEFT(ProjektiTunnus + '_' + FORMATS(Versio) + '_' + FORMATS(Nimi), 15) + '...' ELSE ProjektiTunnus + '_' + FORMATS(Versio) + '_' + FORMATS(Nimi) END) FROM Projekti WHERE Projekti.ID = Alakohde.Projekti_ID) AS HankeNimi, ")
        Else
            vSQL.Append("(SELECT ProjektiTunnus + '_' + FORMATS(Versio) + '_' + FORMATS(Nimi) FROM Projekti WHERE Projekti.ID = Alakohde.Projekti_ID) AS HankeNimi, ")
        End If
        vSQL.Append("Alakohde.Projekti_ID")
        ' The INNER JOIN drops any standard row whose Alakohde_ID matches no Alakohde row, so such
        ' rows are never listed.
        vSQL.Append(" FROM YleRakennusTyypinStandardiKohteet INNER JOIN Alakohde ON YleRakennusTyypinStandardiKohteet.Alakohde_ID = Alakohde.ID")

        Dim vSQLStr As String = vSQL.ToString
        vSQLStr = SBWebYle.YLEYhdistaMJ(vSQLStr, vWhere, " WHERE ")
        vSQLStr = SBWebYle.YLEYhdistaMJ(vSQLStr, vOrderBy, " ORDER BY ")
        ' The where and order texts are appended before the conversion, so DBDAOSQLToADO processes
        ' the caller's text together with the FORMATS calls above.
        vSQLStr = SBWebDb.DBDAOSQLToADO(vSQLStr, SBWebDb.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)

        ReturnYleRakennusTyypinStandardiKohteetDataReader = proApp.DB.FillDataReader(vSQLStr)

        If IsNothing(ReturnYleRakennusTyypinStandardiKohteetDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing


    End Function

    ''' <summary>
    ''' Reads YleNimikkeisto rows with their standard-candidate sub-item and the Projekti_ID that
    ''' owns it. The project label is included only when vShortTexts is True. With False, there is
    ''' no HankeNimi column at all, not an unshortened one.
    ''' </summary>
    Public Function ReturnStandardCandidateDataReader(
        ByVal vWhere As String, ByVal vOrderBy As String,
                                                      Optional ByVal vShortTexts As Boolean = True) As SqlDataReader

        Dim vSQL As New StringBuilder


        ' Projekti_ID is looked up through a scalar subquery, so a row with no candidate, or a
        ' candidate that matches no Alakohde, gets a null Projekti_ID and is still listed.
        vSQL.Append("SELECT ID AS YleNimikkeisto_ID, StandardiEhdokas_Alakohde_ID,  ")
        vSQL.Append("(SELECT Projekti_ID FROM Alakohde AA ")
        vSQL.Append(" WHERE AA.ID = YleNimikkeisto.StandardiEhdokas_Alakohde_ID) AS Projekti_ID ")
        If vShortTexts = True Then
            ' The label has the form ProjektiTunnus_Versio/AlakohdeTunnus
            ' ProjektiNimi/AlakohdeNimi. When it is longer than 30 characters, the first 30 are
            ' kept and '...' is added.
            vSQL.Append(", (SELECT (CASE WHEN LEN(")
            vSQL.Append("ProjektiTunnus + '_' + FORMATS(Versio) + '/' + FORMATS(Alakohde.Tunnus) + ")
            vSQL.Append("' ' + FORMATS(Projekti.Nimi) + '/' + FORMATS(Alakohde.Nimi)")
            vSQL.Append(") > 30 ")
            vSQL.Append("THEN LEFT(")
            vSQL.Append("ProjektiTunnus + '_' + FORMATS(Versio) + '/' + FORMATS(Alakohde.Tunnus) + ")
            vSQL.Append("' ' + FORMATS(Projekti.Nimi) + '/' + FORMATS(Alakohde.Nimi)")
            vSQL.Append(", 30) + '...' ")
            vSQL.Append("ELSE ")
            vSQL.Append("ProjektiTunnus + '_' + FORMATS(Versio) + '/' + FORMATS(Alakohde.Tunnus) + ")
            vSQL.Append("' ' + FORMATS(Projekti.Nimi) + '/' + FORMATS(Alakohde.Nimi)")
            vSQL.Append(" END ) ")
            vSQL.Append(" FROM Projekti INNER JOIN Alakohde ON Projekti.ID = Alakohde.Projekti_ID ")
            vSQL.Append("WHERE Alakohde.ID = YleNimikkeisto.StandardiEhdokas_Alakohde_ID) AS HankeNimi ")

        End If
        ' The where and order texts are joined after FROM YleNimikkeisto and then converted like
        ' the rest of the statement, so they refer to YleNimikkeisto columns.
        vSQL.Append(" FROM YleNimikkeisto")

        Dim vSQLStr As String = vSQL.ToString
        vSQLStr = SBWebYle.YLEYhdistaMJ(vSQLStr, vWhere, " WHERE ")
        vSQLStr = SBWebYle.YLEYhdistaMJ(vSQLStr, vOrderBy, " ORDER BY ")
        vSQLStr = SBWebDb.DBDAOSQLToADO(vSQLStr, SBWebDb.pnuADOTietokannanTyyppi.pniMicrosoftSQLServer)

        ReturnStandardCandidateDataReader = proApp.DB.FillDataReader(vSQLStr)

        If IsNothing(ReturnStandardCandidateDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' Reports whether another standard row already has the same item, project type and building
    ''' type. A blank type is matched with IS NULL, mirroring how
    ''' UpdateYleRakennusTyypinStandardiKohteet stores blanks. The result starts as False and
    ''' becomes True only when a row is read.
    ''' </summary>
    Public Function DoesYleRakennusTyypinStandardiKohteetExist(ByVal vYleNimikkeisto_ID As String,
                                              ByVal vYleHankeTyyppi_ID As String, _
                                              ByVal vYleRakennusTyyppi As String, _
                                              ByVal vAlaotahuomioonID As Integer) As Boolean

        Dim vSQL As New StringBuilder
        Dim vReader As SqlDataReader

        proApp.DB.OpenConnection()
        vSQL.Append("SELECT TOP 1 * FROM YleRakennusTyypinStandardiKohteet ")
        vSQL.Append("WHERE YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True))

        ' Length is used here as a condition, and any non-zero length counts as True. A Nothing
        ' argument would fail on .Length, so callers pass empty strings rather than Nothing.
        If vYleHankeTyyppi_ID.Length Then
            vSQL.Append(" AND YleHankeTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vYleHankeTyyppi_ID, True))
        Else
            vSQL.Append(" AND YleHankeTyyppi_ID is Null ")
        End If

        If vYleRakennusTyyppi.Length Then
            vSQL.Append(" AND YleRakennusTyyppi_ID = " & SBWebYle.YLEFormatSQLS(vYleRakennusTyyppi, True))
        Else
            vSQL.Append(" AND YleRakennusTyyppi_ID is Null ")
        End If

        ' A non-zero vAlaotahuomioonID leaves out the row with that ID, so while an existing row
        ' is being edited it does not count as its own duplicate. Passing 0 checks against all
        ' rows.
        If vAlaotahuomioonID Then
            vSQL.Append("AND ID <> " & SBWebYle.YLEFormatSQLN(vAlaotahuomioonID, VariantType.Integer, Nothing, False))
        End If

        vReader = proApp.DB.FillDataReader(vSQL.ToString())

        If IsNothing(vReader) = False Then
            While vReader.Read
                DoesYleRakennusTyypinStandardiKohteetExist = True
            End While
            vReader.Close()
        Else
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            DoesYleRakennusTyypinStandardiKohteetExist = False
        End If

        proApp.DB.CloseConnection()
        vReader = Nothing
        vSQL = Nothing

    End Function

#End Region
#Region "Methods for YleYritys table handling"


    ''' <summary>
    ''' The insert gets its ID through SQLExecuteInsertID and the &lt;INSERTID&gt; token, so vID is
    ''' read only by the update branch.
    ''' </summary>
    Public Function UpdateYleYritys(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As Integer, _
    ByVal vNimi As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleYritys SELECT ")
                vSQL.Append("<INSERTID> AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vNimi, True) & " AS Nimi ")
                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleYritys", "ID", 0) <> -1 Then
                    UpdateYleYritys = True
                Else
                    UpdateYleYritys = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleYritys SET ")
                vSQL.Append("Nimi = " & SBWebYle.YLEFormatSQLS(vNimi, True))

                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleYritys = True
                Else
                    UpdateYleYritys = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing

    End Function


    ''' <summary>
    ''' The reference check for companies is IsCompanyInUseWithProjects, which counts contact
    ''' persons; this method itself deletes without checking.
    ''' </summary>
    Public Function DeleteYleYritys(ByVal vID As Integer) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleYritys WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleYritys = True
        Else
            DeleteYleYritys = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleYritysWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleYritys "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleYritysWithWhereClause = True
        Else
            DeleteYleYritysWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleYritysDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleYritys"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleYritysDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleYritysDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

#End Region
#Region "Methods for YleProjektiRyhma database table handling"


    ''' <summary>
    ''' Follows the insert/update scheme of UpdateYleTehtava. ID is written only when it changes,
    ''' and the row is located by vOldID. Projekti references are moved separately by
    ''' UpdateYleProjektiRyhmaToProjects.
    ''' </summary>
    Public Function UpdateYleProjektiRyhma(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As String, _
    ByVal vYritysNumero As String, _
    ByVal vMarketArea As String, _
    ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleProjektiRyhma SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYritysNumero, True) & " AS YritysNumero ")
                ' MarketArea is written only when proApp.DB.DBVersion is 400200 or more. Below
                ' that, the insert has one value fewer and the update leaves MarketArea out. The
                ' same threshold guards MarketArea in ReturnYleProjektiRyhmaDataReader.
                If proApp.DB.DBVersion >= 400200 Then
                    vSQL.Append(", " & SBWebYle.YLEFormatSQLS(vMarketArea, True) & " AS MarketArea ")
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleProjektiRyhma SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                vSQL.Append("YritysNumero = " & SBWebYle.YLEFormatSQLS(vYritysNumero, True))
                If proApp.DB.DBVersion >= 400200 Then
                    vSQL.Append(", MarketArea = " & SBWebYle.YLEFormatSQLS(vMarketArea, True))
                End If
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select


        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleProjektiRyhma = True
        Else
            UpdateYleProjektiRyhma = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function


    ''' <summary>
    ''' Moves every Projekti row from the group vOldID to vID. Zero matching projects is still
    ''' success, and this step succeeds or fails on its own, separately from the group rename.
    ''' </summary>
    Public Function UpdateYleProjektiRyhmaToProjects( _
    ByVal vID As String, _
    ByVal vOldID As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        vSQL.Append("UPDATE Projekti SET ")
        vSQL.Append("YleProjektiRyhma_ID = " & SBWebYle.YLEFormatSQLS(vID, True))
        vSQL.Append(" WHERE YleProjektiRyhma_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleProjektiRyhmaToProjects = True
        Else
            UpdateYleProjektiRyhmaToProjects = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' Counts Projekti rows in the group with its own reader, like IsProjectTypeInUseWithProjects.
    ''' A failed query sets SBErr and answers True.
    ''' </summary>
    Public Function IsProjectGroupInUseWithProjects(ByVal vID As String) As Boolean

        Dim vSQL As String

        'Onko ProjectRyhma Projekteissa k‰ytˆss‰, sit‰ ei saa poistaa

        IsProjectGroupInUseWithProjects = True

        vSQL = "SELECT COUNT(*) AS LKM FROM Projekti " & _
        "WHERE YleProjektiRyhma_ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        proApp.DB.OpenConnection()
        Dim vReader As SqlDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(vReader) = False Then
            While vReader.Read
                If SBWebYle.YLEFormatN(vReader.Item("LKM"), VariantType.Long, Nothing, 0) = 0 Then
                    IsProjectGroupInUseWithProjects = False
                End If
            End While
            vReader.Close()
        Else
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        proApp.DB.CloseConnection()
        vReader = Nothing

    End Function

    ''' <summary>
    ''' Deletes the group row only. IsProjectGroupInUseWithProjects is the separate count of
    ''' Projekti references.
    ''' </summary>
    Public Function DeleteYleProjektiRyhma(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleProjektiRyhma WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleProjektiRyhma = True
        Else
            DeleteYleProjektiRyhma = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleProjektiRyhmaWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleProjektiRyhma "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleProjektiRyhmaWithWhereClause = True
        Else
            DeleteYleProjektiRyhmaWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Returns one row per group and user right. The LEFT JOIN keeps groups that have no rights
    ''' rows, with null YleSAKayttajat_ID and OikeusTaso. A group with three users appears three
    ''' times. On failure ReturnValue stays unset and the error is carried in the result.
    ''' </summary>
    Public Shared Function ReturnYleProjektiRyhmaAndUserRightsDataTable(ByVal voConnection As SqlConnection) As SBFunctionResult(Of DataTable)

        Dim vSQL As New StringBuilder
        Dim oRetVal As New SBFunctionResult(Of DataTable)
        Dim vTable As New DataTable

        ' All rows are returned with no filter and no ordering, so any ordering has to be applied
        ' to the returned table.
        vSQL.Append("SELECT YleProjektiRyhma.ID, YleSAKayttajat_ID, OikeusTaso ")
        vSQL.Append("FROM YleProjektiRyhma LEFT JOIN YleSAKayttajatProjektiRyhma ")
        vSQL.Append("ON YleProjektiRyhma.ID = YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID ")

        Dim oAns As SBFunctionResult(Of Integer) = SBDB.FillDataTable(vTable, vSQL.ToString(), voConnection)
        If oAns.HasError = False Then
            oRetVal.ReturnValue = vTable
        Else
            oRetVal.SBErr.SetError(oAns.SBErr)
        End If
        vSQL = Nothing

        Return oRetVal
    End Function

    ''' <summary>
    ''' In plain mode this returns group rows with display labels, filtered by vWhere and sorted by
    ''' vOrderBy. In rights mode (vPalautaRyhmaOikeudetMuodossa True) it adds usage and rights
    ''' columns plus one pseudo row for "no group" labelled vEiRyhmaaTeksti, and vOrderBy is then
    ''' ignored. Like the other readers, it needs the connection opened by the caller.
    ''' </summary>
    Public Function ReturnYleProjektiRyhmaDataReader(ByVal vWhere As String, ByVal vOrderBy As String,
                                                     Optional ByVal vPalautaRyhmaOikeudetMuodossa As Boolean = False,
                                                     Optional ByVal vEiRyhmaaTeksti As String = "",
                                                     Optional ByVal vLogin As String = "") As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT ID, "
        ' ProjektiRyhma shows "YritysNumero - ID" when YritysNumero is not empty and the joined
        ' text is shorter than 18 characters. Otherwise the first 15 characters plus '...' are
        ' shown, and with no YritysNumero the plain ID is shown. Example: "12" and "North" give
        ' "12 - North" (10 characters).
        vSQL = vSQL & "(CASE WHEN YritysNumero IS NOT NULL AND YritysNumero <> '' THEN (CASE WHEN LEN(Coalesce(YritysNumero, '') + ' - ' + ID) < 18 THEN (Coalesce(YritysNumero, '') + ' - ' + ID) ELSE LEFT(Coalesce(YritysNumero, '') + ' - ' + ID, 15) + '...' END) ELSE ID END) AS ProjektiRyhma, "
        vSQL = vSQL & "Yritysnumero, "
        ' ShortID keeps an ID of up to 29 characters. A longer ID is cut to its first 27
        ' characters plus '...', so the result never exceeds 30 characters.
        vSQL = vSQL & "(CASE WHEN LEN(ID) > 29 THEN LEFT(ID, 27) + '...' ELSE ID END) as ShortID "
        If proApp.DB.DBVersion >= 400200 Then
            vSQL = vSQL & ", MarketArea "
        End If
        If vPalautaRyhmaOikeudetMuodossa = True Then
            ' Kaytossa counts the group's projects whose Tarjouslaskenta is -1. Jarjestys 1 marks
            ' real groups, so they sort after the pseudo row.
            vSQL = vSQL & ", (SELECT COUNT(ID) FROM Projekti " & _
            "WHERE Projekti.YleProjektiRyhma_ID = YleProjektiRyhma.ID AND " & _
            "Projekti.Tarjouslaskenta = -1) AS Kaytossa, "
            ' Oikeudet is the OikeusTaso of the one rights row for vLogin in this group. It is
            ' null when the user has no row there. More than one row for the same user and group
            ' would make the subquery fail.
            vSQL = vSQL & " 1 as Jarjestys, (SELECT OikeusTaso FROM YleSAKayttajatProjektiRyhma " & _
            "WHERE YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID = YleProjektiRyhma.ID " & _
            "AND YleSAKayttajatProjektiRyhma.YleSAKayttajat_ID = " & _
            SBWebYle.YLEFormatSQLS(vLogin, True) & ") as Oikeudet, 0 as NTLoginOikeudet "
        End If
        vSQL = vSQL & " FROM YleProjektiRyhma"


        ' vWhere is added before the UNION, so it filters only the real groups and never removes
        ' the pseudo row.
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If vPalautaRyhmaOikeudetMuodossa = True Then
            ' The pseudo row has to supply the same columns in the same order as the first part.
            ' It repeats vEiRyhmaaTeksti as ID, label and ShortID, and counts projects with an
            ' empty or null group.
            vSQL = vSQL & " UNION "

            vSQL = vSQL & " SELECT " & SBWebYle.YLEFormatSQLS(vEiRyhmaaTeksti, True) & " AS ID, " & _
            SBWebYle.YLEFormatSQLS(vEiRyhmaaTeksti, True) & " AS Projektiryhma, '' as YritysNumero, " & _
            SBWebYle.YLEFormatSQLS(vEiRyhmaaTeksti, True) & " AS ShortID "
            If proApp.DB.DBVersion >= 400200 Then
                vSQL = vSQL & ", '' as MarketArea "
            End If
            vSQL = vSQL & ", (SELECT COUNT(ID) FROM Projekti " & _
            "WHERE (Projekti.YleProjektiRyhma_ID = '' OR " & _
            "Projekti.YleProjektiRyhma_ID IS NULL) AND " & _
            "Projekti.Tarjouslaskenta = -1) AS Kaytossa, "
            ' Yleversio only serves as a row source. Every column here is a constant or a scalar
            ' subquery, so UNION collapses the result to one pseudo row however many rows
            ' Yleversio holds.
            vSQL = vSQL & " 0 as Jarjestys, 0 AS Oikeudet, 0 AS NTLoginOikeudet"
            vSQL = vSQL & " FROM Yleversio"
            ' Jarjestys 0 puts the pseudo row first, and the real groups follow in ID order. This
            ' fixed order replaces vOrderBy in rights mode.
            vSQL = vSQL & " ORDER BY Jarjestys, ID"
        Else
            vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")
        End If
        ReturnYleProjektiRyhmaDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleProjektiRyhmaDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Works like ReturnYleProjektiRyhmaDataReader but resolves rights through the user's NT
    ''' groups. It has no ShortID or MarketArea columns, and its label cut-off is longer (under 20
    ''' characters kept, otherwise 17 plus '...'). Unlike the other readers, it opens the connection
    ''' itself.
    ''' </summary>
    Public Function ReturnYleProjektiRyhmaDataReaderForNTGroupMember _
    (ByVal vWhere As String, _
        ByVal vOrderBy As String, _
        Optional ByVal vPalautaRyhmaOikeudetMuodossa As Boolean = False, _
        Optional ByVal vEiRyhmaaTeksti As String = "", _
        Optional ByVal vLogin As String = "" _
        ) As SqlDataReader

        Dim vSQL As String
        Dim vRyhmaLogins As Collection
        Dim vLoginList As String = ""


        ' ReturnUsersNTGroupsInCollection returns a VB Collection, which is indexed from 1. That
        ' is why the loop runs from 1 to Count.
        vRyhmaLogins = proApp.USER.ReturnUsersNTGroupsInCollection(vLogin, True, False)

        ' Each group login is formatted as a SQL string and appended with "," as the separator.
        ' The result is a list such as 'a','b' that is used inside IN(...).
        For vL As Long = 1 To vRyhmaLogins.Count
            vLoginList = SBWebYle.YLEYhdistaMJ(vLoginList, _
            SBWebYle.YLEFormatSQLS(vRyhmaLogins(vL), True), ",")
        Next

        vSQL = "SELECT ID, "
        vSQL = vSQL & "(CASE WHEN YritysNumero IS NOT NULL AND YritysNumero <> '' THEN (CASE WHEN LEN(Coalesce(YritysNumero, '') + ' - ' + ID) < 20 THEN (Coalesce(YritysNumero, '') + ' - ' + ID) ELSE LEFT(Coalesce(YritysNumero, '') + ' - ' + ID, 17) + '...' END) ELSE ID END) AS ProjektiRyhma, "
        vSQL = vSQL & "Yritysnumero "

        If vPalautaRyhmaOikeudetMuodossa = True Then
            vSQL = vSQL & ", (SELECT COUNT(ID) FROM Projekti WHERE Projekti.YleProjektiRyhma_ID = YleProjektiRyhma.ID "
            vSQL = vSQL & " AND Projekti.Tarjouslaskenta = -1) AS Kaytossa, "
            vSQL = vSQL & " 1 as Jarjestys, "
            ' With at least one group login, Oikeudet is the highest OikeusTaso held by any of the
            ' user's groups in this group. Example: levels 1 and 3 give 3. With no groups, the
            ' value is 0 and the IN list is never emitted.
            If Len(Trim(vLoginList)) Then
                vSQL = vSQL & "(SELECT MAX(OikeusTaso) FROM YleSAKayttajatProjektiRyhma "
                vSQL = vSQL & " WHERE YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID = YleProjektiRyhma.ID "
                vSQL = vSQL & " AND YleSAKayttajatProjektiRyhma.YleSAKayttajat_ID IN(" & vLoginList & ")"
                vSQL = vSQL & ") as Oikeudet, "
            Else
                vSQL = vSQL & "0 as Oikeudet, "
            End If
            ' NTLoginOikeudet holds the user's own personal level separately from the group
            ' maximum, and it is null when the login has no row of its own.
            vSQL = vSQL & " (SELECT OikeusTaso FROM YleSAKayttajatProjektiRyhma "
            vSQL = vSQL & " WHERE YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID = YleProjektiRyhma.ID "
            vSQL = vSQL & " AND YleSAKayttajatProjektiRyhma.YleSAKayttajat_ID = " & SBWebYle.YLEFormatSQLS(vLogin, True) & ") as NTLoginOikeudet "
        End If
        vSQL = vSQL & " FROM YleProjektiRyhma"
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If vPalautaRyhmaOikeudetMuodossa = True Then
            vSQL = vSQL & " UNION "

            vSQL = vSQL & " SELECT " & SBWebYle.YLEFormatSQLS(vEiRyhmaaTeksti, True) & " AS ID, "
            vSQL = vSQL & SBWebYle.YLEFormatSQLS(vEiRyhmaaTeksti, True) & " AS Projektiryhma, '' as YritysNumero"
            vSQL = vSQL & ", (SELECT COUNT(ID) FROM Projekti WHERE (Projekti.YleProjektiRyhma_ID = '' OR " & _
             "Projekti.YleProjektiRyhma_ID IS NULL) " & _
             "AND Projekti.Tarjouslaskenta = -1) AS Kaytossa, "
            vSQL = vSQL & " 0 as Jarjestys, 0 AS Oikeudet, 0 AS NTLoginOikeudet "
            vSQL = vSQL & " FROM Yleversio"
            vSQL = vSQL & " ORDER BY Jarjestys, ID"
        Else
            vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")
        End If

        ' The connection is opened here and left open for the returned reader. This method does
        ' not close it, so the caller closes both the reader and the connection.
        proApp.DB.OpenConnection()
        ReturnYleProjektiRyhmaDataReaderForNTGroupMember = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleProjektiRyhmaDataReaderForNTGroupMember) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If


    End Function


    ''' <summary>
    ''' Fills the list from clsBYle.ReturnProjectGroupDT with ID as both text and value. On a read
    ''' error the list is left exactly as it was, because clearing happens only after success; this
    ''' differs from the shared FillYleHankeTyyppiCombo, which clears first.
    ''' </summary>
    Public Shared Function FillProjectGroupCombo(ByVal voConnection As SqlConnection, ByVal voCombo As DropDownList,
                                                 Optional ByVal vAddAllOption As Boolean = False,
                                                 Optional ByVal vAddAllTxt As String = "") As SBFunctionErrorResult
        Dim oRetVal As New SBFunctionErrorResult
        Dim oRecoResult As SBFunctionResult(Of selranix.common.dsYle.YleProjektiRyhmaDataTable) = selranix.common.clsBYle.ReturnProjectGroupDT(voConnection)

        If Not oRecoResult.HasError Then
            ' The list is cleared and the optional "all" item added before ReturnValue is checked.
            ' When no table came back, the list ends up holding only that item.
            voCombo.Items.Clear()
            If vAddAllOption Then
                SBWEBUICombo.LisaaTietueComboon(voCombo, vAddAllTxt, "-99999999", -1)
            End If
            If Not IsNothing(oRecoResult.ReturnValue) Then
                Dim r As DataRow
                For Each r In oRecoResult.ReturnValue
                    SBWEBUICombo.LisaaTietueComboon(voCombo,
                                                    SBFormat.RecoToUi_S(r("ID")),
                                                    SBFormat.RecoToUi_S(r("ID")), -1)
                Next
            Else
                ' When no table comes back, a fixed error number -999999 and its text are set even
                ' though the read itself reported no error, so the caller sees HasError.
                oRetVal.SBErr.SetError(-999999, "Empty Product Group list.", "FillProductGroupCombo", "Empty Product Group list.")
            End If
        Else
            oRetVal.SBErr.SetError(oRecoResult.SBErr)
        End If

        Return oRetVal
    End Function
    ''' <summary>
    ''' Fill the project group combo for user with filtering by the user´s project
    ''' group rights.
    ''' </summary>
    ''' <param name="voConnection">SqlConnection</param>
    ''' <param name="voCombo">DropDownList to be filled with project groups</param>
    ''' <returns>SBFunctionErrorResult</returns>
    ''' <param name="vAddAllOption">Boolean indicating if the			
    ''' 'ALL' option should be added to the list projects</param>
    ''' <param name="vAddAllTxt">String containing the text for 'ALL' option</param>
    ''' <param name="voUser">User to filter the projects</param>
    ''' <param name="vOikeusaste">Information about the level of rights</param>
    Public Shared Function FillProjectGroupComboForUser(ByVal voConnection As SqlConnection, ByVal voCombo As DropDownList,
                                           ByVal voUser As SBWebUser,
                                           ByVal vOikeusaste As clsBtyypit.pnuProjectGroupRights,
                                           Optional ByVal vAddAllOption As Boolean = False,
                                           Optional ByVal vAddAllTxt As String = "") As SBFunctionErrorResult
        ' Unlike FillProjectGroupCombo, a missing ReturnValue here is not reported as an error;
        ' the list is just left with the optional "all" item. The user's login condition and the
        ' requested rights level are passed on to ReturnProjectGroupForUserDT.
        Dim oRetVal As New SBFunctionErrorResult

        Dim oRecoResult As SBFunctionResult(Of DataTable) =
            clsBYle.ReturnProjectGroupForUserDT(voConnection, voUser.GalteDor, voUser.UserAndNTGroupLoginWhere, vOikeusaste)

        If Not oRecoResult.HasError Then
            voCombo.Items.Clear()

            If vAddAllOption Then
                SBWEBUICombo.LisaaTietueComboon(voCombo, vAddAllTxt, "-99999999", -1)
            End If

            ' The loop walks ReturnValue.Rows, because this overload receives a plain DataTable
            ' rather than a typed table.
            If Not IsNothing(oRecoResult.ReturnValue) Then
                Dim r As DataRow
                For Each r In oRecoResult.ReturnValue.Rows
                    SBWEBUICombo.LisaaTietueComboon(voCombo,
                                                    SBFormat.RecoToUi_S(r("ID")),
                                                    SBFormat.RecoToUi_S(r("ID")), -1)
                Next
            End If
        Else
            oRetVal.SBErr.SetError(oRecoResult.SBErr)
        End If

        Return oRetVal
    End Function
    ''' <summary>
    ''' Fills the list without any database access. It adds the optional "all" item and then three
    ''' fixed items with values 0, 1 and 2, whose texts come from the Resource strings.
    ''' </summary>
    Public Shared Sub FillProjectPropertyCombo(ByVal voCombo As DropDownList,
                                               Optional ByVal vAddAllOption As Boolean = False,
                                               Optional ByVal vAddAllTxt As String = "")
        voCombo.Items.Clear()

        If vAddAllOption = True Then
            SBWEBUICombo.LisaaTietueComboon(voCombo, vAddAllTxt, "-99999999", -1)
        End If

        ' The values 0 to 1 to 2 follow the order of the Add calls, not the order of the resource
        ' keys, so any code reading the selected value depends on this mapping.
        SBWEBUICombo.LisaaTietueComboon(voCombo, Resource.VIE00381, 0, -1)
        SBWEBUICombo.LisaaTietueComboon(voCombo, Resource.VIE00380, 1, -1)
        SBWEBUICombo.LisaaTietueComboon(voCombo, Resource.VIE00382, 2, -1)
    End Sub

#End Region
#Region "Methods for YleRakenneMitta database table handling"


    ''' <summary>
    ''' Both branches run their own statements. The insert gets its key through SQLExecuteInsertID
    ''' for the column YleRakenneMitta_ID, and the update is located by vYleRakenneMitta_ID; Tunnus
    ''' and Selite are written in both branches.
    ''' </summary>
    Public Function UpdateYleRakenneMitta(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vYleRakenneMitta_ID As Integer, _
    ByVal vTunnus As String, _
    ByVal vSelite As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleRakenneMitta SELECT ")
                vSQL.Append("<INSERTID> AS YleRakenneMitta_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vTunnus, True) & " AS Tunnus, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vSelite, True) & " AS Selite ")
                ' The key column name passed here has to match the alias on the <INSERTID> token
                ' above; both name YleRakenneMitta_ID.
                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleRakenneMitta", "YleRakenneMitta_ID", 0) <> -1 Then
                    UpdateYleRakenneMitta = True
                Else
                    UpdateYleRakenneMitta = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleRakenneMitta SET ")
                vSQL.Append("Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True))
                vSQL.Append(", Selite = " & SBWebYle.YLEFormatSQLS(vSelite, True))
                vSQL.Append(" WHERE YleRakenneMitta_ID = " & SBWebYle.YLEFormatSQLN(vYleRakenneMitta_ID, VariantType.Integer, Nothing, False))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleRakenneMitta = True
                Else
                    UpdateYleRakenneMitta = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing

    End Function


    Public Function DeleteYleRakenneMitta(ByVal vYleRakenneMitta_ID As Integer) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleRakenneMitta WHERE YleRakenneMitta_ID = " & SBWebYle.YLEFormatSQLN(vYleRakenneMitta_ID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakenneMitta = True
        Else
            DeleteYleRakenneMitta = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleRakenneMittaWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleRakenneMitta "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRakenneMittaWithWhereClause = True
        Else
            DeleteYleRakenneMittaWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleRakenneMittaDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleRakenneMitta"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleRakenneMittaDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleRakenneMittaDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

#End Region

#End Region
#Region "Technical check on data"
#Region "Technical check on data"
    ''' <summary>
    ''' Scans the upper-cased text for each listed mark in a fixed order and returns True at the
    ''' first hit. The ByRef vForbiddenMark then holds the mark that matched. Most marks match
    ''' anywhere as substrings; "OR" and "PI" match only the whole value.
    ''' </summary>
    Public Shared Function DoesVariableContainForbittenMarks _
        (ByVal vVariable As String, ByRef vForbiddenMark As String) As Boolean

        ''MOD,",PI,ABS,INT,FIX,SGN,SQR,LOG,EXP,SIN,COS,TAN,ATN,MIN,MAX,IIF,

        vForbiddenMark = "("

        ' ToUpper makes every check case-insensitive. For example, "abs" is found as "ABS".
        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "-"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "NOT"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = ","

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = ")"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If


        vForbiddenMark = "^"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "*"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "/"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "\"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "MOD"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "+"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "-"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "="

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "<"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = ">"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "AND"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "OR"

        ' "OR" uses Equals rather than Contains, so only a value that is exactly "or" in any case
        ' is rejected by this check. "COLOR" passes this check and every later one.
        If vVariable.ToUpper.Equals(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "XOR"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "PI"

        ' "PI" is also compared as a whole value, so a name such as "PIPE" is not rejected here.
        If vVariable.ToUpper.Equals(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "ABS"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        ' Contains matches inside longer words. Example: "POINT" gets past every earlier check and
        ' is rejected here, with vForbiddenMark set to "INT". In the same way "ADMIN" stops at
        ' "MIN".
        vForbiddenMark = "INT"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "FIX"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "SGN"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "SQR"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "LOG"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "EXP"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "SIN"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "COS"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "TAN"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "ATN"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "MIN"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "MAX"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        vForbiddenMark = "IIF"

        If vVariable.ToUpper.Contains(vForbiddenMark) Then
            Return True
        End If

        ' On False, vForbiddenMark still holds the last mark tried ("IIF"), so callers read it
        ' only after a True result.
        Return False

    End Function

#End Region
#End Region
#Region "Methods for YleToteutusMuoto database table handling"

    ''' <summary>
    ''' Follows the scheme of UpdateYleTehtava: a positional insert of ID and Tunnus, and an update
    ''' located by vOldID that writes ID only when it changes. Projekti.ToteutusMuoto references are
    ''' not moved here, and IsExecutionTypeInUseWithProjects counts them.
    ''' </summary>
    Public Function UpdateYleToteutusMuoto(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
        ByVal vID As String, ByVal vTunnus As String, ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleToteutusMuoto SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vTunnus, True) & " AS Tunnus ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleToteutusMuoto SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                vSQL.Append("Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleToteutusMuoto = True
        Else
            UpdateYleToteutusMuoto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function DeleteYleToteutusMuoto(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleToteutusMuoto WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleToteutusMuoto = True
        Else
            DeleteYleToteutusMuoto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleToteutusMuotoWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleToteutusMuoto "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleToteutusMuotoWithWhereClause = True
        Else
            DeleteYleToteutusMuotoWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleToteutusMuotoDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleToteutusMuoto"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleToteutusMuotoDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleToteutusMuotoDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleTypeCategory database table handling"

    ''' <summary>
    ''' The table has only the key column in these statements, so an update always rewrites
    ''' YleTypeCategory_ID. Projekti.tyyppiluokka values that still hold vOldID are left as they
    ''' are.
    ''' </summary>
    Public Function UpdateYleTypeCategory(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
                                      ByVal vYleTypeCategoryID As String, ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleTypeCategory SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleTypeCategoryID, True) & " AS YleTypeCategory_ID ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleTypeCategory SET ")
                vSQL.Append("YleTypeCategory_ID = " & SBWebYle.YLEFormatSQLS(vYleTypeCategoryID, True))
                vSQL.Append(" WHERE YleTypeCategory_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleTypeCategory = True
        Else
            UpdateYleTypeCategory = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function DeleteYleTypeCategory(ByVal vYleTypeCategoryID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleTypeCategory WHERE YleTypeCategory_ID = " & SBWebYle.YLEFormatSQLS(vYleTypeCategoryID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleTypeCategory = True
        Else
            DeleteYleTypeCategory = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleTypeCategoryWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleTypeCategory "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleTypeCategoryWithWhereClause = True
        Else
            DeleteYleTypeCategoryWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleTypeCategoryDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleTypeCategory"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleTypeCategoryDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleTypeCategoryDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleAddressArea database table handling"

    ''' <summary>
    ''' Like UpdateYleTypeCategory, an update always rewrites the single key column
    ''' YleAddressArea_ID. Projekti.Area values that hold vOldID are not touched.
    ''' </summary>
    Public Function UpdateYleAddressArea(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
                                      ByVal vYleAddressAreaID As String, ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleAddressArea SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleAddressAreaID, True) & " AS YleAddressArea_ID ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleAddressArea SET ")
                vSQL.Append("YleAddressArea_ID = " & SBWebYle.YLEFormatSQLS(vYleAddressAreaID, True))
                vSQL.Append(" WHERE YleAddressArea_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleAddressArea = True
        Else
            UpdateYleAddressArea = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function DeleteYleAddressArea(ByVal vYleAddressAreaID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleAddressArea WHERE YleAddressArea_ID = " & SBWebYle.YLEFormatSQLS(vYleAddressAreaID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAddressArea = True
        Else
            DeleteYleAddressArea = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleAddressAreaWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleAddressArea "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAddressAreaWithWhereClause = True
        Else
            DeleteYleAddressAreaWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleAddressAreaDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleAddressArea"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleAddressAreaDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleAddressAreaDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleCostCategory database table handling"

    ''' <summary>
    ''' Like UpdateYleTypeCategory, an update always rewrites YleCostCategory_ID and leaves
    ''' Projekti.Kalleusluokka as it is.
    ''' </summary>
    Public Function UpdateYleCostCategory(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
                                      ByVal vYleCostCategoryID As String, ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleCostCategory SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleCostCategoryID, True) & " AS YleCostCategory_ID ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleCostCategory SET ")
                vSQL.Append("YleCostCategory_ID = " & SBWebYle.YLEFormatSQLS(vYleCostCategoryID, True))
                vSQL.Append(" WHERE YleCostCategory_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleCostCategory = True
        Else
            UpdateYleCostCategory = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function DeleteYleCostCategory(ByVal vYleCostCategoryID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleCostCategory WHERE YleCostCategory_ID = " & SBWebYle.YLEFormatSQLS(vYleCostCategoryID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleCostCategory = True
        Else
            DeleteYleCostCategory = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleCostCategoryWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleCostCategory "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleCostCategoryWithWhereClause = True
        Else
            DeleteYleCostCategoryWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleCostCategoryDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleCostCategory"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleCostCategoryDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleCostCategoryDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleMuutErat database table handling"


    ''' <summary>
    ''' Rows are keyed by Nimi. The insert writes the name, the formula text and three integer
    ''' coefficient types by position, and the update is located by vOldName.
    ''' </summary>
    Public Function UpdateYleMuutErat(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vNimi As String, _
    ByVal vKaava As String, _
    ByVal vKerrointyyppiA As Integer, _
    ByVal vKerrointyyppiB As Integer, _
    ByVal vKerrointyyppiC As Integer, _
    ByVal vOldName As String _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleMuutErat SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vNimi, True) & " AS Nimi, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vKaava, True) & " AS Kaava, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vKerrointyyppiA, VariantType.Integer, Nothing, False) & " AS KerrointyyppiA, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vKerrointyyppiB, VariantType.Integer, Nothing, False) & " AS KerrointyyppiB, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vKerrointyyppiC, VariantType.Integer, Nothing, False) & " AS KerrointyyppiC ")

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleMuutErat SET ")
                ' Nimi is written only when the name changes. For example, "X" renamed from "Y"
                ' gives SET Nimi = 'X', Kaava = ..., WHERE Nimi = 'Y'.
                If vNimi <> vOldName Then vSQL.Append("Nimi = " & SBWebYle.YLEFormatSQLS(vNimi, True) & ", ")
                vSQL.Append("Kaava = " & SBWebYle.YLEFormatSQLS(vKaava, True))
                vSQL.Append(", KerrointyyppiA = " & SBWebYle.YLEFormatSQLN(vKerrointyyppiA, VariantType.Integer, Nothing, False))
                vSQL.Append(", KerrointyyppiB = " & SBWebYle.YLEFormatSQLN(vKerrointyyppiB, VariantType.Integer, Nothing, False))
                vSQL.Append(", KerrointyyppiC = " & SBWebYle.YLEFormatSQLN(vKerrointyyppiC, VariantType.Integer, Nothing, False))
                vSQL.Append(" WHERE Nimi = " & SBWebYle.YLEFormatSQLS(vOldName, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleMuutErat = True
        Else
            UpdateYleMuutErat = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function ReturnYleMuutEratDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String

        vSQL = "SELECT * FROM YleMuutErat"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleMuutEratDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleMuutEratDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
    End Function

    ''' <summary>
    ''' Deletes by Nimi, so the value must match the stored name exactly as the database compares
    ''' it.
    ''' </summary>
    Public Function DeleteYleMuutErat(ByVal vNimi As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleMuutErat WHERE Nimi = " & SBWebYle.YLEFormatSQLS(vNimi, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleMuutErat = True
        Else
            DeleteYleMuutErat = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleRahoitusMuoto database table handling"

    ''' <summary>
    ''' Follows the scheme of UpdateToteutusMuoto for YleRahoitusMuoto. Projekti.RahoitusMuoto
    ''' references are not moved here, and IsFinancingTypeInUseWithProjects counts them.
    ''' </summary>
    Public Function UpdateYleRahoitusMuoto(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
        ByVal vID As String, ByVal vTunnus As String, ByVal vOldID As String) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleRahoitusMuoto SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vID, True) & " AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vTunnus, True) & " AS Tunnus ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleRahoitusMuoto SET ")
                If vID <> vOldID Then vSQL.Append("ID = " & SBWebYle.YLEFormatSQLS(vID, True) & ", ")
                vSQL.Append("Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True))
                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleRahoitusMuoto = True
        Else
            UpdateYleRahoitusMuoto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    Public Function DeleteYleRahoitusMuoto(ByVal vID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleRahoitusMuoto WHERE ID = " & SBWebYle.YLEFormatSQLS(vID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRahoitusMuoto = True
        Else
            DeleteYleRahoitusMuoto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleRahoitusMuotoWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleRahoitusMuoto "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleRahoitusMuotoWithWhereClause = True
        Else
            DeleteYleRahoitusMuotoWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleRahoitusMuotoDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleRahoitusMuoto"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleRahoitusMuotoDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleRahoitusMuotoDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleReportHeading database table handling"

    ''' <summary>
    ''' The insert gets its key through SQLExecuteInsertID and the &lt;INSERTID&gt; token, and
    ''' vYleReportHeading_ID is read only to locate the update. OrderNumber is a Long and is
    ''' formatted as VariantType.Long in both branches.
    ''' </summary>
    Public Function UpdateYleReportHeading(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
        ByVal vYleReportHeading_ID As Integer, ByVal vDescription As String, _
        ByVal vYleNimikkeisto_ID As String, ByVal vOrderNumber As Long) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleReportHeading SELECT ")
                vSQL.Append("<INSERTID> AS YleReportHeading_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vDescription, True) & " AS Description, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
                ' OrderNumber is written as given. Nothing here renumbers other headings, so two
                ' headings can end up with the same number.
                vSQL.Append(SBWebYle.YLEFormatSQLN(vOrderNumber, VariantType.Long, Nothing, False) & " AS OrderNumber ")

                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleReportHeading", "YleReportHeading_ID", 0) <> -1 Then
                    UpdateYleReportHeading = True
                Else
                    UpdateYleReportHeading = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleReportHeading SET ")
                vSQL.Append("Description = " & SBWebYle.YLEFormatSQLS(vDescription, True))
                vSQL.Append(", YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True))
                vSQL.Append(", OrderNumber = " & SBWebYle.YLEFormatSQLN(vOrderNumber, VariantType.Long, Nothing, False))

                vSQL.Append(" WHERE YleReportHeading_ID = " & SBWebYle.YLEFormatSQLN(vYleReportHeading_ID, VariantType.Integer, Nothing, False))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleReportHeading = True
                Else
                    UpdateYleReportHeading = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing

    End Function


    Public Function DeleteYleReportHeading(ByVal vYleReportHeading_ID As Integer) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleReportHeading WHERE YleReportHeading_ID = " & SBWebYle.YLEFormatSQLN(vYleReportHeading_ID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleReportHeading = True
        Else
            DeleteYleReportHeading = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


    Public Function ReturnYleReportHeadingDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleReportHeading"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleReportHeadingDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleReportHeadingDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

#End Region
#Region "Methods for YleLaajuusTieto database table handling"


    ''' <summary>
    ''' Both branches run their own statements. The insert gets ID through SQLExecuteInsertID, and
    ''' the update is located by vID. Pakollinen is written as given here; UpdateROLLaajuustieto is
    ''' the method that clears it on the other rows of an item.
    ''' </summary>
    Public Function UpdateYleLaajuustieto(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vID As Integer, _
    ByVal vTunnus As String, _
    ByVal vYleNimikkeisto_ID As String, _
    ByVal vSelite As String, _
    ByVal vPakollinen As Boolean _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleLaajuustieto SELECT ")
                vSQL.Append("<INSERTID> AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vTunnus, True) & " AS Tunnus, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vSelite, True) & " AS Selite, ")
                vSQL.Append(SBWebYle.YLEFormatSQLTF(vPakollinen) & " AS Pakollinen ")

                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleLaajuustieto", "ID", 0) <> -1 Then
                    UpdateYleLaajuustieto = True
                Else
                    UpdateYleLaajuustieto = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleLaajuustieto SET ")
                vSQL.Append("Tunnus = " & SBWebYle.YLEFormatSQLS(vTunnus, True))
                vSQL.Append(", YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True))
                vSQL.Append(", Selite = " & SBWebYle.YLEFormatSQLS(vSelite, True))
                vSQL.Append(", Pakollinen = " & SBWebYle.YLEFormatSQLTF(vPakollinen))

                vSQL.Append(" WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleLaajuustieto = True
                Else
                    UpdateYleLaajuustieto = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing

    End Function


    ''' <summary>
    ''' Deletes by integer ID. When the deleted row was the mandatory one for its item, no other row
    ''' is marked mandatory in its place.
    ''' </summary>
    Public Function DeleteYleLaajuusTieto(ByVal vID As Integer) As Boolean

        Dim vSQL As String


        vSQL = "DELETE FROM YleLaajuusTieto WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleLaajuusTieto = True
        Else
            DeleteYleLaajuusTieto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleLaajuusTietoWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleLaajuusTieto "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleLaajuusTietoWithWhereClause = True
        Else
            DeleteYleLaajuusTietoWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleLaajuustietoDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleLaajuustieto"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleLaajuustietoDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleLaajuustietoDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Marks one Laajuustieto row per item as mandatory in two steps. First every row of
    ''' vYleNimikkeisto_ID gets Pakollinen 0, then the rows with Tunnus vLaajuustietoTunnus get -1.
    ''' A Tunnus that matches nothing leaves all rows at 0 and still returns True. When the second
    ''' step fails, the first has already cleared the flags.
    ''' </summary>
    Public Function UpdateROLLaajuustieto(ByVal vYleNimikkeisto_ID As String,
                                          ByVal vLaajuustietoTunnus As String) As Boolean

        Dim vSQL As String

        ' P‰ivitet‰‰n kaikki v‰‰riksi
        vSQL = "UPDATE YleLaajuusTieto SET Pakollinen = 0 WHERE YleNimikkeisto_ID = " & _
                                                    SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            ' This runs only after the reset has succeeded, so no earlier mandatory row can stay
            ' set next to the new one.
            vSQL = "UPDATE YleLaajuusTieto SET Pakollinen = -1 "
            vSQL = vSQL & " WHERE YleNimikkeisto_ID = " & _
            SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True)
            vSQL = vSQL & " AND Tunnus = " & _
            SBWebYle.YLEFormatSQLS(vLaajuustietoTunnus, True)

            If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                UpdateROLLaajuustieto = True
            Else
                UpdateROLLaajuustieto = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If

        Else
            UpdateROLLaajuustieto = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function


#End Region
#Region "Methods for YleMaararivinPeilaus database table handling"
    ''' <summary>
    ''' The insert gets its ID through SQLExecuteInsertID, and all other fields are written by
    ''' position. Prosentti is a Double, and KasitteleOmanaPaaryhmana is formatted as an SQL
    ''' Boolean.
    ''' </summary>
    Public Function UpdateYleMaararivinPeilaus(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, _
    ByVal vLahdeKoodi As String, _
    ByVal vLahdePL As String, _
    ByVal vKohdeKoodi As String, _
    ByVal vKohdePL As String, _
    ByVal vProsentti As Double, _
    ByVal vYleNimikkeisto_ID As String, _
    ByVal vSelite As String, _
    ByVal vKasitteleOmanaPaaryhmana As Boolean _
    ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleMaararivinPeilaus SELECT ")
                vSQL.Append("<INSERTID> AS ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vLahdeKoodi, True) & " AS LahdeKoodi, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vLahdePL, True) & " AS LahdePL, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vKohdeKoodi, True) & " AS KohdeKoodi, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vKohdePL, True) & " AS KohdePL, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vProsentti, VariantType.Double, Nothing, False) & " AS Prosentti, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True) & " AS YleNimikkeisto_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vSelite, True) & " AS Selite, ")
                vSQL.Append(SBWebYle.YLEFormatSQLTF(vKasitteleOmanaPaaryhmana) & " AS KasitteleOmanaPaaryhmana ")

                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleMaararivinPeilaus", "ID", 0) <> -1 Then
                    UpdateYleMaararivinPeilaus = True
                Else
                    UpdateYleMaararivinPeilaus = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If

            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleMaararivinPeilaus SET ")
                vSQL.Append("LahdeKoodi = " & SBWebYle.YLEFormatSQLS(vLahdeKoodi, True))
                vSQL.Append(", LahdePL = " & SBWebYle.YLEFormatSQLS(vLahdePL, True))
                vSQL.Append(", KohdeKoodi = " & SBWebYle.YLEFormatSQLS(vKohdeKoodi, True))
                vSQL.Append(", KohdePL = " & SBWebYle.YLEFormatSQLS(vKohdePL, True))
                vSQL.Append(", Prosentti = " & SBWebYle.YLEFormatSQLN(vProsentti, VariantType.Double, Nothing, False))
                vSQL.Append(", Selite = " & SBWebYle.YLEFormatSQLS(vSelite, True))
                vSQL.Append(", KasitteleOmanaPaaryhmana = " & SBWebYle.YLEFormatSQLTF(vKasitteleOmanaPaaryhmana))
                ' The update is located by YleNimikkeisto_ID, not by ID, so it rewrites every
                ' mirroring row of that item, and YleNimikkeisto_ID itself is never changed by it.
                ' Deletes, by contrast, use the integer ID.
                vSQL.Append(" WHERE YleNimikkeisto_ID = " & SBWebYle.YLEFormatSQLS(vYleNimikkeisto_ID, True))
                If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
                    UpdateYleMaararivinPeilaus = True
                Else
                    UpdateYleMaararivinPeilaus = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select

        vSQL = Nothing
    End Function
    ''' <summary>
    ''' Deletes one mirroring row by its integer ID, while the update works on all rows of an item.
    ''' </summary>
    Public Function DeleteYleMaararivinPeilaus(ByVal vID As Integer) As Boolean

        Dim vSQL As String


        vSQL = "DELETE FROM YleMaararivinPeilaus WHERE ID = " & SBWebYle.YLEFormatSQLN(vID, VariantType.Integer, Nothing, False)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleMaararivinPeilaus = True
        Else
            DeleteYleMaararivinPeilaus = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function DeleteYleMaararivinPeilausWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleMaararivinPeilaus "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleMaararivinPeilausWithWhereClause = True
        Else
            DeleteYleMaararivinPeilausWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    Public Function ReturnYleMaararivinPeilausDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleMaararivinPeilaus"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleMaararivinPeilausDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleMaararivinPeilausDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

#End Region
#Region "Methods for YleMalli database table handling"
    ''' <summary>
    ''' Uses the same reader contract as the other Return...DataReader methods: the caller opens the
    ''' connection first and closes the reader and the connection afterwards.
    ''' </summary>
    Public Function ReturnYleMalliDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader
        Dim vSQL As String
        vSQL = "SELECT * FROM YleMalli"
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")
        ReturnYleMalliDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleMalliDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
    End Function
#End Region
#Region "Methods for YleAreaGroup Data Reader"
    ''' <summary>
    ''' Deletes by YleAreaGroup_ID only. Rows in YleAreaGroupCorrection that use the same group are
    ''' not touched here.
    ''' </summary>
    Public Function DeleteYleAreaGroup(ByVal vYleAreaGroup_ID As String) As Boolean

        Dim vSQL As String

        vSQL = "DELETE FROM YleAreaGroup WHERE YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(vYleAreaGroup_ID, True)

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAreaGroup = True
        Else
            DeleteYleAreaGroup = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' With vLyhennetytTekstit True only two columns come back: a display copy cut at 20 characters
    ''' plus '...', and the full YleAreaGroup_ID. With False, every column comes back.
    ''' </summary>
    Public Function ReturnYleAreaGroupDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String, ByVal vLyhennetytTekstit As Boolean) As SqlDataReader

        Dim vSQL As String

        If vLyhennetytTekstit = True Then
            ' In short mode vWhere and vOrderBy can only use YleAreaGroup_ID or the
            ' YleAreaGroupTekstina alias in ORDER BY, because no other column is selected.
            vSQL = "SELECT (CASE WHEN LEN(YleAreaGroup_ID) > 20 THEN LEFT(YleAreaGroup_ID, 20) + '...' ELSE YleAreaGroup_ID END) AS YleAreaGroupTekstina, YleAreaGroup_ID "
            vSQL = vSQL & " FROM YleAreaGroup"
        Else
            vSQL = "SELECT * FROM YleAreaGroup"
        End If


        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleAreaGroupDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleAreaGroupDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function
#End Region
#Region "Methods for YleAreaGroup database table handling"


    ''' <summary>
    ''' The only column is the key, so an update always rewrites YleAreaGroup_ID.
    ''' YleAreaGroupCorrection rows that hold vOldID keep it.
    ''' </summary>
    Public Function UpdateYleAreaGroup(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation,
                                         ByVal vYleAreaGroup_ID As String,
                                          ByVal vOldID As String
                                        ) As Boolean

        Dim vSQL As New StringBuilder

        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                vSQL.Append("INSERT INTO YleAreaGroup SELECT ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleAreaGroup_ID, True) & " AS YleAreaGroup_ID ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vSQL.Append("UPDATE YleAreaGroup SET ")
                vSQL.Append("YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(vYleAreaGroup_ID, True))
                vSQL.Append(" WHERE YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(vOldID, True))
        End Select

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            UpdateYleAreaGroup = True
        Else
            UpdateYleAreaGroup = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function

    ''' <summary>
    ''' The statement deletes from YleAreaGroup, not from YleAreaGroupCorrection, with the caller's
    ''' raw condition.
    ''' </summary>
    Public Function DeleteYleAreaGroupCorrectionWithWhereClause(ByVal vWhere As String) As Boolean

        Dim vSQL As String
        vSQL = "DELETE FROM YleAreaGroup "
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")

        If proApp.DB.SQLExecute(vSQL.ToString) <> -1 Then
            DeleteYleAreaGroupCorrectionWithWhereClause = True
        Else
            DeleteYleAreaGroupCorrectionWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Reads from YleAreaGroupCorrection. The caller opens the connection first and closes the
    ''' reader and the connection afterwards.
    ''' </summary>
    Public Function ReturnYleAreaGroupCorrectionDataReader _
    (ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader

        Dim vSQL As String
        vSQL = "SELECT * FROM YleAreaGroupCorrection"

        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vWhere, " WHERE ")
        vSQL = SBWebYle.YLEYhdistaMJ(vSQL, vOrderBy, " ORDER BY ")

        ReturnYleAreaGroupCorrectionDataReader = proApp.DB.FillDataReader(vSQL)
        If IsNothing(ReturnYleAreaGroupCorrectionDataReader) = True Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Writes one correction number per combination of area group, area and WorkTreatment. It tries
    ''' an UPDATE first and inserts only when no row matched. Example: a first save for group G,
    ''' area A and WorkTreatment True updates 0 rows and inserts; a second save updates that row.
    ''' </summary>
    Public Function UpdateYleAreaGroupCorrection(ByVal vYleAreaGroup_ID As String, ByVal vYleAlue_ID As String,
                                    ByVal vCorrectionNumber As Double, ByVal vWorkTreatment As Boolean) As Boolean

        Dim vSQL As New StringBuilder
        Dim vAffectedRecords As Integer

        vSQL.Append("UPDATE YleAreaGroupCorrection SET ")
        vSQL.Append("CorrectionNumber = " & SBWebYle.YLEFormatSQLN(vCorrectionNumber, VariantType.Double, Nothing, False))
        vSQL.Append(" WHERE YleAreaGroup_ID = " & SBWebYle.YLEFormatSQLS(vYleAreaGroup_ID, True))
        vSQL.Append(" AND YleAlue_ID = " & SBWebYle.YLEFormatSQLS(vYleAlue_ID, True))
        vSQL.Append(" AND WorkTreatment = " & SBWebYle.YLEFormatSQLTF(vWorkTreatment))

        vAffectedRecords = proApp.DB.SQLExecute(vSQL.ToString)
        If vAffectedRecords <> -1 Then
            ' Here the SQLExecute result is read as a count of affected rows, so 0 means the
            ' combination does not exist yet. The insert gets its key through SQLExecuteInsertID.
            If vAffectedRecords = 0 Then
                vSQL = Nothing
                vSQL = New StringBuilder
                vSQL.Append("INSERT INTO YleAreaGroupCorrection SELECT ")
                vSQL.Append("<INSERTID> AS YleAreaGroupCorrection_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleAreaGroup_ID, True) & " AS YleAreaGroup_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLS(vYleAlue_ID, True) & " AS YleAlue_ID, ")
                vSQL.Append(SBWebYle.YLEFormatSQLTF(vWorkTreatment) & " AS WorkTreatment, ")
                vSQL.Append(SBWebYle.YLEFormatSQLN(vCorrectionNumber, VariantType.Double, Nothing, False) & " AS CorrectionNumber ")
                If proApp.DB.SQLExecuteInsertID(vSQL.ToString, "YleAreaGroupCorrection", "YleAreaGroupCorrection_ID", 0) <> -1 Then
                    UpdateYleAreaGroupCorrection = True
                Else
                    UpdateYleAreaGroupCorrection = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            Else
                ' One or more rows updated counts as success, and no insert is attempted.
                UpdateYleAreaGroupCorrection = True
            End If
        Else
            UpdateYleAreaGroupCorrection = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

        vSQL = Nothing

    End Function
#End Region

    ''' <summary>
    ''' Takes project rights into a bool
    ''' </summary>
    Public Shared Function ReturnProjectAccessRight(ByVal vAccessRight As clsBtyypit.pnuProjectRights) As Boolean
        ' The comparison uses the enum's underlying numbers. Every pnuProjectRights value at or
        ' above pniDisallowFinancing gives True, and anything below gives False, so the order of
        ' the values in clsBtyypit decides the result.
        Dim rRetVal As Boolean = False
        If vAccessRight >= clsBtyypit.pnuProjectRights.pniDisallowFinancing Then
            rRetVal = True
        End If
        Return rRetVal
    End Function
End Class
End Namespace
