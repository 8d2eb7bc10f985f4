' Loads library-type data for the shared layer. It returns three things: a typed table of every
' YleNimikkeisto row, a dsECE dataset with the groups of one library and, optionally, their
' calculation rules, and a data reader over the groups with a report heading. Every result comes
' wrapped in SBFunctionResult, so callers check its error object rather than catching exceptions.
' The first and third methods run on a connection the caller owns, while the dataset method points
' its own adapters at a connection string.
Imports talnotec.db
Imports talnotec.Common.Bus

Public Class clsBLibraryType

    Public Shared Function ReturnLibraryTypeDT(ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of dsLibraryType.YleNimikkeistoDataTable)
        Dim fr As New SBFunctionResult(Of dsLibraryType.YleNimikkeistoDataTable)

        Try
            Using taLibraryType As New selranix.common.dsLibraryTypeTableAdapters.YleNimikkeistoTableAdapter
                taLibraryType.Connection = voConnection
                fr.ReturnValue = taLibraryType.GetData
            End Using
        Catch sqlex As SqlClient.SqlException
            ' SqlException is caught ahead of the general handler so that the SQL-specific
            ' SetError overload records it; in both cases ReturnValue stays unset.
            fr.SBErr.SetError(sqlex)
        Catch ex As Exception
            fr.SBErr.SetError(ex)
        End Try

        Return fr
    End Function
    Public Shared Function ReturnECEBatchDataset(ByVal vYleNimikkeisto_ID As String, ByVal vReturnRules As Boolean, ByVal vReturnRulesForYleNimikkeistoRyhma_ID As Integer, ByVal vConnectionString As String) As SBFunctionResult(Of dsECE)
        Dim fr As New SBFunctionResult(Of dsECE)
        Dim ta1 As New dsECETableAdapters.YleNimikkeistoRyhmaTableAdapter
        Dim ds As New dsECE
        Dim ta2 As New dsECETableAdapters.YleNimikkeistoRyhmaCalculationRuleTableAdapter

        Try
            ' Each adapter gets the connection string on its own connection object instead of
            ' sharing one caller-supplied connection.
            ta1.Connection.ConnectionString = vConnectionString
            ta1.Fill(ds.YleNimikkeistoRyhma, vYleNimikkeisto_ID)
            If vReturnRules Then
                ta2.Connection.ConnectionString = vConnectionString
                ' -1 means no single group, so rules are loaded for the whole library. Example:
                ' vReturnRules True with group 12 fills only group 12's rules, with -1 it fills
                ' all rules of vYleNimikkeisto_ID, and vReturnRules False leaves the rule table
                ' empty.
                If vReturnRulesForYleNimikkeistoRyhma_ID <> -1 Then
                    ta2.FillByYleNimikkeistoRyhmaID(ds.YleNimikkeistoRyhmaCalculationRule, vReturnRulesForYleNimikkeistoRyhma_ID)
                Else
                    ta2.Fill(ds.YleNimikkeistoRyhmaCalculationRule, vYleNimikkeisto_ID)
                End If
            End If
            fr.ReturnValue = ds
        Catch sqlex As SqlClient.SqlException
            fr.SBErr.SetError(sqlex)
        Catch ex As Exception
            fr.SBErr.SetError(ex)
        End Try
        ' Clearing these locals does not touch fr.ReturnValue, which still references the filled
        ' dataset.
        ta1 = Nothing
        ta2 = Nothing
        ds = Nothing
        Return fr
    End Function

    Public Overloads Shared Function ReturnYleNimikkeistoRyhmaDataReader(ByVal voConnection As SqlClient.SqlConnection, ByVal vWhere As String, ByVal vOrderBy As String) As SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim fr As New SBFunctionResult(Of SqlClient.SqlDataReader)
        Dim sql As String = ""

        ' The correlated subquery must match at most one heading per group, or SQL Server raises
        ' an error when the query runs; a group with no heading gets NULL. vWhere and vOrderBy are
        ' joined on with their keywords by YLEYhdistaMJ.
        sql = SBYle.YLEYhdistaMJ(SBYle.YLEYhdistaMJ("SELECT *, " & _
                                        "(SELECT Description FROM yleNimikkeistoRyhmaReportHeading INNER JOIN YleReportHeading " & _
                                        "ON YleNimikkeistoRyhmaReportHeading.YleReportHeading_ID = YleReportHeading.YleReportHeading_ID " & _
                                        " WHERE YleNimikkeistoRyhma_ID = YleNimikkeistoRyhma.ID) AS ReportHeading " & _
                                        " FROM YleNimikkeistoRyhma ", vWhere, " WHERE "), vOrderBy, " ORDER BY ")

        ' While the reader is open it keeps voConnection busy, so the caller has to close it.
        Return SBDB.FillDataReader(sql, voConnection)
    End Function

End Class
