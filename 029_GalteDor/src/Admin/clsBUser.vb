Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db

Namespace Admin
''' <summary>
''' Groups two calling styles for user-related rows. Instance methods run SQL through proApp.DB,
''' return a Boolean, and copy the DB error number and text into SBErr on failure. Shared methods
''' run against a SqlConnection the caller passes in and return the error inside a new
''' SBFunctionErrorResult instead.
''' </summary>
Public Class clsBUser
    ''' <summary>
    ''' Callers read this after an instance method returns False. It is only written on failure: no
    ''' code shown here clears it, so a later successful call leaves an earlier error in place.
    ''' </summary>
    Public SBErr As SBWebErr
    ''' <summary>
    ''' Captured once in the constructor. Every instance method reaches the database only through
    ''' proApp.DB, so an instance keeps using whatever GWebApp was when it was created.
    ''' </summary>
    Private proApp As SBWebApp
    Private prMyClassName As String = "clsBLibraryType"
    Public Sub New()

        ' proApp must be set before any instance method runs; if GWebApp is Nothing here, the
        ' later proApp.DB accesses throw a NullReferenceException.
        proApp = SBWebModule.GWebApp
        SBErr = New SBWebErr

    End Sub
    ''' <summary>
    ''' vOperation picks between INSERT and UPDATE. vID is used only by the update branch, because
    ''' insert leaves the key to SQLExecuteInsertID. Any other vOperation value matches no Case,
    ''' runs nothing, sets no error and returns the Boolean default False.
    ''' </summary>
    Public Function UpdateYleSAKayttajatProjektiRyhma(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByVal vID As Integer, ByVal vYleSAKayttajat_ID As String, ByVal vYleProjektiRyhma_ID As String, ByVal vOikeusTaso As Short) As Boolean
        Dim vDau As New Text.StringBuilder
        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                ' INSERT ... SELECT without a column list maps the selected values by position, so
                ' the order of the appended expressions must match the table's column order; the
                ' AS aliases do not steer the mapping.
                vDau.Append("INSERT INTO YleSAKayttajatProjektiRyhma SELECT ")
                ' The key is left as the literal token <INSERTID>. The statement is handed to
                ' SQLExecuteInsertID together with the table name and key column "ID", so no ID
                ' value is computed in this method.
                vDau.Append("<INSERTID> AS ID, ")
                vDau.Append(SBWebYle.YLEFormatSQLS(vYleSAKayttajat_ID) + " AS YleSAKayttajat_ID, ")
                vDau.Append(SBWebYle.YLEFormatSQLS(vYleProjektiRyhma_ID) + " AS YleProjektiRyhma_ID, ")
                vDau.Append(SBWebYle.YLEFormatSQLN(vOikeusTaso) + " AS OikeusTaso ")
                ' -1 is the failure value from the DB layer; any other return, including 0, is
                ' treated as success.
                If proApp.DB.SQLExecuteInsertID(vDau.ToString, "YleSAKayttajatProjektiRyhma", "ID") <> -1 Then
                    UpdateYleSAKayttajatProjektiRyhma = True
                Else
                    UpdateYleSAKayttajatProjektiRyhma = False
                    ' Copies the DB object's error number and text so the caller can inspect SBErr
                    ' after this method returns False.
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vDau.Append("UPDATE YleSAKayttajatProjektiRyhma SET ")
                vDau.Append("YleSAKayttajat_ID = " + SBWebYle.YLEFormatSQLS(vYleSAKayttajat_ID))
                vDau.Append(", YleProjektiRyhma_ID = " + SBWebYle.YLEFormatSQLS(vYleProjektiRyhma_ID))
                vDau.Append(", OikeusTaso = " + SBWebYle.YLEFormatSQLN(vOikeusTaso))
                ' Only the row whose ID equals vID is changed; all three other columns are
                ' overwritten, even when the caller means to change just one.
                vDau.Append(" WHERE ID = " + SBWebYle.YLEFormatSQLN(vID))
                If proApp.DB.SQLExecute(vDau.ToString) <> -1 Then
                    UpdateYleSAKayttajatProjektiRyhma = True
                Else
                    UpdateYleSAKayttajatProjektiRyhma = False
                    SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
                End If
        End Select
        vDau = Nothing

    End Function
    ''' <summary>
    ''' Shared overload that only rewrites OikeusTaso for one row on the caller's connection. The
    ''' returned result carries an error only when SBDB.SQLExecute reported one, so an error-free
    ''' result means the statement ran.
    ''' </summary>
    Public Shared Function UpdateYleSAKayttajatProjektiRyhma(ByVal vID As Integer, ByVal vOikeusTaso As Short, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim vDau As New Text.StringBuilder
        vDau.Append("UPDATE YleSAKayttajatProjektiRyhma SET ")
        vDau.Append(" OikeusTaso = " + SBWebYle.YLEFormatSQLN(vOikeusTaso))
        vDau.Append(" WHERE ID = " + SBWebYle.YLEFormatSQLN(vID))
        ' Runs on voConnection, which the caller opens and owns; this method does not open or
        ' close it.
        Dim loDbResult = SBDB.SQLExecute(vDau.ToString, voConnection)
        If loDbResult.HasError() Then
            ' Copies the DB layer's error into the fresh result object, which is otherwise
            ' returned with no error set.
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Shared insert on the caller's connection. Its parameter order (OikeusTaso first) differs
    ''' from the instance method's, so positional calls must not be swapped between the two. Only
    ''' the error state is returned, not the new key.
    ''' </summary>
    Public Shared Function InsertYleSAKayttajatProjektiRyhma(ByVal vOikeusTaso As Short, ByVal vYleSAKayttajat_ID As String, ByVal vYleProjektiRyhma_ID As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim vDau As New Text.StringBuilder
        vDau.Append("INSERT INTO YleSAKayttajatProjektiRyhma SELECT ")
        vDau.Append("<INSERTID> AS ID, ")
        vDau.Append(SBWebYle.YLEFormatSQLS(vYleSAKayttajat_ID) + " AS YleSAKayttajat_ID, ")
        vDau.Append(SBWebYle.YLEFormatSQLS(vYleProjektiRyhma_ID) + " AS YleProjektiRyhma_ID, ")
        vDau.Append(SBWebYle.YLEFormatSQLN(vOikeusTaso) + " AS OikeusTaso ")
        Dim lvID As Integer
        ' Builds the same positional INSERT ... SELECT with the <INSERTID> token as the instance
        ' method. It passes the table and key column so SBDB can supply the ID; lvID is handed in
        ' as the last argument.
        Dim loDbResult = SBDB.SQLExecuteInsertID(vDau.ToString, "YleSAKayttajatProjektiRyhma", "ID", lvID, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Deletes the single link row whose ID matches vID, using the caller's connection.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatProjektiRyhma(ByVal vID As Integer, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim loDbResult = SBDB.SQLExecute("DELETE FROM YleSAKayttajatProjektiRyhma WHERE ID = " + SBWebYle.YLEFormatSQLN(vID), voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function

    ''' <summary>
    ''' Instance version of the ID delete. The initial True is overwritten in both branches, so the
    ''' result depends only on the SQLExecute return value.
    ''' </summary>
    Public Function DeleteYleSAKayttajatProjektiRyhma(ByVal vID As Integer) As Boolean
        DeleteYleSAKayttajatProjektiRyhma = True
        Dim vCode As String = "DELETE FROM YleSAKayttajatProjektiRyhma WHERE ID = " + SBWebYle.YLEFormatSQLN(vID)
        If proApp.DB.SQLExecute(vCode.ToString) <> -1 Then
            DeleteYleSAKayttajatProjektiRyhma = True
        Else
            DeleteYleSAKayttajatProjektiRyhma = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
    End Function

    ''' <summary>
    ''' vWhere is the condition text without a keyword, as DeleteLoginFromTCMTables passes it, for
    ''' example "YleSAKayttajat_ID = &lt;quoted id&gt;". YLEYhdistaMJ joins it onto the DELETE.
    ''' Unlike DeleteYleSAKayttajatTavoiteWithWhereClause, there is no blank-condition check here,
    ''' so what runs for an empty vWhere is decided by YLEYhdistaMJ.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatProjektiRyhma(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM YleSAKayttajatProjektiRyhma "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function

    ''' <summary>
    ''' Same where-clause delete pattern, applied to the ...Tav table. DeleteLoginFromTCMTables and
    ''' DeleteTavProjectRights both call it.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatProjektiRyhmaTav(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM YleSAKayttajatProjektiRyhmaTav "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function

    ''' <summary>
    ''' Where-clause delete for YleSAKayttajatNimikkeistoTav, with no blank-condition check.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatNimikkeistoTav(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM YleSAKayttajatNimikkeistoTav "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Where-clause delete for YleSAKayttajatNimikkeisto. DeleteLoginFromTCMTables uses it with the
    ''' same YleSAKayttajat_ID condition as the other user tables.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatNimikkeisto(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM YleSAKayttajatNimikkeisto "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function

    ''' <summary>
    ''' Unlike the other inserts, the key vID is a caller-supplied string, so insert first counts
    ''' rows with that ID. If one exists, lbOk turns False, nothing executes, and the function still
    ''' returns True with no error set. A duplicate insert is therefore silently skipped.
    ''' </summary>
    Public Function UpdateYleSAKayttajatTavoite(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByVal vID As String, ByVal vkayttajaNimi As String, ByVal vOikeudet As Integer, ByVal vSalasana As String, ByVal vViimeinenProjektiAlakohdeID As Object, ByVal vRyhma As Boolean, ByVal vViimeinenProjektiAlakohdeIDTAV As Object) As Boolean
        Dim vDau As New Text.StringBuilder
        Dim lcSQLCommand As String
        Dim lbOk As Boolean = True
        ' True is the result for the skipped duplicate insert. Only a failed SQLExecute turns it
        ' to False.
        UpdateYleSAKayttajatTavoite = True
        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                lcSQLCommand = "SELECT COUNT(*) AS LKM FROM YleSAKayttajatTavoite WHERE ID = " + SBWebYle.YLEFormatSQLS(vID)
                ' The count comes back under the alias LKM. It is normalised by YLEFormatN before
                ' CInt: for example, LKM 1 gives 1 <> 0, so lbOk is False and the INSERT built in
                ' the Else branch is never run.
                If CInt(SBWebYle.YLEFormatN(proApp.DB.ReadOneValueFromSQLQuery(lcSQLCommand, "LKM"))) <> 0 Then
                    lbOk = False
                Else
                    ' Positional INSERT ... SELECT: the seven expressions must stay in the table's
                    ' column order, including the trailing ViimeinenProjektiAlakohdeIDTav.
                    vDau.Append("INSERT INTO YleSAKayttajatTavoite SELECT ")
                    vDau.Append(SBWebYle.YLEFormatSQLS(vID) + " AS ID, ")
                    vDau.Append(SBWebYle.YLEFormatSQLS(vkayttajaNimi) + " AS kayttajaNimi, ")
                    vDau.Append(SBWebYle.YLEFormatSQLN(vOikeudet) + " AS oikeudet, ")
                    vDau.Append(SBWebYle.YLEFormatSQLS(vSalasana) + " AS salasana, ")
                    ' The two project-item IDs are Object so the caller can pass an empty or null
                    ' value. When YLEOnkoArvoTyhjaTaiNull says the value is empty, a literal SQL
                    ' Null is written instead of a formatted number.
                    If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeID) Then
                        vDau.Append(SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeID) + " AS ViimeinenProjektiAlakohdeID, ")
                    Else
                        vDau.Append("Null AS ViimeinenProjektiAlakohdeID, ")
                    End If
                    ' CStr turns the output of YLEFormatSQLTF into text before it is concatenated
                    ' into the statement.
                    vDau.Append(CStr(SBWebYle.YLEFormatSQLTF(vRyhma)) + " AS Ryhma, ")
                    If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeIDTAV) Then
                        vDau.Append(SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeIDTAV) + " AS ViimeinenProjektiAlakohdeIDTav ")
                    Else
                        vDau.Append("Null AS ViimeinenProjektiAlakohdeIDTav ")
                    End If
                End If

            ' The update always overwrites every column, including salasana and both nullable IDs.
            ' An empty value clears a column to Null rather than leaving it unchanged.
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vDau.Append("UPDATE YleSAKayttajatTavoite SET ")
                vDau.Append("kayttajaNimi = " + SBWebYle.YLEFormatSQLS(vkayttajaNimi))
                vDau.Append(", oikeudet = " + SBWebYle.YLEFormatSQLN(vOikeudet))
                vDau.Append(", salasana = " + SBWebYle.YLEFormatSQLS(vSalasana))
                If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeID) Then
                    vDau.Append(", ViimeinenProjektiAlakohdeID = " + SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeID))
                Else
                    vDau.Append(", ViimeinenProjektiAlakohdeID = Null")
                End If
                vDau.Append(", Ryhma = " + CStr(SBWebYle.YLEFormatSQLTF(vRyhma)))
                If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeIDTAV) Then
                    vDau.Append(", ViimeinenProjektiAlakohdeIDTav = " + SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeIDTAV))
                Else
                    vDau.Append(", ViimeinenProjektiAlakohdeIDTav = Null")
                End If
                vDau.Append(" WHERE ID = " + SBWebYle.YLEFormatSQLS(vID))
        End Select
        ' Only the duplicate check can clear lbOk, so the update branch always reaches SQLExecute.
        If lbOk Then
            If proApp.DB.SQLExecute(vDau.ToString) <> -1 Then
                UpdateYleSAKayttajatTavoite = True
            Else
                UpdateYleSAKayttajatTavoite = False
                SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
            End If

        End If

        vDau = Nothing
    End Function

    ''' <summary>
    ''' Same column handling as UpdateYleSAKayttajatTavoite, minus the duplicate check and the
    ''' ...IDTav column. Here a duplicate-key insert reaches the database, and its failure is
    ''' reported as False with SBErr set.
    ''' </summary>
    Public Function UpdateYleSAKayttajat(ByVal vOperation As SBWebYleTyypit.pnuDataBaseOperation, ByVal vID As String, ByVal vkayttajaNimi As String, ByVal vOikeudet As Integer, ByVal vSalasana As String, ByVal vViimeinenProjektiAlakohdeID As Object, ByVal vRyhma As Boolean) As Boolean
        Dim vDau As New Text.StringBuilder
        UpdateYleSAKayttajat = True
        Select Case vOperation
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationInsert
                ' Positional INSERT: the six selected expressions must follow YleSAKayttajat's
                ' column order.
                vDau.Append("INSERT INTO YleSAKayttajat SELECT ")
                vDau.Append(SBWebYle.YLEFormatSQLS(vID) + " AS ID, ")
                vDau.Append(SBWebYle.YLEFormatSQLS(vkayttajaNimi) + " AS kayttajaNimi, ")
                vDau.Append(SBWebYle.YLEFormatSQLN(vOikeudet) + " AS oikeudet, ")
                vDau.Append(SBWebYle.YLEFormatSQLS(vSalasana) + " AS salasana, ")
                If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeID) Then
                    vDau.Append(SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeID) + " AS ViimeinenProjektiAlakohdeID, ")
                Else
                    vDau.Append("Null AS ViimeinenProjektiAlakohdeID, ")
                End If
                vDau.Append(CStr(SBWebYle.YLEFormatSQLTF(vRyhma)) + " AS Ryhma ")
            Case SBWebYleTyypit.pnuDataBaseOperation.pniDataBaseOperationUpdate
                vDau.Append("UPDATE YleSAKayttajat SET ")
                vDau.Append("kayttajaNimi = " + SBWebYle.YLEFormatSQLS(vkayttajaNimi))
                vDau.Append(", oikeudet = " + SBWebYle.YLEFormatSQLN(vOikeudet))
                vDau.Append(", salasana = " + SBWebYle.YLEFormatSQLS(vSalasana))
                If Not SBWebYle.YLEOnkoArvoTyhjaTaiNull(vViimeinenProjektiAlakohdeID) Then
                    vDau.Append(", ViimeinenProjektiAlakohdeID = " + SBWebYle.YLEFormatSQLN(vViimeinenProjektiAlakohdeID))
                Else
                    vDau.Append(", ViimeinenProjektiAlakohdeID = Null")
                End If
                vDau.Append(", Ryhma = " + CStr(SBWebYle.YLEFormatSQLTF(vRyhma)))
                vDau.Append(" WHERE ID = " + SBWebYle.YLEFormatSQLS(vID))
        End Select
        ' Runs whatever vDau holds. Success is any return other than -1.
        If proApp.DB.SQLExecute(vDau.ToString) <> -1 Then
            UpdateYleSAKayttajat = True
        Else
            UpdateYleSAKayttajat = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
        vDau = Nothing
    End Function

    ''' <summary>
    ''' Deletes one user row by its string ID, quoted through YLEFormatSQLS. Related rows in other
    ''' tables are not touched here; DeleteLoginFromTCMTables handles those.
    ''' </summary>
    Public Function DeleteYleSAKayttajat(ByVal vID As String) As Boolean
        DeleteYleSAKayttajat = True
        Dim vCode As String
        vCode = "DELETE FROM YleSAKayttajat WHERE ID = " + SBWebYle.YLEFormatSQLS(vID)
        If proApp.DB.SQLExecute(vCode.ToString) <> -1 Then
            DeleteYleSAKayttajat = True
        Else
            DeleteYleSAKayttajat = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function

    ''' <summary>
    ''' Instance where-clause delete on YleSAKayttajat. vWhere is joined by YLEYhdistaMJ with no
    ''' blank check in this method.
    ''' </summary>
    Public Function DeleteYleSAKayttajatWithWhereClause(ByVal vWhere As String) As Boolean
        DeleteYleSAKayttajatWithWhereClause = True
        Dim vCode As String
        vCode = "DELETE FROM YleSAKayttajat "
        vCode = SBWebYle.YLEYhdistaMJ(vCode, vWhere)
        If proApp.DB.SQLExecute(vCode.ToString) <> -1 Then
            DeleteYleSAKayttajatWithWhereClause = True
        Else
            DeleteYleSAKayttajatWithWhereClause = False
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If

    End Function
    ''' <summary>
    ''' A blank or whitespace-only vWhere returns an error-free result without running anything, so
    ''' this method never issues an unconditioned DELETE on YleSAKayttajatTavoite.
    ''' </summary>
    Public Shared Function DeleteYleSAKayttajatTavoiteWithWhereClause(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        If Len(Trim(vWhere)) = 0 Then
            Return loResult
        End If
        Dim lcSQLCommand As String = "DELETE FROM YleSAKayttajatTavoite "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function


    ''' <summary>
    ''' Where-clause delete for ProjektiSuojaus on the caller's connection, with no blank-condition
    ''' check.
    ''' </summary>
    Public Shared Function DeleteProjektiSuojaus(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM ProjektiSuojaus "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Where-clause delete for ProjektiSuojausTavoite. DeleteTavProjectRights passes it IN(...)
    ''' conditions on YleSAKayttajatTavoite_ID.
    ''' </summary>
    Public Shared Function DeleteProjektiSuojausTavoite(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM ProjektiSuojausTavoite "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Where-clause delete for ProjektiSuojausRaportointi, built the same way as the
    ''' ProjektiSuojausTavoite delete.
    ''' </summary>
    Public Shared Function DeleteProjektiSuojausRaportointi(ByVal vWhere As String, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loResult = New SBFunctionErrorResult()
        Dim lcSQLCommand As String = "DELETE FROM ProjektiSuojausRaportointi "
        lcSQLCommand = SBWebYle.YLEYhdistaMJ(lcSQLCommand, vWhere)
        Dim loDbResult = SBDB.SQLExecute(lcSQLCommand, voConnection)
        If loDbResult.HasError() Then
            loResult.SBErr.SetError(loDbResult.SBErr)
        End If
        loDbResult = Nothing
        Return loResult

    End Function
    ''' <summary>
    ''' Builds SELECT * with an optional condition and ordering. The third YLEYhdistaMJ argument
    ''' supplies " ORDER BY " as the joining keyword for vOrderBy. The returned SqlDataReader holds
    ''' its connection busy until the caller closes it. On failure the result is Nothing and SBErr
    ''' is set.
    ''' </summary>
    Public Function ReturnYleSAKayttajatDataReader(ByVal vWhere As String, ByVal vOrderBy As String) As SqlDataReader
        Dim vCode As String = "SELECT * FROM YleSAKayttajat"
        vCode = SBWebYle.YLEYhdistaMJ(vCode, vWhere)
        vCode = SBWebYle.YLEYhdistaMJ(vCode, vOrderBy, " ORDER BY ")
        ReturnYleSAKayttajatDataReader = proApp.DB.FillDataReader(vCode)
        If IsNothing(ReturnYleSAKayttajatDataReader) Then
            SBErr.AsetaVirhe(proApp.DB.SBErr.VirheNro, proApp.DB.SBErr.Virheteksti)
        End If
    End Function

    ''' <summary>
    ''' Removes one login's rows from the related tables in a fixed order. Each step runs only if
    ''' the previous result has no error, and loRes is replaced by each step's result, so the first
    ''' failure stops the chain and is what the caller gets. No transaction is opened here, so rows
    ''' deleted by earlier steps stay deleted when a later step fails.
    ''' </summary>
    Public Shared Function DeleteLoginFromTCMTables(ByVal vID As String, ByVal vDeleteFromTav As Boolean, ByVal voConnection As SqlConnection) As SBFunctionErrorResult

        Dim loRes = New SBFunctionErrorResult
        ' The single quoted condition is reused for every table keyed by a YleSAKayttajat_ID
        ' column.
        Dim lcWhere As String = "YleSAKayttajat_ID = " + SBFormat.BusToSQL_S_DB(vID)

        loRes = DeleteYleSAKayttajatProjektiRyhma(lcWhere, voConnection)

        If Not loRes.HasError() Then
            loRes = DeleteProjektiSuojaus(lcWhere, voConnection)
        End If
        If Not loRes.HasError() Then
            loRes = DeleteYleSAKayttajatNimikkeisto(lcWhere, voConnection) ' Myös nimikkeisto-oikeudet poistetaan
        End If
        ' The ...Tav and Tavoite tables are cleared only when vDeleteFromTav is True; otherwise
        ' the method returns after the three base tables.
        If vDeleteFromTav Then
            If Not loRes.HasError() Then
                ' Tavoitetaulusta kyllä samalla userID, vaikka parametri onkin YleSAKayttajat_ID
                loRes = DeleteYleSAKayttajatTavoiteWithWhereClause("ID = " + SBFormat.BusToSQL_S_DB(vID), voConnection)
            End If
            If Not loRes.HasError() Then
                loRes = DeleteYleSAKayttajatProjektiRyhmaTav(lcWhere, voConnection)
            End If
            If Not loRes.HasError() Then
                loRes = DeleteYleSAKayttajatNimikkeistoTav(lcWhere, voConnection)
            End If
            If Not loRes.HasError() Then
                ' These two tables link by YleSAKayttajatTavoite_ID, so the same vID is matched
                ' against that column instead of lcWhere.
                loRes = DeleteProjektiSuojausTavoite("YleSAKayttajatTavoite_ID = " + SBFormat.BusToSQL_S_DB(vID), voConnection)
            End If
            If Not loRes.HasError() Then
                loRes = DeleteProjektiSuojausRaportointi("YleSAKayttajatTavoite_ID = " + SBFormat.BusToSQL_S_DB(vID), voConnection)
            End If
        End If
        Return loRes

    End Function

    ''' <summary>
    ''' vYleSAKayttajatTavWhere is placed verbatim inside IN(...), so it must already be a list of
    ''' quoted IDs or a subquery. A blank value returns an error-free result with nothing deleted. A
    ''' blank vYleProjectGroup_ID means all project groups. For example, "'a','b'" with group G1
    ''' deletes only those users' G1 rows.
    ''' </summary>
    Public Shared Function DeleteTavProjectRights(ByVal vYleSAKayttajatTavWhere As String, ByVal vYleProjectGroup_ID As String, ByVal voConnection As SqlConnection, ByVal vForceDeleteProjektiSuojausRaportointi As Boolean) As SBFunctionErrorResult

        Dim loRes = New SBFunctionErrorResult()
        If Len(Trim(vYleSAKayttajatTavWhere)) = 0 Then
            Return loRes
        End If
        ' YleSAKayttajatProjektiRyhmaTav
        If Not loRes.HasError() Then
            Dim lvSQL As New Text.StringBuilder
            ' Column names are table-qualified so the same text works when
            ' DeleteYleSAKayttajatProjektiRyhmaTav joins it onto its DELETE.
            lvSQL.Append(" YleSAKayttajatProjektiRyhmaTav.YleSAKayttajat_ID IN(" & vYleSAKayttajatTavWhere & ")")
            If Len(Trim(vYleProjectGroup_ID)) <> 0 Then
                lvSQL.Append(" AND YleSAKayttajatProjektiRyhmaTav.YleProjektiRyhma_ID = " & SBFormat.BusToSQL_S_DB(vYleProjectGroup_ID))
            End If
            loRes = DeleteYleSAKayttajatProjektiRyhmaTav(lvSQL.ToString, voConnection)
            lvSQL = Nothing
        End If
        ' ProjektiSuojausTavoite
        If Not loRes.HasError() Then
            Dim lvSQL As New Text.StringBuilder
            lvSQL.Append(" ProjektiSuojausTavoite.YleSAKayttajatTavoite_ID IN(" & vYleSAKayttajatTavWhere & ")")
            If Len(Trim(vYleProjectGroup_ID)) <> 0 Then
                ' ProjektiSuojausTavoite has no group column, so the group filter goes through a
                ' correlated subquery on Projekti that keeps only projects whose
                ' YleProjektiRyhma_ID matches.
                lvSQL.Append(" AND ProjektiSuojausTavoite.Projekti_ID IN(")
                lvSQL.Append("SELECT ID FROM Projekti WHERE Projekti.ID = ProjektiSuojausTavoite.Projekti_ID ")
                lvSQL.Append(" AND Projekti.YleProjektiRyhma_ID = " & SBFormat.BusToSQL_S_DB(vYleProjectGroup_ID) & ")")
            End If
            loRes = DeleteProjektiSuojausTavoite(lvSQL.ToString, voConnection)
            lvSQL = Nothing
        End If

        ' ProjektiSuojausRaportointi
        If Not loRes.HasError() Then

            ' Defaults to False. If the setting cannot be read, it stays False, so nothing is
            ' deleted from ProjektiSuojausRaportointi, and the settings error is returned in
            ' loRes.
            Dim lvDeleteProjektiSuojausRaportointi As Boolean
            ' The caller's force flag bypasses the settings lookup entirely.
            If vForceDeleteProjektiSuojausRaportointi Then
                lvDeleteProjektiSuojausRaportointi = True
            Else
                ' Jos laskentakoneella käytetään projektitason oikeuksia, niin oikeudet on haettava katsotanko
                ' Eli tällä "aviolla" ne poistetaan vain jos arvo on false
                Dim loSettRes = ciSettings.GetUseProjectLevelRightInCC(voConnection)
                If Not loSettRes.HasError() Then
                    ' Inverts the setting: rows are deleted only when GetUseProjectLevelRightInCC
                    ' returns False.
                    lvDeleteProjektiSuojausRaportointi = Not loSettRes.ReturnValue
                Else
                    ' Records the settings error on loRes, so the caller sees a failure even
                    ' though the earlier deletes in this method already ran.
                    loRes.SBErr.SetError(loSettRes.SBErr)
                End If
                loSettRes = Nothing
            End If
            If lvDeleteProjektiSuojausRaportointi Then
                Dim lvSQL As New Text.StringBuilder
                ' Same IN(...) and optional project-group subquery shape as the
                ' ProjektiSuojausTavoite step, applied to ProjektiSuojausRaportointi.
                lvSQL.Append(" ProjektiSuojausRaportointi.YleSAKayttajatTavoite_ID IN(" & vYleSAKayttajatTavWhere & ")")
                If Len(Trim(vYleProjectGroup_ID)) <> 0 Then
                    lvSQL.Append(" AND ProjektiSuojausRaportointi.Projekti_ID IN(")
                    lvSQL.Append("SELECT ID FROM Projekti WHERE Projekti.ID = ProjektiSuojausRaportointi.Projekti_ID ")
                    lvSQL.Append(" AND Projekti.YleProjektiRyhma_ID = " & SBFormat.BusToSQL_S_DB(vYleProjectGroup_ID) & ")")
                End If
                loRes = DeleteProjektiSuojausRaportointi(lvSQL.ToString, voConnection)
                lvSQL = Nothing
            End If
        End If
        Return loRes

    End Function

End Class
End Namespace
