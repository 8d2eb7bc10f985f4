' Reads, writes and deletes per-project customer field values in the AsiakasKentta table, where
' each row is keyed by Projekti_ID and the code column Tunnus. The typed public getters and
' setters each choose a value column (ArvoS for strings, ArvoN for booleans, ArvoD for dates)
' together with an SBFormat conversion, then pass the work to the private GetCustomerFieldValue or
' SetCustomerFieldValue, which build the SQL text and run it through SBDB. Setting a value updates
' the row first and inserts a new row only when no row was updated. The delete and table-read
' methods take a project WHERE fragment from the caller, add the Tunnus IN list built by
' ReturnCodeWhere, and pass any optional transaction on so that several calls can share it.
Imports System.Text
Imports talnotec.Common.Bus
Imports System.Data.SqlClient
Imports talnotec.db

Public Class clsBCustomerSettings

    Public Shared Function GetCustomerFieldStringValue(ByVal vProjectID As Integer, _
                                                       ByVal vCode As String, _
                                                       ByVal voConnection As SqlConnection, _
                                                       Optional ByVal voTransaction As SqlTransaction = Nothing) As String
        ' Reads the ArvoS column and converts the raw database value with RecoToBus_S.
        Return SBFormat.RecoToBus_S(GetCustomerFieldValue("ArvoS", vProjectID, vCode, voConnection, voTransaction))
    End Function

    Public Shared Function GetCustomerFieldBooleanValue(ByVal vProjectID As Integer, _
                                                        ByVal vCode As String, _
                                                        ByVal voConnection As SqlConnection, _
                                                        Optional ByVal voTransaction As SqlTransaction = Nothing) As Boolean
        ' Booleans are stored in the ArvoN column and converted back with RecoToBus_TF.
        Return SBFormat.RecoToBus_TF(GetCustomerFieldValue("ArvoN", vProjectID, vCode, voConnection, voTransaction))
    End Function

    Public Shared Function GetCustomerFieldDateValue(ByVal vProjectID As Integer, _
                                                     ByVal vCode As String, _
                                                     ByVal voConnection As SqlConnection, _
                                                     Optional ByVal voTransaction As SqlTransaction = Nothing) As Nullable(Of DateTime)
        ' Returns a nullable date so that a date-column value can come back as no date.
        Return SBFormat.RecoToBus_NullableDate(GetCustomerFieldValue("ArvoD", vProjectID, vCode, voConnection, voTransaction))
    End Function

    ''' <summary>
    ''' vField goes into the SELECT as a column name with no conversion; every caller in this class
    ''' passes ArvoS, ArvoN or ArvoD.
    ''' </summary>
    Private Shared Function GetCustomerFieldValue(ByVal vField As String, _
                                                  ByVal vProjectID As Integer, _
                                                  ByVal vCode As String, _
                                                  ByVal voConnection As SqlConnection, _
                                                  Optional ByVal voTransaction As SqlTransaction = Nothing) As Object
        Dim sSQL As StringBuilder

        sSQL = New StringBuilder()

        'Read value
        sSQL.Append("SELECT " & vField & " FROM AsiakasKentta ")
        sSQL.Append("WHERE Tunnus = " & SBFormat.BusToSQL_S_DB(vCode))
        sSQL.Append(" AND Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectID))

        Return SBDB.ReadOneValueFromDBWithQueryExc(sSQL.ToString, voConnection, voTransaction)
    End Function


    ''' <summary>
    ''' vValueAsSQLString must already be a formatted SQL value, as the typed setters produce it
    ''' through SBFormat; it is placed in the SQL text as given.
    ''' </summary>
    Private Shared Sub SetCustomerFieldValue(ByVal vField As String, ByVal vValueAsSQLString As String, _
                                             ByVal vProjectID As Integer, _
                                             ByVal vCode As String, _
                                             ByVal voConnection As SqlConnection, _
                                             Optional ByVal voTransaction As SqlTransaction = Nothing)
        Dim sSQL As StringBuilder
        Dim iRowCount As Integer

        'Update SQL
        sSQL = New StringBuilder()
        sSQL.Append("UPDATE AsiakasKentta SET ")
        sSQL.Append(vField & " = " & vValueAsSQLString)
        sSQL.Append(" WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectID))
        sSQL.Append(" AND Tunnus = " & SBFormat.BusToSQL_S_DB(vCode))
        iRowCount = SBDB.SQLExecuteExc(sSQL.ToString, voConnection, voTransaction)

        ' Zero updated rows means no row exists yet for this project and code. For example, the
        ' first set for a pair inserts a row, and any later set for that pair updates it.
        If iRowCount = 0 Then
            'Add new base value
            sSQL = New StringBuilder
            sSQL.Append("INSERT INTO AsiakasKentta SELECT ")
            ' The literal <INSERTID> marker stays in the SQL text for SQLExecuteInsertID, which is
            ' given the table name and the AsiakasKentta_ID column.
            sSQL.Append("<INSERTID> AS AsiakasKentta_ID, ")
            sSQL.Append(vValueAsSQLString & " AS " & vField & ",")
            sSQL.Append(SBFormat.BusToSQL_Int(vProjectID) & " AS Projekti_ID, ")
            sSQL.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Tunnus")
            SBDB.SQLExecuteInsertID(sSQL.ToString, "AsiakasKentta", "AsiakasKentta_ID", iRowCount, voConnection, voTransaction)
        End If
    End Sub

    Public Shared Sub SetCustomerFieldStringValue(ByVal vProjectID As Integer, _
                                                  ByVal vCode As String, _
                                                  ByVal vValue As String, _
                                                  ByVal voConnection As SqlConnection, _
                                                  Optional ByVal voTransaction As SqlTransaction = Nothing)
        SetCustomerFieldValue("ArvoS", SBFormat.BusToSQL_S_DB(vValue), vProjectID, vCode, voConnection, voTransaction)
    End Sub

    Public Shared Sub SetCustomerFieldBooleanValue(ByVal vProjectID As Integer, _
                                                   ByVal vCode As String, _
                                                   ByVal vValue As Boolean, _
                                                   ByVal voConnection As SqlConnection, _
                                                   Optional ByVal voTransaction As SqlTransaction = Nothing)

        ' Booleans are converted with BusToSQL_TF and stored in ArvoN, the same column the boolean
        ' getter reads.
        SetCustomerFieldValue("ArvoN", SBFormat.BusToSQL_TF(vValue), vProjectID, vCode, voConnection, voTransaction)

    End Sub

    Public Shared Sub SetCustomerFieldDateValue(ByVal vProjectID As Integer, _
                                                ByVal vCode As String, _
                                                ByVal vValue As Date, _
                                                ByVal vReturnTime As Boolean, _
                                                ByVal voConnection As SqlConnection, _
                                                Optional ByVal voTransaction As SqlTransaction = Nothing)

        ' vReturnTime is passed on to BusToSQL_Date together with the SQL Server database type.
        SetCustomerFieldValue("ArvoD", SBFormat.BusToSQL_Date(vValue, vReturnTime, enuFormatDatabasetype.eniSQLServer), vProjectID, vCode, voConnection, voTransaction)

    End Sub

    ''' <summary>
    ''' vProjectWhere is raw SQL inserted into the WHERE clause. For example, the codes A and B
    ''' delete the rows matching the project fragment AND Tunnus IN(A,B). The method returns the
    ''' count reported by SQLExecuteExc.
    ''' </summary>
    Public Shared Function DeleteCustomerFieldValues(ByVal vProjectWhere As String, _
                                                     ByVal voFields As List(Of String), _
                                                     ByVal voConnection As SqlConnection, _
                                                     Optional ByVal voTransaction As SqlTransaction = Nothing) As Integer

        Dim iCount As Integer
        Dim sWHERE As String
        Dim sWhereCode As String
        Dim sSQL As StringBuilder

        sSQL = New StringBuilder

        ' ReturnCodeWhere returns an empty string for an empty list, so this check stops the
        ' DELETE from running without a code filter; an empty list throws instead.
        If voFields.Count > 0 Then
            sWhereCode = ReturnCodeWhere(voFields)
            sWHERE = YLEYhdistaMJ(vProjectWhere, sWhereCode, " AND ")

            sSQL.Append("DELETE FROM Asiakaskentta ")
            sSQL.Append(" WHERE " & sWHERE)

            iCount = SBDB.SQLExecuteExc(sSQL.ToString, voConnection, voTransaction)
        Else
            Throw New ArgumentException("Fields cannot be empty list")
        End If

        Return iCount

    End Function

    ''' <summary>
    ''' Unlike the other methods, this one takes no transaction, so it runs on the connection alone.
    ''' </summary>
    Public Shared Function DeleteCustomerField(ByVal vProjectID As Integer, _
                                               ByVal vCode As String, _
                                               ByVal voConnection As SqlConnection) As Integer
        Dim sSQL As StringBuilder


        'Delete customer field
        sSQL = New StringBuilder
        sSQL.Append("DELETE FROM AsiakasKentta ")
        sSQL.Append(" WHERE Projekti_ID = " & SBFormat.BusToSQL_Int(vProjectID))
        sSQL.Append(" AND Tunnus = " & SBFormat.BusToSQL_S_DB(vCode))

        Return SBDB.SQLExecuteExc(sSQL.ToString, voConnection)
    End Function


    ''' <summary>
    ''' Builds Tunnus IN(...) with each code converted through BusToSQL_S_DB. An empty list gives an
    ''' empty string, and a Nothing list fails on its Count.
    ''' </summary>
    Private Shared Function ReturnCodeWhere(ByVal voFields As List(Of String)) As String
        Dim sb As StringBuilder


        Dim iCount As Integer

        Dim sReturnWHere As String = ""

        'Build WHERE for codes

        If voFields.Count > 0 Then
            sb = New StringBuilder
            sb.Append("Tunnus IN(")
            For iCount = 0 To voFields.Count - 1
                ' A comma goes before every entry except the first, so three codes give IN(a,b,c)
                ' with no trailing comma.
                If iCount <> 0 Then
                    sb.Append(",")
                End If
                sb.Append(SBFormat.BusToSQL_S_DB(voFields(iCount)))
            Next iCount
            sb.Append(")")

            sReturnWHere = sb.ToString

            sb = Nothing
        End If

        Return sReturnWHere
    End Function

    ''' <summary>
    ''' Unlike DeleteCustomerFieldValues, this method does not reject an empty voFields; the empty
    ''' code fragment is then handed straight to YLEYhdistaMJ.
    ''' </summary>
    Friend Shared Function GetCustomerFieldDataTable(
                                 ByVal vProjectWhere As String, _
                                 ByVal voFields As List(Of String), _
                                 ByVal voConnection As SqlConnection) As talnotec.Common.Bus.SBFunctionResult(Of DataTable)

        Dim oDt As New DataTable
        Dim Result As New SBFunctionResult(Of DataTable)
        Dim sSQL As String
        Dim sWhereCode As String
        Dim sWhereProject As String

        'Build where for Codes
        sWhereCode = ReturnCodeWhere(voFields)

        sWhereProject = YLEYhdistaMJ(vProjectWhere, sWhereCode, " AND ")

        'Execute SQL
        Dim sbSQL As New StringBuilder
        sbSQL.Append("SELECT Projekti_ID, Tunnus, ArvoS, ArvoN, ArvoD ")
        sbSQL.Append("FROM Asiakaskentta ")
        sbSQL.Append(" WHERE " & sWhereProject)
        sSQL = sbSQL.ToString
        ' If FillDataTable reports an error through Result.HasError, the method returns before
        ' ReturnValue is set, so callers should check the result for an error before using the
        ' table.
        If Result.HasError(SBDB.FillDataTable(oDt, sSQL, voConnection).SBErr) Then Return Result

        Result.ReturnValue = oDt
        Return Result
    End Function


End Class
