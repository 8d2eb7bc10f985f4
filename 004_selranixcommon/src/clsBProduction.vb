' Builds and runs SQL text for four kinds of data: the letter library table YleLitteraNimikkeisto,
' its YleLitteraRivi rows, three code lists whose rows carry a YleLitteraNimikkeisto_ID (resource,
' procurement and responsibility titles), and working-group rows tied to a letter row. Every
' statement is assembled in a StringBuilder from values passed through the SBFormat.BusToSQL
' converters and is executed by SBDB on the caller's connection. Two error styles sit side by
' side. Methods returning SBFunctionErrorResult or SBFunctionResult use the SBDB calls without the
' Exc suffix and report through SBErr. Methods returning Integer use the calls ending in Exc, have
' no Try, and let anything raised reach the caller. Only the capacity update and the working-group
' methods take an optional transaction.
Imports talnotec.db
Imports talnotec.Common.Bus
Imports System.Text

Public Class clsBProduction

#Region "ylelitteranimikkistö"

    ''' <summary>
    ''' An ID that matches no row deletes nothing, which SQL does not treat as an error; HasError is
    ''' handed fr.SBErr so the result carries the outcome.
    ''' </summary>
    Public Shared Function DeleteYleLetterLibrary(ByVal vID As Integer, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleLitteraNimikkeisto ")
        sql.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    ''' <summary>
    ''' Rewrites every column except ID. Setting vDefault True here does not clear the other
    ''' defaults; FixDefaultLetterLibraryValues does that when it is called with the same library ID
    ''' and type.
    ''' </summary>
    Public Shared Function UpdateLetterLibrary(ByVal vID As Integer, ByVal vYleNimikkeisto_ID As String, ByVal vType As Int16, ByVal vDefault As Boolean, ByVal vDefinition As String, ByVal voConnection As SqlClient.SqlConnection) As Integer
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleLitteraNimikkeisto SET ")
        sql.Append("YleNimikkeisto_ID = " & SBFormat.BusToSQL_S_DB(vYleNimikkeisto_ID))
        sql.Append(", NimikkeistoTyyppi = " & SBFormat.BusToSQL_Short(vType))
        sql.Append(", Selite = " & SBFormat.BusToSQL_S_DB(vDefinition))
        sql.Append(", Oletus = " & SBFormat.BusToSQL_TF(vDefault))
        sql.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(vID))

        Return SBDB.SQLExecuteExc(sql.ToString(), voConnection)
    End Function

    ''' <summary>
    ''' Clears Oletus on every row that shares the library ID and type, except the kept ID, whose
    ''' flag is left as it is. Example: rows 5, 7 and 9 share YleNimikkeisto_ID and type and 7 is
    ''' kept, so rows 5 and 9 get Oletus = 0 and row 7 is untouched. Row 7 must therefore already be
    ''' marked default by the preceding insert or update.
    ''' </summary>
    Public Shared Sub FixDefaultLetterLibraryValues(ByVal vKeepThisIDAsDefault As Integer, ByVal vYleNimikkeisto_ID As String, ByVal vType As Int16, ByVal voConnection As SqlClient.SqlConnection)
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleLitteraNimikkeisto SET ")
        sql.Append(" Oletus = 0")
        sql.Append(" WHERE YleNimikkeisto_ID = " & SBFormat.BusToSQL_S_DB(vYleNimikkeisto_ID))
        sql.Append(" AND NimikkeistoTyyppi = " & SBFormat.BusToSQL_Short(vType))
        sql.Append(" AND ID <> " & SBFormat.BusToSQL_Int(vKeepThisIDAsDefault))

        ' The Integer from SQLExecuteExc is discarded, and nothing here catches what it raises.
        SBDB.SQLExecuteExc(sql.ToString(), voConnection)
    End Sub

    Public Shared Function InsertLetterLibrary(ByVal vYleNimikkeisto_ID As String, ByVal vType As Int16, ByVal vDefault As Boolean, ByVal vDefinition As String, ByVal voConnection As SqlClient.SqlConnection) As Integer
        Dim sql As New StringBuilder

        ' No column list is given, so the selected values fill the table's columns by position.
        ' The AS names are labels only, and the SELECT order must follow the table's column order.
        sql.Append("INSERT INTO YleLitteraNimikkeisto SELECT ")
        ' The <INSERTID> token is sent together with the table name and key column name passed
        ' below, and the new ID comes back in vID.
        sql.Append("<INSERTID> AS ID, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vYleNimikkeisto_ID) & " AS YleNimikkeisto_ID, ")
        sql.Append(SBFormat.BusToSQL_Short(vType) & " AS NimikkeistoTyyppi, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vDefinition) & " AS Selite, ")
        sql.Append(SBFormat.BusToSQL_TF(vDefault) & " AS Oletus ")

        Dim vID As Integer
        SBDB.SQLExecuteInsertIDExc(sql.ToString(), "YleLitteraNimikkeisto", "ID", vID, voConnection)

        ' vID is set by the call when the insert succeeds. A failed insert throws instead.
        Return vID
    End Function

#End Region

#Region "ylelitteran rivit"
    ''' <summary>
    ''' Same pattern as DeleteYleLetterLibrary, applied to a single letter row.
    ''' </summary>
    Public Shared Function DeleteYleLetter(ByVal vID As Integer, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleLitteraRivi ")
        sql.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function
    ''' <summary>
    ''' Neither Kapasiteetti nor the library link is changed here; capacity is written only by
    ''' UpdateYleLetterCapacity.
    ''' </summary>
    Public Shared Function UpdateYleLetter(ByVal vID As Integer, ByVal vCode As String, ByVal vDefinition As String, ByVal vUnit As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleLitteraRivi SET ")
        sql.Append("Tunnus = " & SBFormat.BusToSQL_S_DB(vCode))
        sql.Append(", Selite = " & SBFormat.BusToSQL_S_DB(vDefinition))
        sql.Append(", Yksikko = " & SBFormat.BusToSQL_S_DB(vUnit))
        sql.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function
    ''' <summary>
    ''' voTransAction is passed through unchanged. A caller with a transaction open on voConnection
    ''' must supply it, because ADO.NET rejects commands on that connection that lack the pending
    ''' transaction.
    ''' </summary>
    Public Shared Function UpdateYleLetterCapacity(ByVal vID As Integer, ByVal vCapacity As Double, ByVal voConnection As SqlClient.SqlConnection, Optional ByVal voTransAction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleLitteraRivi SET ")
        sql.Append("Kapasiteetti = " & SBFormat.BusToSQL_Dbl(vCapacity))
        sql.Append(" WHERE ID = " & SBFormat.BusToSQL_Int(vID))

        Return SBDB.SQLExecuteExc(sql.ToString(), voConnection, voTransAction)
    End Function

    ''' <summary>
    ''' This is the non-throwing counterpart of InsertLetterLibrary. On failure ReturnValue keeps
    ''' its default of 0 and the outcome is in fr.SBErr, so 0 alone does not show whether the insert
    ''' worked.
    ''' </summary>
    Public Shared Function InsertYleLetter(ByVal vLibrary_ID As Integer, ByVal vCode As String, ByVal vDefinition As String, ByVal vUnit As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of Integer)
        Dim fr As New SBFunctionResult(Of Integer)
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO YleLitteraRivi SELECT ")
        sql.Append("<INSERTID> AS ID, ")
        ' The library ID lands by position in the row's YleLitteraNimikkeisto_ID column, which
        ' ties the new row to its library.
        sql.Append(SBFormat.BusToSQL_Int(vLibrary_ID) & " AS YleLitteraNimikkeisto_ID, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Tunnus, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vDefinition) & " AS Selite, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vUnit) & " AS Yksikko ")
        Dim vID As Integer
        If Not SBDB.SQLExecuteInsertID(sql.ToString(), "YleLitteraRivi", "ID", vID, voConnection).HasError(fr.SBErr) Then
            fr.ReturnValue = vID
        End If

        Return fr
    End Function
#End Region

#Region "YleResourceTitle"
    ''' <summary>
    ''' Rows in this table and the two that follow are keyed by a Guid, formatted by BusToSQL_Guid,
    ''' instead of an Integer ID.
    ''' </summary>
    Public Shared Function DeleteYleResourceTitle(ByVal vID As System.Guid, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleResourceTitle ")
        sql.Append(" WHERE YleResourceTitle_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    ''' <summary>
    ''' Only Code changes; the library link set at insert stays as it was.
    ''' </summary>
    Public Shared Function UpdateYleResourceTitle(ByVal vID As System.Guid, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleResourceTitle SET ")
        sql.Append("Code = " & SBFormat.BusToSQL_S_DB(vCode))
        sql.Append(" WHERE YleResourceTitle_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    ''' <summary>
    ''' Only two values are selected, and they fill the first two columns by position. No key is
    ''' returned, so a caller that needs the new row's Guid has to read it back.
    ''' </summary>
    Public Shared Function InsertYleResourceTitle(ByVal vLibrary_ID As Integer, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO YleResourceTitle SELECT ")
        sql.Append(SBFormat.BusToSQL_Int(vLibrary_ID) & " AS YleLitteraNimikkeisto_ID, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Code ")
        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)

        Return fr
    End Function
#End Region

#Region "YleProcurementType"
    ''' <summary>
    ''' Same delete-by-Guid pattern as DeleteYleResourceTitle, on YleProcurementType.
    ''' </summary>
    Public Shared Function DeleteYleProcurementType(ByVal vID As System.Guid, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleProcurementType ")
        sql.Append(" WHERE YleProcurementType_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    Public Shared Function UpdateYleProcurementType(ByVal vID As System.Guid, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleProcurementType SET ")
        sql.Append("Code = " & SBFormat.BusToSQL_S_DB(vCode))
        sql.Append(" WHERE YleProcurementType_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    ''' <summary>
    ''' Same shape as InsertYleResourceTitle, with YleProcurementType as the target table.
    ''' </summary>
    Public Shared Function InsertYleProcurementType(ByVal vLibrary_ID As Integer, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO YleProcurementType SELECT ")
        sql.Append(SBFormat.BusToSQL_Int(vLibrary_ID) & " AS YleLitteraNimikkeisto_ID, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Code ")
        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)

        Return fr
    End Function
#End Region

#Region "YleResponsibilityTitle"
    ''' <summary>
    ''' Same delete-by-Guid pattern, on YleResponsibilityTitle.
    ''' </summary>
    Public Shared Function DeleteYleResponsibilityTitle(ByVal vID As System.Guid, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleResponsibilityTitle ")
        sql.Append(" WHERE YleResponsibilityTitle_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    Public Shared Function UpdateYleResponsibilityTitle(ByVal vID As System.Guid, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleResponsibilityTitle SET ")
        sql.Append("Code = " & SBFormat.BusToSQL_S_DB(vCode))
        sql.Append(" WHERE YleResponsibilityTitle_ID = " & SBFormat.BusToSQL_Guid(vID))

        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)
        Return fr
    End Function

    ''' <summary>
    ''' Same positional two-value insert as the other code lists, and no key is returned.
    ''' </summary>
    Public Shared Function InsertYleResponsibilityTitle(ByVal vLibrary_ID As Integer, ByVal vCode As String, ByVal voConnection As SqlClient.SqlConnection) As SBFunctionErrorResult
        Dim fr As New SBFunctionErrorResult
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO YleResponsibilityTitle SELECT ")
        sql.Append(SBFormat.BusToSQL_Int(vLibrary_ID) & " AS YleLitteraNimikkeisto_ID, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vCode) & " AS Code ")
        SBDB.SQLExecute(sql.ToString(), voConnection).HasError(fr.SBErr)

        Return fr
    End Function
#End Region

    ''' <summary>
    ''' Links a letter row, keyed by an Integer, to a resource title, keyed by a Guid, and adds
    ''' amount, participant percent, working consumption and unit. The values fill columns by
    ''' position, and the Integer from SQLExecuteExc is returned as is.
    ''' </summary>
    Public Shared Function InsertYleWorkingGroup(ByVal vYleLitteraRivi_ID As Integer, _
                                                 ByVal vYleResourceTitle_ID As System.Guid, _
                                                 ByVal vAmount As Integer, _
                                                 ByVal vParticipantPercent As Double, _
                                                 ByVal vWorkingConsumption As Double, _
                                                 ByVal vUnit As String, _
                                                 ByVal voConnection As SqlClient.SqlConnection, _
                                                 Optional ByVal voTransAction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO YleWorkingGroup SELECT ")
        sql.Append(SBFormat.BusToSQL_Int(vYleLitteraRivi_ID) & " AS YleLitteraRivi_ID, ")
        sql.Append(SBFormat.BusToSQL_Guid(vYleResourceTitle_ID) & " AS YleResourceTitle_ID, ")
        sql.Append(SBFormat.BusToSQL_Int(vAmount) & " AS Amount, ")
        sql.Append(SBFormat.BusToSQL_Dbl(vParticipantPercent) & " AS ParticipantPercent, ")
        sql.Append(SBFormat.BusToSQL_Dbl(vWorkingConsumption) & " AS WorkingConsumption, ")
        sql.Append(SBFormat.BusToSQL_S_DB(vUnit) & " AS Unit ")

        Return SBDB.SQLExecuteExc(sql.ToString(), voConnection, voTransAction)
    End Function

    ''' <summary>
    ''' Every column except the letter-row link is rewritten, so this method cannot move a working
    ''' group to another letter row.
    ''' </summary>
    Public Shared Function UpdateYleWorkingGroup(ByVal vYleWorkingGroup_ID As System.Guid, _
                                                 ByVal vYleResourceTitle_ID As System.Guid, _
                                                 ByVal vAmount As Integer, _
                                                 ByVal vParticipantPercent As Double, _
                                                 ByVal vWorkingConsumption As Double, _
                                                 ByVal vUnit As String, _
                                                 ByVal voConnection As SqlClient.SqlConnection, _
                                                 Optional ByVal voTransAction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim sql As New StringBuilder

        sql.Append("UPDATE YleWorkingGroup SET ")
        sql.Append("YleResourceTitle_ID = " & SBFormat.BusToSQL_Guid(vYleResourceTitle_ID))
        sql.Append(", Amount = " & SBFormat.BusToSQL_Int(vAmount))
        sql.Append(", ParticipantPercent = " & SBFormat.BusToSQL_Dbl(vParticipantPercent))
        sql.Append(", WorkingConsumption = " & SBFormat.BusToSQL_Dbl(vWorkingConsumption))
        sql.Append(", Unit = " & SBFormat.BusToSQL_S_DB(vUnit))

        sql.Append(" WHERE YleWorkingGroup_ID = " & SBFormat.BusToSQL_Guid(vYleWorkingGroup_ID))

        Return SBDB.SQLExecuteExc(sql.ToString(), voConnection, voTransAction)
    End Function

    ''' <summary>
    ''' Follows the same transaction rule as the other working-group methods: pass the open
    ''' transaction whenever one is active on voConnection.
    ''' </summary>
    Public Shared Function DeleteYleWorkingGroup(ByVal vID As System.Guid, ByVal voConnection As SqlClient.SqlConnection, Optional ByVal voTransAction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim sql As New StringBuilder

        sql.Append("DELETE FROM YleWorkingGroup ")
        sql.Append(" WHERE YleWorkingGroup_ID = " & SBFormat.BusToSQL_Guid(vID))

        Return SBDB.SQLExecuteExc(sql.ToString(), voConnection, voTransAction)
    End Function

End Class
