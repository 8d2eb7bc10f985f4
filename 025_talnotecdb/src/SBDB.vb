Imports talnotec.Common.Bus
Imports System.Text
Imports talnotec.db.SQL
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient

''' <summary>
''' Shared helpers for SqlClient and OleDb. Most methods report errors through
''' SBFunctionResult.SBErr and do not throw. The methods in the "Exception versiot" region let
''' exceptions propagate instead. Connections are passed in and never opened or closed here, except
''' by OpenConnection and CloseConnection.
''' </summary>
Public Class SBDB

    Public Shared Sub ExecuteScriptNonQuery(ByVal conn As SqlConnection, ByVal sqlScript As String, ByVal convertTags As Generic.Dictionary(Of String, String))

        Dim query As String = String.Empty

        ' A GO is appended so the last batch runs even when the script does not end with a GO
        ' line.
        sqlScript += vbLf + "GO"

        Try

            ' Splitting on both LF and CR with RemoveEmptyEntries turns a CRLF into one break and
            ' drops blank lines. Lines made only of spaces are kept.
            For Each row As String In sqlScript.Split(New String() {vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)

                ' Only a line that is GO by itself, in any case and with surrounding spaces, ends
                ' a batch. "GO 2" or GO followed by a comment is kept as SQL text in the current
                ' batch.
                If row.ToUpperInvariant().Trim() = "GO" Then
                    If Not String.IsNullOrEmpty(query) Then
                        ' Each batch is sent as its own command with no transaction set. Batches
                        ' that have already run stay run when a later one throws, and an empty
                        ' batch between two GO lines is skipped.
                        Using cmdExecute As SqlCommand = New SqlCommand(query, conn)
                            cmdExecute.ExecuteNonQuery()
                        End Using
                    End If
                    query = String.Empty
                Else
                    ' Käy läpi muunnostagit ja korvaa ne annetuilla arvoilla
                    If Not IsNothing(convertTags) Then
                        Dim sTag As String
                        ' Tags are replaced line by line, so a tag split over two lines is not
                        ' replaced. Keys are applied in the dictionary's order, and a replacement
                        ' value that contains a later key is replaced again.
                        For Each sTag In convertTags.Keys
                            row = row.Replace(sTag, convertTags(sTag))
                        Next
                    End If
                    query += row + vbCrLf
                End If
            Next


        Catch ex As Exception
            ' This rethrows without wrapping, so the caller gets the original SqlException with
            ' its stack.
            Throw
        Finally
        End Try


    End Sub 'ExecuteScriptNonQuery

    ''' <summary>
    ''' Yrittää päivittää rivit ja lisää ne, joita päivitys ei koskenut
    ''' </summary>
    ''' <param name="voUpdateCommand"></param>
    ''' <param name="voInsertCommand"></param>
    ''' <param name="voRows">Rivit, joita yritetään päivittää ja tarvittaessa lisätään</param>
    ''' <param name="vIDTableName">Taulu, josta ID:n maksimiarvo haetaan (MAX)</param>
    ''' <param name="vIDColumnName">ID-kentän nimi</param>
    ''' <param name="voColumnMappingList">Jos halutaan käyttää adapterin Column Mapping -nimiä, muuten voi olla NULL</param>
    ''' <param name="vSetNewIDToDatatable">Asetetaanko uusi ID datatableen</param>
    ''' <returns>SBFunctionResult, jonka ReturnValue kertoo käsiteltyjen rivien lukumäärän</returns>
    ''' <remarks></remarks>
    Public Shared Function CommandExecuteUpdateOrInsert(voUpdateCommand As SqlCommand, _
                                                        voInsertCommand As SqlCommand, _
                                                        voRows As DataView, _
                                                        vIDTableName As String, _
                                                        vIDColumnName As String, _
                                                        voColumnMappingList As System.Data.Common.DataColumnMappingCollection, _
                                                        vSetNewIDToDatatable As Boolean) As SBFunctionResult(Of Int32)

        Dim loResult As SBFunctionResult(Of Int32)
        Dim loRowResult As SBFunctionResult(Of Int32)
        Dim liIDArvo As Int32 = -1
        loResult = New SBFunctionResult(Of Int32)
        ' liIDArvo is shared by all rows, so after the first ID lookup each inserted row starts at
        ' the previous ID + 1. Processing stops at the first failing row. ReturnValue then holds
        ' the rows affected before it, and earlier rows stay written.
        For Each loRow As DataRowView In voRows
            loRowResult = SBDB.CommandExecuteInsertID(voUpdateCommand, loRow.Row, vIDTableName, vIDColumnName, _
                                                      voColumnMappingList, vSetNewIDToDatatable, liIDArvo)
            Try
                If Not loRowResult.HasError Then
                    ' A zero row count means the update matched no row, so the insert command is
                    ' run for that row. ExecuteNonQuery returns -1 when the statement reports no
                    ' row count, and -1 is added to the total instead of triggering an insert.
                    If loRowResult.ReturnValue = 0 Then
                        Dim loNewResult As SBFunctionResult(Of Int32)
                        loNewResult = SBDB.CommandExecuteInsertID(voInsertCommand, loRow.Row, vIDTableName, vIDColumnName, _
                                                                  voColumnMappingList, vSetNewIDToDatatable, liIDArvo)
                        Try
                            If Not loNewResult.HasError Then
                                loResult.ReturnValue += loNewResult.ReturnValue
                            Else
                                loResult.SBErr.SetError(loNewResult.SBErr)
                                Exit For
                            End If
                        Finally
                            If TypeOf loNewResult Is IDisposable Then
                                CType(loNewResult, IDisposable).Dispose()
                            End If
                        End Try
                    Else
                        loResult.ReturnValue += loRowResult.ReturnValue
                    End If
                Else
                    loResult.SBErr.SetError(loRowResult.SBErr)
                    Exit For
                End If
            Finally
                If TypeOf loRowResult Is IDisposable Then
                    CType(loRowResult, IDisposable).Dispose()
                End If
            End Try
        Next
        Return loResult
    End Function


    ''' <summary>
    ''' Ajaa komennon jokaiselle riville ja asettaa IDCOLUMNNAME-parametrille seuraavan ID-arvon
    ''' </summary>
    ''' <param name="voCommand"></param>
    ''' <param name="voRows"></param>
    ''' <param name="vIDTableName"></param>
    ''' <param name="vIDColumnName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CommandExecuteInsertID(voCommand As SqlCommand,
                                                  voRows As DataView,
                                                  vIDTableName As String,
                                                  vIDColumnName As String,
                                                  voColumnMappingList As System.Data.Common.DataColumnMappingCollection,
                                                  vSetNewIDToDatatable As Boolean) As SBFunctionResult(Of Int32)
        Dim loResult As SBFunctionResult(Of Int32)
        Dim loRowResult As SBFunctionResult(Of Int32)
        Dim liIDArvo As Int32 = -1
        loResult = New SBFunctionResult(Of Int32)
        ' liIDArvo starts at -1, so the first row reads MAX + 1 from the table. Later rows
        ' continue from the ID the previous row got. The first error ends the loop, and the rows
        ' already run stay written.
        For Each loRow As DataRowView In voRows
            loRowResult = SBDB.CommandExecuteInsertID(voCommand, loRow.Row, vIDTableName, vIDColumnName, voColumnMappingList, vSetNewIDToDatatable, liIDArvo)
            Try
                If Not loRowResult.HasError Then
                    loResult.ReturnValue += loRowResult.ReturnValue
                Else
                    loResult.SBErr.SetError(loRowResult.SBErr)
                    Exit For
                End If
            Finally
                If TypeOf loRowResult Is IDisposable Then
                    CType(loRowResult, IDisposable).Dispose()
                End If
            End Try
        Next
        Return loResult
    End Function


    ''' <summary>
    ''' Ajaa komennon riville ja asettaa IDCOLUMNNAME-parametrille seuraavan ID-arvon
    ''' </summary>
    ''' <param name="voCommand"></param>
    ''' <param name="voRow"></param>
    ''' <param name="vIDTableName"></param>
    ''' <param name="vIDColumnName"></param>
    ''' <param name="voColumnMappingList">Jos halutaan käyttää adapteriin asetettuja Column Mapping -nimiä</param>
    ''' <param name="vSetNewIDToDatatable">Asetetaanko uusi ID riville</param>
    ''' <returns>SBFunctionResult</returns>
    ''' <remarks></remarks>
    Public Shared Function CommandExecuteInsertID(voCommand As SqlCommand,
                                                  voRow As DataRow,
                                                  vIDTableName As String,
                                                  vIDColumnName As String,
                                                  voColumnMappingList As System.Data.Common.DataColumnMappingCollection,
                                                  vSetNewIDToDatatable As Boolean,
                                                  ByRef vrIDArvo As Int32) As SBFunctionResult(Of Int32)
        Dim loResult As New SBFunctionResult(Of Int32)
        Dim liIDArvo As Integer
        Dim loIDParameter As SqlParameter = Nothing
        liIDArvo = -1
        Dim lbUeudellenyritetaan As Boolean = False
        Dim liRetryCount As Int32 = 0
        Try
            ' Parameters are matched to vIDColumnName by SourceColumn, ignoring case. Every other
            ' parameter takes its value from the row, and a SourceColumn missing from the row
            ' throws into the outer Catch. When vIDColumnName is Nothing there is no ID parameter,
            ' so the command runs once and vrIDArvo keeps its value. If several parameters match,
            ' the last one becomes loIDParameter.
            For Each loParam As SqlParameter In voCommand.Parameters
                If IsNothing(vIDColumnName) OrElse loParam.SourceColumn.ToUpper <> vIDColumnName.ToUpper Then
                    If IsNothing(voColumnMappingList) Then
                        loParam.Value = voRow(loParam.SourceColumn)
                    Else
                        loParam.Value = voRow(SBDB.GetDataSetColumnNameBySourceNameFromColumnMapping(voColumnMappingList, loParam.SourceColumn))
                    End If
                Else
                    loIDParameter = loParam
                End If
            Next
            ' The insert is retried with a fresh ID while a listed duplicate error comes back and
            ' liRetryCount is at most 100. That allows up to 101 executions: the first attempt,
            ' then 100 retries. Example: vrIDArvo = 41 tries 42. On a duplicate, MAX + 1 is read
            ' from the table, for instance 58 when MAX is 57.
            Do
                If Not IsNothing(loIDParameter) Then
                    'Ensimmäisellä yrityksellä käytetään edellistä arvoa, jos se on tiedossa
                    If liRetryCount = 0 AndAlso vrIDArvo > -1 Then
                        liIDArvo = vrIDArvo + 1
                    Else
                        ' The lookup runs on the command's connection and in the command's
                        ' transaction.
                        Dim loIDResult As SBFunctionResult(Of Int32) = SBDB.GetMaxID(vIDTableName, vIDColumnName, voCommand.Connection, voCommand.Transaction)
                        Try
                            If Not loIDResult.HasError Then
                                liIDArvo = loIDResult.ReturnValue
                            Else
                                lbUeudellenyritetaan = False
                                loResult.SBErr.SetError(loIDResult.SBErr)
                            End If
                        Finally
                            If TypeOf loIDResult Is IDisposable Then
                                CType(loIDResult, IDisposable).Dispose()
                            End If
                        End Try
                    End If
                End If
                ' A retry gets past the HasError test through lbUeudellenyritetaan, because the
                ' SqlException of the previous attempt is still recorded in loResult. A MAX lookup
                ' failure clears the flag, so the loop ends with that error.
                If Not loResult.HasError Or lbUeudellenyritetaan Then
                    Try
                        If Not IsNothing(loIDParameter) Then
                            loIDParameter.Value = liIDArvo
                        End If
                        loResult.ReturnValue = voCommand.ExecuteNonQuery
                        ' This clears errors recorded by earlier failed attempts, so a success
                        ' after retries is not reported as an error.
                        loResult.SBErr.Clear()
                        If Not IsNothing(loIDParameter) Then
                            'Jos uusi ID pitää asettaa datatableen, asetetaan se nyt
                            If vSetNewIDToDatatable Then
                                If IsNothing(voColumnMappingList) Then
                                    voRow(vIDColumnName) = liIDArvo
                                Else
                                    voRow(SBDB.GetDataSetColumnNameBySourceNameFromColumnMapping(voColumnMappingList, vIDColumnName)) = liIDArvo
                                End If
                            End If
                            ' The ID is passed back only after a successful execution. A caller
                            ' that loops over rows then starts the next row at this value + 1
                            ' without reading MAX.
                            vrIDArvo = liIDArvo
                        End If
                        lbUeudellenyritetaan = False
                    Catch ex As SqlException
                        loResult.SBErr.SetError(ex)
                        ' Any one error in the collection with a listed number makes the attempt
                        ' retryable, even if other errors come before it. If none of them is
                        ' listed, the loop stops and the exception stays recorded in SBErr.
                        For Each item As SqlError In ex.Errors
                            If item.Number = -2147217873 Or item.Number = -2146232060 Or item.Number = 2627 Then
                                lbUeudellenyritetaan = True
                                liRetryCount += 1
                                Exit For
                            Else
                                lbUeudellenyritetaan = False
                            End If
                        Next
                    Catch ex As Exception
                        loResult.SBErr.SetError(ex)
                        lbUeudellenyritetaan = False
                    End Try
                Else
                    lbUeudellenyritetaan = False
                End If
            Loop While lbUeudellenyritetaan = True And liRetryCount <= 100

        Catch ex As Exception
            loResult.SBErr.SetError(ex)
        End Try
        loIDParameter = Nothing
        Return loResult
    End Function

    ''' <summary>
    ''' Antaa lähdekentännimen perusteella datasetkentännimen
    ''' </summary>
    ''' <param name="voColumnMappingList"></param>
    ''' <param name="vSourceName">Source column nimi</param>
    ''' <returns>DataSet column nimi</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDataSetColumnNameBySourceNameFromColumnMapping(voColumnMappingList As System.Data.Common.DataColumnMappingCollection, _
                                                                             vSourceName As String) As String
        GetDataSetColumnNameBySourceNameFromColumnMapping = Nothing
        ' The first mapping whose SourceColumn matches ignoring case wins. When no mapping
        ' matches, the result is Nothing.
        For Each loColumnMapping As System.Data.Common.DataColumnMapping In voColumnMappingList
            If loColumnMapping.SourceColumn.ToUpper = vSourceName.ToUpper Then
                GetDataSetColumnNameBySourceNameFromColumnMapping = loColumnMapping.DataSetColumn
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Poistaa tietokannan nimestä muut kuin sallitut merkit
    ''' </summary>
    ''' <param name="vOrginalName">Tietokannan nimi</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function RemoveInvalidDBNameChars(ByVal vOrginalName As String) As String
        ' Only ASCII letters, digits and å ä ö Å Ä Ö are kept. Example: "my-db 1" becomes "mydb1".
        Return Regex.Replace(vOrginalName, "[^A-Za-z0-9åäöÅÄÖ]", String.Empty)
    End Function

    ''' <summary>
    ''' Poistaa UserID:stä muut kuin sallitut merkit
    ''' </summary>
    ''' <param name="vOrginalUserID">Tietokannan UserID</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function RemoveInvalidUserIDChars(ByVal vOrginalUserID As String) As String
        ' This allows the same characters as database names, plus dot and hyphen. Example:
        ' "abc.de_1" becomes "abc.de1".
        Return Regex.Replace(vOrginalUserID, "[^A-Za-z0-9åäöÅÄÖ.-]", String.Empty)
    End Function

    ''' <summary>
    ''' Tarkistaa onko salasana kunnossa
    ''' </summary>
    ''' <param name="vPassword">Salasana jota tarkistetaan</param>
    ''' <returns>True jos salasana on kelvollinen</returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidPassword(ByVal vPassword As String) As Boolean
        ' The password must be 6 to 15 characters from letters, digits and ! # % . = -. It must
        ' not be all digits, and it must not consist only of letters and ! # % = -. In practice it
        ' needs a digit or a dot. Examples: "123456" and "abcdef" fail, while "abc123" and
        ' "abc.de" pass. A Nothing argument makes Regex.IsMatch throw ArgumentNullException.
        Return Regex.IsMatch(vPassword, "(?!^[0-9]*$)(?!^[a-zA-Z!#%=-]*$)^([a-zA-Z0-9!#%.=-]{6,15})$")
    End Function


    ''' <summary>
    ''' Korvaa yhteysstringistä |USER| ja |PASSWORD| tagit todellisilla UserID:llä ja Passwordilla
    ''' </summary>
    ''' <param name="vConnectionStringTagText">Yhteysstring, jossa on |USER| ja |PASSWORD| tagit: UserID=|USER|;Password=|PASSWORD|;</param>
    ''' <param name="vUserID">UserID joka sijoitetaan |USER| tagin paikalle</param>
    ''' <param name="vPassword">Password joka sijoitetaan |PASSWORD| tagin paikalle</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GenerateConnectionString(ByVal vConnectionStringTagText As String, ByVal vUserID As String, ByVal vPassword As String) As String

        Dim lsTmpConnectionString As String

        ' Every occurrence of each tag is replaced. The values are inserted exactly as given.
        lsTmpConnectionString = vConnectionStringTagText.Replace("|USER|", vUserID)
        lsTmpConnectionString = lsTmpConnectionString.Replace("|PASSWORD|", vPassword)

        Return lsTmpConnectionString

    End Function

    ''' <summary>
    ''' Suorittaa Update, Insert ja Delete operaatiot
    ''' </summary>
    ''' <param name="vSQL">suoritettava SQL</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <returns>Päivitetyt/lisätyt/poistetut rivit</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecute(ByVal vSQL As String, _
                                      ByVal voConnection As System.Data.OleDb.OleDbConnection, _
                                      ByVal voTrans As System.Data.OleDb.OleDbTransaction) As SBFunctionResult(Of Long)

        SQLExecute = New SBFunctionResult(Of Long)

        Dim loCmd As OleDb.OleDbCommand
        Dim liReKnt As Integer

        ' The text passes through SBDBSQL.DBDAOSQLToADO before it runs.
        ' ReadOneValueFromDBWithQuery, FillDataReader and FillDataTable send vSQL unchanged, so
        ' the same text may run differently through those methods.
        vSQL = SBDBSQL.DBDAOSQLToADO(vSQL, SBConst.SBADODatabaseType.SqlServer2000)
        loCmd = New OleDb.OleDbCommand(vSQL, voConnection)
        SetTransIF(loCmd, voTrans)

        ' Errors other than the two listed codes are retried silently. Attempt 101 is the first to
        ' record the error, so a failure there costs 101 executions. ReturnValue keeps its default
        ' when every attempt fails.
        Do
            Try
                SQLExecute.ReturnValue = loCmd.ExecuteNonQuery
                liReKnt = 0
            Catch ex As OleDb.OleDbException

                ' The listed codes stop at once and are recorded, so a caller such as
                ' SQLExecuteInsertID sees them as ErrorNumber and can choose a new ID. ErrorCode 0
                ' ends the loop without recording anything.
                Select Case ex.ErrorCode
                    Case 0
                        liReKnt = 0
                        'Ok
                    Case &H80040E37, &H80131904 ' Duplicate key, tietokantavirhe
                        SQLExecute.SBErr.SetError(ex.ErrorCode, ex.Message)
                        liReKnt = 0
                    Case Else
                        'Yritetään uudelleen
                        liReKnt += 1
                        If liReKnt > 100 Then
                            SQLExecute.SBErr.SetError(ex.ErrorCode, ex.Message)
                            liReKnt = 0
                        End If
                End Select

            End Try

        Loop While liReKnt <> 0

        loCmd = Nothing
    End Function
    ''' <summary>
    ''' Suorittaa Update, Insert ja Delete operaatiot
    ''' </summary>
    ''' <param name="vSQL">suoritettava SQL</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <returns>Päivitetyt/lisätyt/poistetut rivit</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecute(ByVal vSQL As String, _
                                      ByVal voConnection As System.Data.OleDb.OleDbConnection) As SBFunctionResult(Of Long)
        Return SQLExecute(vSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Suorittaa Update, Insert ja Delete operaatiot
    ''' </summary>
    ''' <param name="vSQL">suoritettava SQL</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <returns>Päivitetyt/lisätyt/poistetut rivit</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecute(ByVal vSQL As String, _
                                      ByVal voConnection As SqlClient.SqlConnection, _
                                      ByVal voTrans As SqlClient.SqlTransaction) As SBFunctionResult(Of Long)

        SQLExecute = New SBFunctionResult(Of Long)

        Dim loCmd As SqlClient.SqlCommand
        Dim liReKnt As Integer

        ' The text is converted here as in the OleDb version. SQLExecuteExc converts too, while
        ' the reading methods do not.
        vSQL = SBDBSQL.DBDAOSQLToADO(vSQL, SBConst.SBADODatabaseType.SqlServer2000)
        loCmd = New SqlClient.SqlCommand(vSQL, voConnection)
        SetTransIF(loCmd, voTrans)

        ' As in the OleDb version, an unlisted error is retried until the 101st failure before it
        ' is recorded. A listed code ends the loop at once.
        Do
            Try
                SQLExecute.ReturnValue = loCmd.ExecuteNonQuery
                liReKnt = 0
            Catch ex As SqlClient.SqlException

                Select Case ex.ErrorCode
                    Case 0
                        liReKnt = 0
                        'Ok
                    Case &H80040E37, &H80131904 ' Duplicate key, tietokantavirhe
                        SQLExecute.SBErr.SetError(ex.ErrorCode, ex.Message)
                        liReKnt = 0
                    Case Else
                        'Yritetään uudelleen
                        liReKnt += 1
                        If liReKnt > 100 Then
                            SQLExecute.SBErr.SetError(ex.ErrorCode, ex.Message)
                            liReKnt = 0
                        End If
                End Select

            End Try

        Loop While liReKnt <> 0

        loCmd = Nothing
    End Function
    ''' <summary>
    ''' Asettaa dataadapterin komennot ajettavaksi transaktiossa
    ''' </summary>
    ''' <param name="voAdapter"></param>
    ''' <param name="voCommandCollection">Komennot, joihin transaktio asetetaan</param>
    ''' <param name="voTransaction">Transaktio</param>
    ''' <remarks></remarks>
    Public Shared Sub SetAdapterTransAction(ByVal voAdapter As SqlClient.SqlDataAdapter, _
                                            ByVal voCommandCollection As SqlClient.SqlCommand(), _
                                            ByVal voTransaction As SqlClient.SqlTransaction)

        ' With no transaction the method changes nothing, and commands keep whatever Transaction
        ' they had. The adapter's SelectCommand is not touched, so a select that must join the
        ' transaction has to be in voCommandCollection. Nothing entries in the array are skipped.
        Dim loCommand As SqlClient.SqlCommand
        'Set DataAdapters
        If Not IsNothing(voTransaction) Then
            For Each loCommand In voCommandCollection
                If Not IsNothing(loCommand) Then
                    loCommand.Transaction = voTransaction
                End If
            Next
            If Not IsNothing(voAdapter.InsertCommand) Then
                voAdapter.InsertCommand.Transaction = voTransaction
            End If
            If Not IsNothing(voAdapter.UpdateCommand) Then
                voAdapter.UpdateCommand.Transaction = voTransaction
            End If
            If Not IsNothing(voAdapter.DeleteCommand) Then
                voAdapter.DeleteCommand.Transaction = voTransaction
            End If
        End If
    End Sub
    ''' <summary>
    ''' Suorittaa Update, Insert ja Delete operaatiot
    ''' </summary>
    ''' <param name="vSQL">suoritettava SQL</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <returns>Päivitetyt/lisätyt/poistetut rivit</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecute(ByVal vSQL As String, _
                                      ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Long)
        Return SQLExecute(vSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Avaa yhteyden tietokantaan
    ''' </summary>
    ''' <param name="voConnection">Yhteys; luodaan, jos Nothing</param>
    ''' <param name="vConnectionString">Connection String</param>
    ''' <returns>True jos onnistui, muuten SBErr kertoo virheen</returns>
    ''' <remarks></remarks>
    Public Shared Function OpenConnection(ByRef voConnection As System.Data.OleDb.OleDbConnection, _
                                          ByVal vConnectionString As String) As SBFunctionResult(Of Boolean)
        OpenConnection = New SBFunctionResult(Of Boolean)

        ' The connection is created when Nothing and handed back through ByRef even when Open
        ' fails. The caller owns it from then on. ReturnValue stays False on failure.
        If IsNothing(voConnection) Then
            voConnection = New System.Data.OleDb.OleDbConnection
        End If

        Try
            ' Setting ConnectionString on a connection that is already open throws. That error
            ' ends up in SBErr.
            voConnection.ConnectionString = vConnectionString
            voConnection.Open()
            OpenConnection.ReturnValue = True

        Catch ex As System.Data.OleDb.OleDbException
            OpenConnection.SBErr.SetError(ex.ErrorCode, ex.Message, ex.GetBaseException.ToString)
        Catch ex As Exception
            OpenConnection.SBErr.SetError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Avaa yhteyden tietokantaan
    ''' </summary>
    ''' <param name="voConnection">Yhteys; luodaan, jos Nothing</param>
    ''' <param name="vConnectionString">Connection String</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function OpenConnection(ByRef voConnection As SqlClient.SqlConnection, ByVal vConnectionString As String) As SBFunctionResult(Of Boolean)

        OpenConnection = New SBFunctionResult(Of Boolean)
        ' As in the OleDb version, a created connection is returned through ByRef even if Open
        ' fails, and the caller owns it.
        If IsNothing(voConnection) Then
            voConnection = New SqlClient.SqlConnection
        End If

        Try
            voConnection.ConnectionString = vConnectionString
            voConnection.Open()
            OpenConnection.ReturnValue = True

        Catch ex As SqlClient.SqlException
            OpenConnection.SBErr.SetError(ex)
        Catch ex As Exception
            OpenConnection.SBErr.SetError(ex)
        End Try
    End Function
    ''' <summary>
    ''' Sulkee yhteyden
    ''' </summary>
    ''' <param name="voConnection">Suljettava yhteys</param>
    ''' <remarks></remarks>
    Public Shared Sub CloseConnection(ByRef voConnection As System.Data.OleDb.OleDbConnection)
        If Not IsNothing(voConnection) Then
            ' Nothing and already closed connections are ignored. The connection is closed but not
            ' disposed, and the reference is kept.
            If voConnection.State <> ConnectionState.Closed Then
                voConnection.Close()
            Else
                ' Connection not open so nothing to do
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sulkee yhteyden
    ''' </summary>
    ''' <param name="voConnection">Suljettava yhteys</param>
    ''' <remarks></remarks>
    Public Shared Sub CloseConnection(ByRef voConnection As SqlClient.SqlConnection)
        If Not IsNothing(voConnection) Then
            ' Close is called for every state other than Closed, so a Broken connection is closed
            ' as well. The object is not disposed.
            If voConnection.State <> ConnectionState.Closed Then
                voConnection.Close()
            Else
                ' Connection not open so nothing to do
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lukee yhden arvon kannasta annetun query:n avulla
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadOneValueFromDBWithQuery(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As SBFunctionResult(Of Object)

        ReadOneValueFromDBWithQuery = New SBFunctionResult(Of Object)

        Using loCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(vSQL, voConnection)
            Try
                SetTransIF(loCmd, voTrans)
                ' ExecuteScalar returns the first column of the first row. It gives Nothing when
                ' there are no rows and DBNull.Value when that value is NULL. Only the command is
                ' disposed, and the connection stays open.
                ReadOneValueFromDBWithQuery.ReturnValue = loCmd.ExecuteScalar
            Catch ex As System.Data.OleDb.OleDbException
                ReadOneValueFromDBWithQuery.SBErr.SetError(ex)
            Catch ex As Exception
                ReadOneValueFromDBWithQuery.SBErr.SetError(ex)
            End Try
        End Using

    End Function
    ''' <summary>
    ''' Lukee yhden arvon kannasta annetun query:n avulla
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadOneValueFromDBWithQuery(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As SBFunctionResult(Of Object)
        Return ReadOneValueFromDBWithQuery(vSQL, voConnection, Nothing)
    End Function


    ''' <summary>
    ''' Lukee yhden arvon kannasta annetun query:n avulla
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadOneValueFromDBWithQuery(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As SBFunctionResult(Of Object)

        ReadOneValueFromDBWithQuery = New SBFunctionResult(Of Object)

        Using loCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(vSQL, voConnection)
            Try
                SetTransIF(loCmd, voTrans)
                ' The result is Nothing for no rows and DBNull.Value for a NULL value. The
                ' connection is left as it was.
                ReadOneValueFromDBWithQuery.ReturnValue = loCmd.ExecuteScalar
            Catch ex As SqlClient.SqlException
                ReadOneValueFromDBWithQuery.SBErr.SetError(ex)
            Catch ex As Exception
                ReadOneValueFromDBWithQuery.SBErr.SetError(ex)
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Lukee yhden arvon kannasta annetun query:n avulla
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadOneValueFromDBWithQuery(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Object)
        Return ReadOneValueFromDBWithQuery(vSQL, voConnection, Nothing)
    End Function


    ''' <summary>
    ''' Lukee yhden arvon kannasta
    ''' </summary>
    ''' <param name="vTable">Taulu mistä haetaan</param>
    ''' <param name="vField">Kenttä josta arvo palautuu</param>
    ''' <param name="vWhere">ehto</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadOneValueFromDB(ByVal vTable As String, ByVal vField As String, ByVal vWhere As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Object)
        Dim lsSQL As String
        ' vWhere is required because WHERE is always appended. All three parts go into the SQL as
        ' given. No transaction is used, so on a connection with an open transaction the caller
        ' needs the transaction overload of ReadOneValueFromDBWithQuery.
        lsSQL = "SELECT " & vField & " FROM " & vTable & " WHERE " & vWhere
        ReadOneValueFromDB = ReadOneValueFromDBWithQuery(lsSQL, voConnection)
    End Function

    ''' <summary>
    ''' Luo SQL Serverille yhteysstringin
    ''' </summary>
    ''' <param name="vApplicationName">Ohjelman nimi</param>
    ''' <param name="vLogin">Yhteyden käyttäjätunnus</param>
    ''' <param name="vPassword">Yhteyden salasana</param>
    ''' <param name="vDataBase">Tietokannan nimi Initial Catalog</param>
    ''' <param name="vServer">Palvelimen nimi tai IP</param>
    ''' <param name="vWindowsSuojausKaytossa">Käytetäänkö Windows Suojausta</param>
    ''' <param name="vConnectionStringLisaMaare">Lisättävät määreet</param>
    ''' <param name="vIncludeOleDBProvider">Lisätäänkö Provider määreeksi SQLOLEDB.1</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReturnConnectionString(vApplicationName As String, _
                                                  ByVal vLogin As String, _
                                                  ByVal vPassword As String, _
                                                  ByVal vDataBase As String, _
                                                  ByVal vServer As String, _
                                                  vWindowsSuojausKaytossa As Boolean, _
                                                  vConnectionStringLisaMaare As String, _
                                                  vIncludeOleDBProvider As Boolean _
                                                  ) As String

        ReturnConnectionString = ""
        Dim lsConnectionString As New StringBuilder

        ' Len used as a condition is true for any nonzero length. Trim turns Nothing into an empty
        ' string, so Nothing and blank values both add nothing.
        If Len(Trim(vApplicationName)) Then
            lsConnectionString.Append("Application Name=" + vApplicationName + ";")
        End If
        If vIncludeOleDBProvider Then
            lsConnectionString.Append("Provider=SQLOLEDB.1;")
        End If
        ' Credentials are written only without Windows security. With it, the string ends with
        ' Integrated Security=SSPI. Example: ("App","u","p","db","srv",False,"",False) gives
        ' "Application Name=App;User ID=u;password=p;Initial Catalog=db;Data Source=srv;".
        If vWindowsSuojausKaytossa = False Then
            lsConnectionString.Append("User ID=" + vLogin + ";")
            lsConnectionString.Append("password=" + vPassword + ";")
        End If
        lsConnectionString.Append("Initial Catalog=" + vDataBase + ";")
        lsConnectionString.Append("Data Source=" + vServer + ";")
        ' The extra attributes are appended as given, after the server and before Integrated
        ' Security.
        If Len(Trim(vConnectionStringLisaMaare)) Then
            lsConnectionString.Append(vConnectionStringLisaMaare + ";")
        End If
        If vWindowsSuojausKaytossa Then
            lsConnectionString.Append("Integrated Security=SSPI;")
        End If
        ReturnConnectionString = lsConnectionString.ToString
        lsConnectionString = Nothing

        Return ReturnConnectionString
    End Function

    ''' <summary>
    ''' Suorittaa kyselyn ja palauttaa datareaderin
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <remarks></remarks>
    Public Shared Function FillDataReader(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As Common.Bus.SBFunctionResult(Of System.Data.OleDb.OleDbDataReader)

        FillDataReader = New SBFunctionResult(Of OleDb.OleDbDataReader)

        Using loCmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(vSQL, voConnection)
            Try
                SetTransIF(loCmd, voTrans)

                ' The caller owns the returned reader and must close it. While it is open the
                ' connection cannot run another command.
                FillDataReader.ReturnValue = loCmd.ExecuteReader
            Catch ex As OleDb.OleDbException
                FillDataReader.SBErr.SetError(ex.ErrorCode, ex.Message, ex.GetBaseException.ToString)
            Catch ex As Exception
                FillDataReader.SBErr.SetError(ex)
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Suorittaa kyselyn ja palauttaa datareaderin
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <remarks></remarks>
    Public Shared Function FillDataReader(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As Common.Bus.SBFunctionResult(Of System.Data.OleDb.OleDbDataReader)
        Return FillDataReader(vSQL, voConnection, Nothing)
    End Function
    ''' <summary>
    ''' Suorittaa kyselyn ja palauttaa datareaderin
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <remarks></remarks>
    Public Shared Function FillDataReader(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As Common.Bus.SBFunctionResult(Of System.Data.SqlClient.SqlDataReader)

        FillDataReader = New SBFunctionResult(Of SqlClient.SqlDataReader)

        Using loCmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)
            Try
                SetTransIF(loCmd, voTrans)

                ' The caller owns the returned SqlDataReader and must close it. Until then the
                ' connection cannot run another command unless MARS is enabled in the connection
                ' string.
                FillDataReader.ReturnValue = loCmd.ExecuteReader
            Catch ex As SqlClient.SqlException
                FillDataReader.SBErr.SetError(ex.ErrorCode, ex.Message, ex.GetBaseException.ToString)
            Catch ex As Exception
                FillDataReader.SBErr.SetError(ex)
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Suorittaa kyselyn ja palauttaa datareaderin
    ''' </summary>
    ''' <param name="vSQL">Suoritettava kysely</param>
    ''' <remarks></remarks>
    Public Shared Function FillDataReader(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection) As Common.Bus.SBFunctionResult(Of System.Data.SqlClient.SqlDataReader)
        Return FillDataReader(vSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Fill a datatable with rows from a database
    ''' </summary>
    ''' <param name="voDataTable">The datatable to be filled</param>
    ''' <param name="vSQL">The SQL to select  records to be placed in the datatable</param>    
    ''' <returns>Status</returns>
    ''' <remarks></remarks>
    Public Shared Function FillDataTable(ByRef voDataTable As System.Data.DataTable, ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As Common.Bus.SBFunctionResult(Of Integer)

        FillDataTable = New SBFunctionResult(Of Integer)

        Using adapter As System.Data.OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(vSQL, voConnection)
            Try
                Dim loCmd As OleDb.OleDbCommand = adapter.SelectCommand
                SetTransIF(loCmd, voTrans)
                adapter.SelectCommand = loCmd
                ' Fill appends to the given table and returns the number of rows added. A closed
                ' connection is opened and closed again by Fill, and an open connection stays
                ' open.
                FillDataTable.ReturnValue = adapter.Fill(voDataTable)

            Catch ex As System.Data.OleDb.OleDbException
                FillDataTable.SBErr.SetError(ex)
            Catch ex As Exception
                FillDataTable.SBErr.SetError(ex)
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Fill a datatable with rows from a database
    ''' </summary>
    ''' <param name="voDataTable">The datatable to be filled</param>
    ''' <param name="vSQL">The SQL to select  records to be placed in the datatable</param>    
    ''' <returns>Status</returns>
    ''' <remarks></remarks>
    Public Shared Function FillDataTable(ByRef voDataTable As System.Data.DataTable, ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As Common.Bus.SBFunctionResult(Of Integer)
        Return FillDataTable(voDataTable, vSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Selects a records from the database into a DataTable 
    ''' </summary>
    ''' <param name="vSQL">The SQL to execute to generate the DataTable</param>
    ''' <returns>The DataTable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDataTable(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As Common.Bus.SBFunctionResult(Of System.Data.DataTable)

        ' A fresh table is filled on each call. ReturnValue stays Nothing when filling fails.
        Dim loDataTable As New DataTable
        GetDataTable = New SBFunctionResult(Of DataTable)
        Dim loResult As SBFunctionResult(Of Integer) = FillDataTable(loDataTable, vSQL, voConnection, voTrans)
        If Not loResult.HasError Then
            GetDataTable.ReturnValue = loDataTable
        Else
            GetDataTable.SBErr.SetError(loResult.SBErr)
        End If

    End Function

    ''' <summary>
    ''' Selects a records from the database into a DataTable 
    ''' </summary>
    ''' <param name="vSQL">The SQL to execute to generate the DataTable</param>
    ''' <returns>The DataTable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDataTable(ByVal vSQL As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As Common.Bus.SBFunctionResult(Of System.Data.DataTable)

        Return GetDataTable(vSQL, voConnection, Nothing)

    End Function

    ''' <summary>
    ''' Fill a datatable with rows from a database
    ''' </summary>
    ''' <param name="voDataTable">The datatable to be filled</param>
    ''' <param name="vSQL">The SQL to select  records to be placed in the datatable</param>    
    ''' <returns>Status</returns>
    ''' <remarks></remarks>
    Public Shared Function FillDataTable(ByRef voDataTable As System.Data.DataTable, ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As Common.Bus.SBFunctionResult(Of Integer)

        FillDataTable = New SBFunctionResult(Of Integer)

        Using adapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(vSQL, voConnection)
            Try
                Dim loCmd As SqlClient.SqlCommand = adapter.SelectCommand
                SetTransIF(loCmd, voTrans)
                adapter.SelectCommand = loCmd
                ' Fill appends rows and returns how many it added. It opens and closes the
                ' connection itself only when the connection was closed.
                FillDataTable.ReturnValue = adapter.Fill(voDataTable)

            Catch ex As SqlClient.SqlException
                FillDataTable.SBErr.SetError(ex)
            Catch ex As Exception
                FillDataTable.SBErr.SetError(ex)
            End Try
        End Using

    End Function
    ''' <summary>
    ''' Fill a datatable with rows from a database
    ''' </summary>
    ''' <param name="voDataTable">The datatable to be filled</param>
    ''' <param name="vSQL">The SQL to select  records to be placed in the datatable</param>    
    ''' <returns>Status</returns>
    ''' <remarks></remarks>
    Public Shared Function FillDataTable(ByRef voDataTable As System.Data.DataTable, ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection) As Common.Bus.SBFunctionResult(Of Integer)
        Return FillDataTable(voDataTable, vSQL, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Selects a records from the database into a DataTable 
    ''' </summary>
    ''' <param name="vSQL">The SQL to execute to generate the DataTable</param>
    ''' <returns>The DataTable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDataTable(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As Common.Bus.SBFunctionResult(Of System.Data.DataTable)

        ' A fresh table is filled on each call. On error, ReturnValue stays Nothing and the error
        ' is copied to SBErr.
        Dim loDataTable As New DataTable
        GetDataTable = New SBFunctionResult(Of DataTable)
        Dim loResult As SBFunctionResult(Of Integer) = FillDataTable(loDataTable, vSQL, voConnection, voTrans)
        If Not loResult.HasError Then
            GetDataTable.ReturnValue = loDataTable
        Else
            GetDataTable.SBErr.SetError(loResult.SBErr)
        End If

    End Function

    ''' <summary>
    ''' Selects a records from the database into a DataTable 
    ''' </summary>
    ''' <returns>The DataTable</returns>
    ''' <remarks></remarks>
    Public Shared Function GetDataTable(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection) As Common.Bus.SBFunctionResult(Of System.Data.DataTable)

        Return GetDataTable(vSQL, voConnection, Nothing)

    End Function


    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns>Lisättyjen rivien lukumäärä</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertID(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As SBFunctionResult(Of Long)
        SQLExecuteInsertID = New SBFunctionResult(Of Long)
        Dim loTmpResult As SBFunctionResult(Of Int64)
        Dim lbUeudellenyritetaan As Boolean
        Dim lsSQL As String = String.Empty
        Dim liID As Int32
        Dim liRetryCount As Int32
        liRetryCount = 0
        ' The retry rule matches the SqlClient overload. The cached vIDArvo is tried first only
        ' when it is above 0. After that each attempt asks MAX + 1 again, so IDs that other
        ' writers have taken meanwhile are stepped over. Example: vIDArvo = 10 tries 11; a
        ' duplicate follows, MAX is 14, and the next attempt uses 15.
        Do
            If Len(Trim(vIDTaulu)) Then
                If liRetryCount = 0 And vIDArvo > 0 Then
                    liID = vIDArvo + 1
                Else
                    Dim loIDResult As SBFunctionResult(Of Int32)
                    loIDResult = GetMaxID(vIDTaulu, vIDKentta, voConnection, voTrans)
                    If Not loIDResult.HasError Then
                        liID = loIDResult.ReturnValue
                    Else
                        SQLExecuteInsertID.SBErr.SetError(loIDResult.SBErr)
                        ' A failed MAX lookup ends the method without running the insert and
                        ' without changing vIDArvo.
                        Exit Do
                    End If
                    loIDResult = Nothing
                End If
                ' The SQL is rebuilt from vQuery on every attempt, so each retry carries only the
                ' new ID and no earlier substitution.
                lsSQL = SBDBSQL.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", SBFormat.BusToUi_Int(liID))
            End If
            loTmpResult = SQLExecute(lsSQL, voConnection, voTrans)
            If loTmpResult.HasError Then
                liRetryCount += 1
                ' Only the two codes that SQLExecute reports at once can trigger a retry here. Any
                ' other error has already been retried inside SQLExecute and ends this loop.
                If loTmpResult.SBErr.ErrorNumber = &H80040E37 Or loTmpResult.SBErr.ErrorNumber = &H80131904 Then
                    'Uudelleenyritys, jos duplicate key tai tietokantavirhe
                    lbUeudellenyritetaan = True
                Else
                    lbUeudellenyritetaan = False
                End If
                ' The failed result is copied only when giving up, after 101 attempts or on a code
                ' that is not retried. A retry therefore leaves no error on the returned result.
                If liRetryCount > 100 Or Not lbUeudellenyritetaan Then
                    SQLExecuteInsertID.ReturnValue = loTmpResult.ReturnValue
                    SQLExecuteInsertID.SBErr.SetError(loTmpResult.SBErr)
                End If
            Else
                'Kaikki meni hyvin.
                'Sijoitetaan IDArvo
                vIDArvo = liID
                SQLExecuteInsertID.ReturnValue = loTmpResult.ReturnValue
                lbUeudellenyritetaan = False
            End If
        Loop While lbUeudellenyritetaan = True And liRetryCount <= 100
    End Function

    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns>Lisättyjen rivien lukumäärä</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertID(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.OleDb.OleDbConnection) As SBFunctionResult(Of Long)
        Return SQLExecuteInsertID(vQuery, vIDTaulu, vIDKentta, vIDArvo, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="voTrans">Transaktio</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns>Lisättyjen rivien lukumäärä</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertID(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.SqlClient.SqlConnection, ByVal voTrans As System.Data.SqlClient.SqlTransaction) As SBFunctionResult(Of Long)
        SQLExecuteInsertID = New SBFunctionResult(Of Long)
        Dim loTmpResult As SBFunctionResult(Of Int64)
        Dim lbUeudellenyritetaan As Boolean
        Dim lsSQL As String = String.Empty
        Dim liID As Int32
        Dim liRetryCount As Int32

        liRetryCount = 0
        ' The retry rules are the same as in the OleDb overload. The cached vIDArvo is used only
        ' on the first attempt and only when above 0. Each retry reads MAX + 1 again, and at most
        ' 101 attempts are made.
        Do
            If Len(Trim(vIDTaulu)) Then
                If liRetryCount = 0 And vIDArvo > 0 Then
                    liID = vIDArvo + 1
                Else
                    Dim loIDResult As SBFunctionResult(Of Int32)
                    loIDResult = GetMaxID(vIDTaulu, vIDKentta, voConnection, voTrans)
                    If Not loIDResult.HasError Then
                        liID = loIDResult.ReturnValue
                    Else
                        SQLExecuteInsertID.SBErr.SetError(loIDResult.SBErr)
                        Exit Do
                    End If
                    loIDResult = Nothing
                End If
                lsSQL = SBDBSQL.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", SBFormat.BusToUi_Int(liID))
            End If
            loTmpResult = SQLExecute(lsSQL, voConnection, voTrans)
            If loTmpResult.HasError Then
                If loTmpResult.SBErr.ErrorNumber = &H80040E37 Or loTmpResult.SBErr.ErrorNumber = &H80131904 Then
                    'Uudelleenyritys, jos duplicate key tai tietokantavirhe
                    lbUeudellenyritetaan = True
                Else
                    lbUeudellenyritetaan = False
                End If
                liRetryCount += 1
                ' The error is copied to the returned result only when the loop gives up. A
                ' retryable failure followed by a success returns no error.
                If liRetryCount > 100 Or Not lbUeudellenyritetaan Then
                    SQLExecuteInsertID.ReturnValue = loTmpResult.ReturnValue
                    SQLExecuteInsertID.SBErr.SetError(loTmpResult.SBErr)
                End If
            Else
                'Kaikki meni hyvin.
                'Sijoitetaan IDArvo
                vIDArvo = liID
                SQLExecuteInsertID.ReturnValue = loTmpResult.ReturnValue
                lbUeudellenyritetaan = False
            End If
        Loop While lbUeudellenyritetaan = True And liRetryCount <= 100
    End Function

    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns>Lisättyjen rivien lukumäärä</returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertID(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionResult(Of Long)
        Return SQLExecuteInsertID(vQuery, vIDTaulu, vIDKentta, vIDArvo, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.OleDb.OleDbConnection, ByVal voTrans As System.Data.OleDb.OleDbTransaction) As SBFunctionResult(Of Int32)
        GetMaxID = New SBFunctionResult(Of Int32)
        Dim lsSQL As String
        Dim liMaxID As Int32
        Dim loMaxIDObj As SBFunctionResult(Of Object)

        ' The table and field names are put into the SQL as given. MAX ignores NULLs and returns
        ' NULL on an empty table, and what that becomes is up to SBFormat.RecoToBus_Int.
        lsSQL = "SELECT Max(" & vField & ") FROM " & vTable
        loMaxIDObj = ReadOneValueFromDBWithQuery(lsSQL, voConnection, voTrans)
        If Not loMaxIDObj.HasError Then
            liMaxID = SBFormat.RecoToBus_Int(loMaxIDObj.ReturnValue)
            ' The returned value is the next free ID, not the maximum. Example: MAX 57 gives 58.
            ' This addition is outside any Try, so an overflow here reaches the caller as an
            ' exception and not as SBErr.
            GetMaxID.ReturnValue = liMaxID + 1
        Else
            GetMaxID.SBErr.SetError(loMaxIDObj.SBErr)
        End If

    End Function
    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.OleDb.OleDbConnection) As SBFunctionResult(Of Int32)
        Return GetMaxID(vTable, vField, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.SqlClient.SqlConnection, ByVal voTrans As System.Data.SqlClient.SqlTransaction) As SBFunctionResult(Of Int32)
        GetMaxID = New SBFunctionResult(Of Int32)
        Dim lsSQL As String
        Dim liMaxID As Int32
        Dim loMaxIDObj As SBFunctionResult(Of Object)

        lsSQL = "SELECT Max(" & vField & ") FROM " & vTable
        loMaxIDObj = ReadOneValueFromDBWithQuery(lsSQL, voConnection, voTrans)
        If Not loMaxIDObj.HasError Then
            liMaxID = SBFormat.RecoToBus_Int(loMaxIDObj.ReturnValue)
            ' The next ID is MAX + 1, for example 57 gives 58. The addition is outside any Try, so
            ' an overflow is thrown rather than recorded.
            GetMaxID.ReturnValue = liMaxID + 1
        Else
            GetMaxID.SBErr.SetError(loMaxIDObj.SBErr)
        End If

    End Function
    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxID(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.SqlClient.SqlConnection) As SBFunctionResult(Of Int32)
        Return GetMaxID(vTable, vField, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' The transaction is assigned only when one is given. Commands built in this class start with
    ''' none, so Nothing leaves them outside any transaction.
    ''' </summary>
    Private Shared Sub SetTransIF(ByRef voCmd As System.Data.OleDb.OleDbCommand, ByVal voTrans As System.Data.OleDb.OleDbTransaction)
        If Not IsNothing(voTrans) Then
            voCmd.Transaction = voTrans
        End If
    End Sub

    Private Shared Sub SetTransIF(ByRef voCmd As SqlClient.SqlCommand, ByVal voTrans As SqlClient.SqlTransaction)
        If Not IsNothing(voTrans) Then
            voCmd.Transaction = voTrans
        End If
    End Sub

#Region "Exception versiot"
    Public Shared Function ReadOneValueFromDBWithQueryExc(ByVal vSQL As String, ByVal voConnection As System.Data.SqlClient.SqlConnection, ByVal voTrans As System.Data.SqlClient.SqlTransaction) As Object

        Using loCmd As System.Data.SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(vSQL, voConnection)
            SetTransIF(loCmd, voTrans)
            ' This is the same as ReadOneValueFromDBWithQuery, but errors are thrown to the caller
            ' rather than recorded.
            Return loCmd.ExecuteScalar

        End Using

    End Function
    Public Shared Function ReadOneValueFromDBWithQueryExc(ByVal vSQL As String, ByVal voConnection As System.Data.SqlClient.SqlConnection) As Object
        Return ReadOneValueFromDBWithQueryExc(vSQL, voConnection, Nothing)
    End Function

    Public Shared Function SQLExecuteExc(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection) As Int32
        Return SQLExecuteExc(vSQL, voConnection, Nothing)
    End Function
    Public Shared Function SQLExecuteExc(ByVal vSQL As String, ByVal voConnection As SqlClient.SqlConnection, ByVal voTrans As SqlClient.SqlTransaction) As Int32
        ' There is a single attempt and no retry loop. Any exception reaches the caller.
        vSQL = SBDBSQL.DBDAOSQLToADO(vSQL, SBConst.SBADODatabaseType.SqlServer2000)
        Using loCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(vSQL, voConnection)
            SetTransIF(loCmd, voTrans)

            Return loCmd.ExecuteNonQuery

        End Using
    End Function
    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertIDExc(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.SqlClient.SqlConnection) As Int32
        Return SQLExecuteInsertIDExc(vQuery, vIDTaulu, vIDKentta, vIDArvo, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Suorittaa Insert SQL lauseen niin että ensin haetaan seuraava ID-arvo taulusta ja sijoitetaan se SQL:ään merkkien &lt;INSERTID&gt; paikalle lainausten ulkopuolella
    ''' </summary>
    ''' <param name="vQuery">SQL lause, esim. INSERT INTO &lt;TAULU&gt; (ID, NIMI) VALUES (&lt;INSERTID&gt;, 'TEKSTI')</param>
    ''' <param name="voConnection">Tietokantayhteys</param>
    ''' <param name="vIDTaulu">Taulu josta id arvo haetaan</param>
    ''' <param name="vIDKentta">Kenttä josta arvo haetaan MAX() funktiolla</param>
    ''' <param name="vIDArvo">Palauttaa insertin yhteydessä käytetyn ID arvon</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SQLExecuteInsertIDExc(ByVal vQuery As String, ByVal vIDTaulu As String, ByVal vIDKentta As String, ByRef vIDArvo As Int32, ByVal voConnection As System.Data.SqlClient.SqlConnection, ByVal voTrans As System.Data.SqlClient.SqlTransaction) As Int32
        Dim liID As Int32
        Dim lbUeudellenyritetaan As Boolean
        Dim lsSQL As String = String.Empty
        Dim liRetryCount As Int32
        Dim liResult As Long
        liRetryCount = 0
        ' The retry rule is the same, but failures arrive as exceptions. Only SQL Server error
        ' number 2627 is retried, and any other SqlException is rethrown at once.
        Do
            If Len(Trim(vIDTaulu)) Then
                If liRetryCount = 0 And vIDArvo > 0 Then
                    liID = vIDArvo + 1
                Else
                    ' An error reading MAX propagates to the caller without a retry.
                    liID = GetMaxIDExc(vIDTaulu, vIDKentta, voConnection, voTrans)
                End If
                lsSQL = SBDBSQL.SQLVaihdaLainaustenUlkopuolisetMerkit(vQuery, "<INSERTID>", SBFormat.BusToUi_Int(liID))
            End If
            Try
                liResult = SQLExecuteExc(lsSQL, voConnection, voTrans)
                lbUeudellenyritetaan = False
            Catch ex As SqlClient.SqlException
                If ex.Number = 2627 Then
                    lbUeudellenyritetaan = True
                Else
                    lbUeudellenyritetaan = False
                End If
                liRetryCount += 1
                If liRetryCount > 100 Or Not lbUeudellenyritetaan Then
                    Throw
                End If
            Finally
                ' This runs on success, on retry and on rethrow alike, so vIDArvo always holds the
                ' last ID tried, even when the insert threw.
                vIDArvo = liID
            End Try
        Loop While lbUeudellenyritetaan = True And liRetryCount <= 100
        SQLExecuteInsertIDExc = CInt(liResult)
    End Function

    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxIDExc(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.SqlClient.SqlConnection) As Int32
        Return GetMaxIDExc(vTable, vField, voConnection, Nothing)
    End Function

    ''' <summary>
    ''' Selvittää seuraavan ID:n numeron taulussa (MAX + 1)
    ''' </summary>
    ''' <param name="vTable">Taulu josta haku tehdään</param>
    ''' <param name="vField">ID Kenttä, jolle suoritetaan Max(FIELD)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxIDExc(ByVal vTable As String, ByVal vField As String, ByVal voConnection As System.Data.SqlClient.SqlConnection, ByVal voTrans As System.Data.SqlClient.SqlTransaction) As Int32
        Dim lsSQL As String
        Dim liMaxID As Int32
        lsSQL = "SELECT Max(" & vField & ") FROM " & vTable
        liMaxID = SBFormat.RecoToBus_Int(ReadOneValueFromDBWithQueryExc(lsSQL, voConnection, voTrans))
        ' This returns MAX + 1, for example 57 gives 58. Every database error surfaces as an
        ' exception.
        GetMaxIDExc = liMaxID + 1
    End Function

#End Region


End Class
