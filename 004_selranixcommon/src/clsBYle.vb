' Static data-access helpers for project groups, the YleSaannosto header table with its
' YleSaannostoRivi rows, and lookup tables keyed by a YleNimikkeisto ID. Every method works on a
' SqlConnection supplied by the caller, and the write methods also accept an optional
' SqlTransaction. Each call runs one query or command, either through a typed table adapter or as
' a SQL string built with SBFormat and run by SBDB. Failures are reported in the returned result's
' SBErr instead of being passed on, so callers must check it before reading ReturnValue, which is
' not assigned on the failure paths.
Imports System.Data.SqlClient
Imports talnotec.Common.Bus
Imports talnotec.db

Public Class clsBYle
    ''' <summary>
    ''' Returns all rows that the adapter's GetData query yields for YleProjektiRyhma. Both catch
    ''' branches record the exception the same way and leave ReturnValue unassigned.
    ''' </summary>
    Public Shared Function ReturnProjectGroupDT(voConnection As SqlConnection) As SBFunctionResult(Of dsYle.YleProjektiRyhmaDataTable)
        Dim loReturnValue As New SBFunctionResult(Of dsYle.YleProjektiRyhmaDataTable)
        Try
            Using loTA As New selranix.common.dsYleTableAdapters.YleProjektiRyhmaTableAdapter
                ' Connection is set before the query so that it runs on the caller's connection
                ' rather than on one the adapter would create itself.
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.GetData
            End Using
        Catch ex As SqlException
            loReturnValue.SBErr.SetError(ex)
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Loads the rows belonging to one YleSaannosto parent through GetDataByYleSaannosto. A parent
    ''' ID with no rows yields an empty table, not an error.
    ''' </summary>
    Public Shared Function ReturnYleSaannostoRiviDT(vYleSaannosto_ID As Integer, voConnection As SqlConnection) As SBFunctionResult(Of dsYle.YleSaannostoriviDataTable)
        Dim loReturnValue As New SBFunctionResult(Of dsYle.YleSaannostoriviDataTable)
        Try
            Using loTA As New selranix.common.dsYleTableAdapters.YleSaannostoriviTableAdapter
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.GetDataByYleSaannosto(vYleSaannosto_ID)
            End Using
        Catch ex As SqlException
            loReturnValue.SBErr.SetError(ex)
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Writes the row's editable columns back, matched by voRow.ID, through the adapter's
    ''' UpdateYleSaannostoRivi query, and returns the adapter's integer result. YleSaannosto_ID is
    ''' not passed, so this method cannot move a row to another parent.
    ''' </summary>
    Public Shared Function UpdateYleSaannostoRivi(voRow As dsYle.YleSaannostoriviRow, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionResult(Of Integer)
        Dim loReturnValue As New SBFunctionResult(Of Integer)
        Try
            ' Datatable adapterin ilmentymä
            Using loTA As New selranix.common.dsYleTableAdapters.YleSaannostoriviTableAdapter(voTransAction)
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.UpdateYleSaannostoRivi(voRow.Panoslaji, voRow.Panos,
                                                             voRow.Panosalaryhma, voRow.Koodi, voRow.Erittelykoodi, voRow.Littera,
                                                             voRow.Yksikko, SBFormat.RecoToBus_Short(voRow.Summaus),
                                                             voRow.JarjestysNro, voRow.Luokka, voRow.RakenneLuokka, voRow.RakenneKoodi,
                                                             voRow.ID)
            End Using
        Catch ex As Exception
            ' Only the general catch is present, but SqlException derives from Exception, so
            ' database errors are recorded here as well.
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Builds an INSERT ... SELECT statement from voRow's values, each turned into a SQL literal by
    ''' SBFormat. The &lt;INSERTID&gt; token is left in the text for SBDB.SQLExecuteInsertID, which
    ''' is also given the table and key column names. The ID it leaves in lnID becomes ReturnValue.
    ''' </summary>
    Public Shared Function InsertYleSaannostoRivi(voRow As dsYle.YleSaannostoriviRow, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionResult(Of Integer)
        Dim loReturnValue As New SBFunctionResult(Of Integer)
        Dim lcSQL As New Text.StringBuilder
        lcSQL.Append("INSERT INTO YleSaannostoRivi ")
        ' The aliases are only labels: INSERT ... SELECT without a column list matches columns by
        ' position. The order here must therefore follow the table's column order, from ID first
        ' to RakenneKoodi last.
        lcSQL.Append("SELECT <INSERTID> AS ID, ")
        lcSQL.Append(SBFormat.BusToSQL_Int(voRow.YleSaannosto_ID) + " AS YleSaannosto_ID, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Panoslaji) + " AS Panoslaji, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Panos) + " AS Panos, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Panosalaryhma) + " AS Panosalaryhma, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Koodi) + " AS Koodi, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Erittelykoodi) + " AS Erittelykoodi, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Littera) + " AS Littera, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Yksikko) + " AS Yksikko, ")
        lcSQL.Append(SBFormat.BusToSQL_Short(SBFormat.RecoToBus_Short(voRow.Summaus)) + " AS Summaus, ")
        lcSQL.Append(SBFormat.BusToSQL_Dbl(voRow.JarjestysNro) + " AS JarjestysNro, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.Luokka) + " AS Luokka, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.RakenneLuokka) + " AS RakenneLuokka, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(voRow.RakenneKoodi) + " AS RakenneKoodi ")

        Dim lnID As Integer
        ' HasError is given loReturnValue.SBErr to report into, and the new ID is stored only when
        ' no error is reported.
        If Not SBDB.SQLExecuteInsertID(lcSQL.ToString, "YleSaannostoRivi", "ID", lnID, voConnection, voTransAction).HasError(loReturnValue.SBErr) Then
            loReturnValue.ReturnValue = lnID
        End If
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Deletes one YleSaannostoRivi by ID through the adapter and returns its integer result. An ID
    ''' that matches nothing is not treated as an error here.
    ''' </summary>
    Public Shared Function DeleteYleSaannostoRivi(vID As Integer, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionResult(Of Integer)
        Dim loReturnValue As New SBFunctionResult(Of Integer)
        Try
            ' Datatable adapterin ilmentymä
            Using loTA As New selranix.common.dsYleTableAdapters.YleSaannostoriviTableAdapter(voTransAction)
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.DeleteYleSaannostoRivi(vID)
            End Using
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Changes only the Selite text of one YleSaannosto row. Because the result is an error-only
    ''' result, the caller cannot tell whether any row matched vID.
    ''' </summary>
    Public Shared Function UpdateYleSaannosto(vID As Integer, vDefinition As String, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionErrorResult
        Dim loReturnValue As New SBFunctionErrorResult
        Dim lcSQL As New Text.StringBuilder
        lcSQL.Append("UPDATE YleSaannosto SET ")
        lcSQL.Append("Selite = " + SBFormat.BusToSQL_S_DB(vDefinition))
        lcSQL.Append(" WHERE ID = " + SBFormat.BusToSQL_Int(vID))

        ' The Boolean from HasError is ignored; the call exists so that any failure lands in
        ' loReturnValue.SBErr.
        SBDB.SQLExecute(lcSQL.ToString, voConnection, voTransAction).HasError(loReturnValue.SBErr)
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Creates a YleSaannosto header under the given YleLitteraNimikkeisto, using the same
    ''' &lt;INSERTID&gt; mechanism as InsertYleSaannostoRivi. The returned ID is the value that rows
    ''' carry as YleSaannosto_ID.
    ''' </summary>
    Public Shared Function InsertYleSaannosto(vYleLitteraNimikkeisto_ID As Integer, vDefinition As String, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionResult(Of Integer)
        Dim loReturnValue As New SBFunctionResult(Of Integer)
        Dim lcSQL As New Text.StringBuilder
        lcSQL.Append("INSERT INTO YleSaannosto ")
        lcSQL.Append("SELECT <INSERTID> AS ID, ")
        lcSQL.Append(SBFormat.BusToSQL_Int(vYleLitteraNimikkeisto_ID) + " AS YleLitteraNimikkeisto_ID, ")
        lcSQL.Append(SBFormat.BusToSQL_S_DB(vDefinition) + " AS Selite ")

        Dim lnID As Integer
        If Not SBDB.SQLExecuteInsertID(lcSQL.ToString, "YleSaannosto", "ID", lnID, voConnection, voTransAction).HasError(loReturnValue.SBErr) Then
            loReturnValue.ReturnValue = lnID
        End If
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Removes only the header row. Nothing here deletes its YleSaannostoRivi rows, so any such
    ''' rows must be dealt with by the caller, for example with DeleteYleSaannostoRivi in the same
    ''' transaction.
    ''' </summary>
    Public Shared Function DeleteYleSaannosto(vID As Integer, voConnection As SqlConnection, Optional voTransAction As SqlTransaction = Nothing) As SBFunctionErrorResult
        Dim loReturnValue As New SBFunctionErrorResult
        Dim lcSQL As New Text.StringBuilder
        lcSQL.Append("DELETE FROM YleSaannosto ")
        lcSQL.Append(" WHERE ID = " + SBFormat.BusToSQL_Int(vID))

        SBDB.SQLExecute(lcSQL.ToString, voConnection, voTransAction).HasError(loReturnValue.SBErr)
        Return loReturnValue
    End Function
    ''' <summary>
    ''' Returns distinct YritysNumero and ID pairs of project groups. When vIsGalteDor is True,
    ''' every group is returned and the last two arguments are ignored. Otherwise a group is kept
    ''' only if one of the comma-separated IDs in vKayttajaJaNTRyhmat is linked to it with an
    ''' OikeusTaso of at least vOikeusTaso. For example, "12, 7" with vOikeusTaso 2
    ''' (pnuProjectGroupRights.enuWrite) keeps groups where user 12 or user 7 holds level 2 or 3.
    ''' </summary>
    Public Shared Function ReturnProjectGroupForUserDT(voConnection As SqlConnection, vIsGalteDor As Boolean, vKayttajaJaNTRyhmat As String, vOikeusTaso As Integer) As SBFunctionResult(Of DataTable)
        Dim loReturnValue As New SBFunctionResult(Of DataTable)
        Dim lcSQL As New Text.StringBuilder
        Dim loSQLError As SBFunctionResult(Of Integer)
        Dim loDT As New DataTable
        If vIsGalteDor Then
            lcSQL.Insert(0, "SELECT DISTINCT YleProjektiRyhma.YritysNumero, YleProjektiRyhma.ID ")
            lcSQL.Append("FROM YleProjektiRyhma ")
        Else
            ' DISTINCT collapses the duplicate rows the join produces when several of the listed
            ' IDs are linked to the same group.
            lcSQL.Insert(0, "SELECT DISTINCT YleProjektiRyhma.YritysNumero, YleProjektiRyhma.ID ")
            lcSQL.Append("FROM YleProjektiRyhma INNER JOIN YleSAKayttajatProjektiRyhma ")
            lcSQL.Append(" ON YleProjektiRyhma.ID = YleSAKayttajatProjektiRyhma.YleProjektiRyhma_ID ")
            lcSQL.Append("WHERE YleSAKayttajatProjektiRyhma.YleSAKayttajat_ID IN (")
            Dim lcIdList As String = Nothing
            ' The list is parsed and each value reformatted rather than pasted in as text. Any
            ' non-integer entry records an ArgumentException in SBErr and returns before a query
            ' is built or run.
            If Not TryBuildIdList(vKayttajaJaNTRyhmat, lcIdList) Then
                loReturnValue.SBErr.SetError(New ArgumentException("Invalid ID list.", "vKayttajaJaNTRyhmat"))
                Return loReturnValue
            End If
            lcSQL.Append(lcIdList)
            lcSQL.Append(") AND YleSAKayttajatProjektiRyhma.OikeusTaso >= ")
            lcSQL.Append(SBFormat.BusToSQL_Int(vOikeusTaso))
        End If
        ' FillDataTable decides the outcome: on success the filled table becomes ReturnValue,
        ' otherwise its SBErr is copied into the result.
        loSQLError = SBDB.FillDataTable(loDT, lcSQL.ToString, voConnection)
        If Not loSQLError.HasError Then
            loReturnValue.ReturnValue = loDT
        Else
            loReturnValue.SBErr.SetError(loSQLError.SBErr)
        End If
        ' Clearing these locals has no effect on the result, because ReturnValue already holds its
        ' own reference to the table.
        loSQLError = Nothing
        lcSQL = Nothing
        loDT = Nothing
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Splits vIdList on commas, trims each part and skips blank parts, so " 3,,4 " yields 3 and 4,
    ''' joined as a ", "-separated list. A part that is not an integer makes the function return
    ''' False without assigning rSQLList. A Nothing list counts as valid and produces an empty
    ''' string.
    ''' </summary>
    Private Shared Function TryBuildIdList(vIdList As String, ByRef rSQLList As String) As Boolean
        Dim loParts As New System.Collections.Generic.List(Of String)
        If vIdList IsNot Nothing Then
            For Each lcPart As String In vIdList.Split(","c)
                Dim lcValue As String = lcPart.Trim()
                If lcValue.Length = 0 Then Continue For
                Dim lnID As Integer
                ' Parsing with InvariantCulture keeps the result independent of the machine's
                ' regional settings. NumberStyles.Integer allows surrounding white space and a
                ' leading sign, so "-5" is accepted.
                If Not Integer.TryParse(lcValue, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lnID) Then
                    Return False
                End If
                loParts.Add(SBFormat.BusToSQL_Int(lnID))
            Next
        End If
        rSQLList = String.Join(", ", loParts)
        Return True
    End Function

    ''' <summary>
    ''' Same adapter pattern as ReturnProjectGroupDT, filtered by GetDataByYleNimikkeistoID. Unlike
    ''' the Integer IDs elsewhere in this class, the ID here is a String and is passed on unchanged.
    ''' </summary>
    Public Shared Function ReturnYleKustannuslajiByYleNimikkeistoIDDT(voConnection As SqlConnection, vYleNimikkeistoID As String) As SBFunctionResult(Of dsYle.YleKustannusLajiDataTable)
        Dim loReturnValue As New SBFunctionResult(Of dsYle.YleKustannusLajiDataTable)
        Try
            Using loTA As New selranix.common.dsYleTableAdapters.YleKustannusLajiTableAdapter
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.GetDataByYleNimikkeistoID(vYleNimikkeistoID)
            End Using
        Catch ex As SqlException
            loReturnValue.SBErr.SetError(ex)
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Loads report headings for the given YleNimikkeisto ID, with the same connection handling and
    ''' error recording as the other read methods.
    ''' </summary>
    Public Shared Function ReturnYleReportHeadingByYleNimikkeistoIDDT(voConnection As SqlConnection, vYleNimikkeistoID As String) As SBFunctionResult(Of dsYle.YleReportHeadingDataTable)
        Dim loReturnValue As New SBFunctionResult(Of dsYle.YleReportHeadingDataTable)
        Try
            Using loTA As New selranix.common.dsYleTableAdapters.YleReportHeadingTableAdapter
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.GetDataByYleNimikkeistoID(vYleNimikkeistoID)
            End Using
        Catch ex As SqlException
            loReturnValue.SBErr.SetError(ex)
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function

    ''' <summary>
    ''' Loads the YleNimikkeistoRyhma rows for the given String ID through the adapter's
    ''' GetDataYleNimikkeistoID query, recording any exception in SBErr.
    ''' </summary>
    Public Shared Function ReturnYleNimikkeistoRyhmaByYleNimikkeistoIDDT(voConnection As SqlConnection, vYleNimikkeistoID As String) As SBFunctionResult(Of dsYle.YleNimikkeistoRyhmaDataTable)
        Dim loReturnValue As New SBFunctionResult(Of dsYle.YleNimikkeistoRyhmaDataTable)
        Try
            Using loTA As New selranix.common.dsYleTableAdapters.YleNimikkeistoRyhmaTableAdapter
                loTA.Connection = voConnection
                loReturnValue.ReturnValue = loTA.GetDataYleNimikkeistoID(vYleNimikkeistoID)
            End Using
        Catch ex As SqlException
            loReturnValue.SBErr.SetError(ex)
        Catch ex As Exception
            loReturnValue.SBErr.SetError(ex)
        End Try
        Return loReturnValue
    End Function
End Class
