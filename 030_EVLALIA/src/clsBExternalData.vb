Imports System.Xml
Imports EVLALIA.TCMXMLResponse
Imports EVLALIA.QuariRex
Imports talnotec.Common.Bus
Imports talnotec.db

''' <summary>
''' Reads, writes and deletes named external-data properties attached to a project, project
''' calculation, building element or component, each parent type having its own property-set table.
''' Every public function first calls CheckExternalData to confirm that the parent is acceptable for
''' the given calculation. It then uses ReturnPropertySetTableData to pick the table and column
''' names, and either loads rows through the typed dataset adapter in ReturnExternalDataDS or builds
''' SQL text that SBDB executes. Unexpected failures are gathered in an SBFunctionErrorResult and
''' turned into web error -100001 plus a log entry at the end, while validation failures put their
''' own codes straight on the result's WebErr. Callers read HasError, Response and WebErr from the
''' returned result object, and Response is filled only when no error occurred.
''' </summary>
Public Class clsBExternalData

    ''' <summary>
    ''' Result holder for getExternalDataList. WebErr starts as a new instance so that AsetaVirhe
    ''' can be called on it directly, but a failed parent check replaces it with the check's own
    ''' WebErr object.
    ''' </summary>
    Public Class getExternalDataListResult

        Friend HasError As Boolean
        Friend Response As getExternalDataListResponse
        Friend WebErr As New QuariRex.SBWebErr

    End Class

    ''' <summary>
    ''' Get list of external data properties
    ''' </summary>
    Public Shared Function getExternalDataList(
        ByVal viSession As QuariRex.ciSession,
        ByVal vCalculationID As Integer,
        ByVal vProjectID As Integer,
        ByVal voLogiWriter As QuariRex.clsBWriteLog,
        ByVal vParentType As TCMXMLResponse.ParentTypeEnum,
        ByVal vParentID As Integer,
        ByVal vGetData As Boolean,
        ByVal voConnection As SqlClient.SqlConnection) As getExternalDataListResult

        Dim loResult As New getExternalDataListResult
        Dim loResponse As New getExternalDataListResponse
        ' Gathers unexpected errors from the check and the load so that a single block can report
        ' them as -100001 and log them.
        Dim loFunctionErrorResult As New SBFunctionErrorResult

        'Check access

        'Parent ID and Calculation ID combination

        Dim loCheckResult As CheckResult = CheckExternalData(vParentType, vParentID, vCalculationID, voConnection)
        ' A failed check passes on its WebErr, which already holds -100026 or -100027 when the
        ' check itself completed. DetailedErr is present only when the ownership lookup itself
        ' failed, and in that case the generic -100001 code is set on the same WebErr and the
        ' failure is logged here. The reporting block further down is skipped because HasError is
        ' already True.
        If Not loCheckResult.Result Then
            loResult.HasError = True
            loResult.WebErr = loCheckResult.WebErr
            If Not IsNothing(loCheckResult.DetailedErr) Then
                loFunctionErrorResult.SBErr = loCheckResult.DetailedErr
                loResult.WebErr.AsetaVirhe(-100001L, loCheckResult.DetailedErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("getExternalData error ", loCheckResult.DetailedErr.ErrorNumber.ToString, loCheckResult.DetailedErr.ErrorText, loCheckResult.DetailedErr.ErrorInfo)
            End If
        End If
        loCheckResult = Nothing


        ' Everything below runs only when the parent check passed.
        If Not loResult.HasError Then

            'get property values

            ReturnPropertySetTableData(vParentType)

            ' False together with an empty name makes ReturnExternalDataDS use the Fill method
            ' that returns every property of the parent instead of one named property.
            Dim loDSFunctionResult As SBFunctionResult(Of dsExternalData) = ReturnExternalDataDS(vParentType, vParentID, False, "", voConnection)
            If Not loDSFunctionResult.HasError Then

                Dim loDS As dsExternalData = loDSFunctionResult.ReturnValue

                ' The array is sized from the row count, so zero rows gives an upper bound of -1,
                ' which is an empty array. The response then carries an empty list rather than
                ' Nothing.
                Dim laList(loDS.ExternalData.Rows.Count - 1) As TCMXMLResponse.ExternalData


                If loDS.ExternalData.Rows.Count > 0 Then

                    Dim loDR As dsExternalData.ExternalDataRow

                    ' Rows are copied in the order the adapter returned them, and index Ind is
                    ' shared between the table and the array.
                    For Ind As Integer = 0 To loDS.ExternalData.Rows.Count - 1
                        loDR = loDS.ExternalData.Rows(Ind)

                        Dim loTElement As New TCMXMLResponse.ExternalData

                        With loDR

                            loTElement.Name = .Name
                            loTElement.Source = .Source
                            loTElement.User = .User
                            ' SpecifyKind only changes the Kind flag and does not convert the
                            ' value. A stored 12:00 therefore stays 12:00 and is simply marked as
                            ' UTC.
                            loTElement.CreationTime = DateTime.SpecifyKind(.CreationTime, DateTimeKind.Utc)
                            ' When vGetData is False, Data is left unset, so a listing carries
                            ' only name, source, user and creation time.
                            If vGetData Then loTElement.Data = .Data

                        End With

                        laList(Ind) = loTElement
                        loTElement = Nothing

                    Next

                End If

                loResponse.ExternalDataList = laList

                ' The elements already hold the row values by this point, so the dataset can be
                ' disposed before the response is returned.
                If Not IsNothing(loDS) Then
                    loDS.Dispose()
                End If
                loDS = Nothing
            Else
                ' A load failure is copied into loFunctionErrorResult so that the shared reporting
                ' block below sets -100001 and logs it.
                loResult.HasError = True
                loFunctionErrorResult.SBErr.SetError(loDSFunctionResult.SBErr)
            End If
            loDSFunctionResult = Nothing

            If Not loResult.HasError Then
                loResult.Response = loResponse
            End If

            ' This reports the load error. Parent-check errors never reach this point because this
            ' whole block sits inside the Not HasError test.
            If loFunctionErrorResult.HasError Then
                loResult.WebErr.AsetaVirhe(-100001L, loFunctionErrorResult.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("getExternalData error ", loFunctionErrorResult.SBErr.ErrorNumber.ToString, loFunctionErrorResult.SBErr.ErrorText, loFunctionErrorResult.SBErr.ErrorInfo)

            End If

        End If

        loFunctionErrorResult = Nothing

        Return loResult


    End Function

    ''' <summary>
    ''' Result holder for getExternalData, with the same shape and WebErr rules as the list result.
    ''' </summary>
    Public Class getExternalDataResult

        Friend HasError As Boolean
        Friend Response As getExternalDataResponse
        Friend WebErr As New QuariRex.SBWebErr

    End Class

    ''' <summary>
    ''' Returns one property, including its Data, identified by parent and trimmed name.
    ''' </summary>
    Public Shared Function getExternalData(
        ByVal viSession As QuariRex.ciSession,
        ByVal vCalculationID As Integer,
        ByVal vProjectID As Integer,
        ByVal voLogiWriter As QuariRex.clsBWriteLog,
        ByVal vParentType As TCMXMLResponse.ParentTypeEnum,
        ByVal vParentID As Integer,
        ByVal vName As String,
        ByVal voConnection As SqlClient.SqlConnection) As getExternalDataResult

        Dim loResult As New getExternalDataResult
        Dim loResponse As New getExternalDataResponse
        Dim lName As String

        Dim loFunctionErrorResult As New SBFunctionErrorResult

        'Check access

        'Parent ID and Calculation ID combination

        Dim loCheckResult As CheckResult = CheckExternalData(vParentType, vParentID, vCalculationID, voConnection)
        If Not loCheckResult.Result Then
            loResult.HasError = True
            loResult.WebErr = loCheckResult.WebErr
            If Not IsNothing(loCheckResult.DetailedErr) Then
                loFunctionErrorResult.SBErr = loCheckResult.DetailedErr
                loResult.WebErr.AsetaVirhe(-100001L, loCheckResult.DetailedErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("getExternalData error ", loCheckResult.DetailedErr.ErrorNumber.ToString, loCheckResult.DetailedErr.ErrorText, loCheckResult.DetailedErr.ErrorInfo)
            End If
        End If
        loCheckResult = Nothing

        If Not loResult.HasError Then

            ' The name is trimmed before the lookup, so a request for " Colour " searches for
            ' "Colour".
            lName = Trim(vName)

            'get property values

            ReturnPropertySetTableData(vParentType)

            ' True selects the Fill...AndPropertyName query, which filters by the trimmed name as
            ' well as the parent ID.
            Dim loDSFunctionResult As SBFunctionResult(Of dsExternalData) = ReturnExternalDataDS(vParentType, vParentID, True, lName, voConnection)
            If Not loDSFunctionResult.HasError Then

                Dim loDS As dsExternalData = loDSFunctionResult.ReturnValue

                ' Only the first returned row is used, and any further rows with the same name are
                ' ignored.
                If loDS.ExternalData.Rows.Count > 0 Then

                    Dim loDR As dsExternalData.ExternalDataRow = loDS.ExternalData.Rows(0)

                    Dim loTElement As New TCMXMLResponse.ExternalData

                    With loDR

                        loTElement.Name = .Name
                        loTElement.Source = .Source
                        loTElement.User = .User
                        loTElement.CreationTime = DateTime.SpecifyKind(.CreationTime, DateTimeKind.Utc)
                        ' Unlike the list call, Data is always returned here.
                        loTElement.Data = .Data

                    End With

                    loResponse.ExternalData = loTElement
                    loTElement = Nothing

                Else

                    ' When no row matches, the call fails with -100028. This error goes straight
                    ' onto WebErr and not through loFunctionErrorResult, so it is not logged.
                    loResult.HasError = True
                    loResult.WebErr.AsetaVirhe(-100028L, "Invalid name", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)

                End If

                If Not IsNothing(loDS) Then
                    loDS.Dispose()
                End If
                loDS = Nothing
            Else
                loResult.HasError = True
                loFunctionErrorResult.SBErr.SetError(loDSFunctionResult.SBErr)
            End If

            loDSFunctionResult = Nothing

            If Not loResult.HasError Then
                loResult.Response = loResponse
            End If

            If loFunctionErrorResult.HasError Then
                loResult.WebErr.AsetaVirhe(-100001L, loFunctionErrorResult.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("getExternalData error ", loFunctionErrorResult.SBErr.ErrorNumber.ToString, loFunctionErrorResult.SBErr.ErrorText, loFunctionErrorResult.SBErr.ErrorInfo)

            End If

        End If

        loFunctionErrorResult = Nothing

        Return loResult


    End Function

    ''' <summary>
    ''' Result holder for setExternalData, with the same shape and WebErr rules as the other
    ''' results.
    ''' </summary>
    Public Class SetExternalDataResult

        Friend HasError As Boolean
        Friend Response As setExternalDataResponse
        Friend WebErr As New QuariRex.SBWebErr

    End Class

    ''' <summary>
    ''' Works as an upsert: it first tries an UPDATE on the row matching the trimmed name and
    ''' parent, and runs an INSERT only when the UPDATE reports no affected rows. The stored user is
    ''' always the session's UserName, not a value sent by the caller.
    ''' </summary>
    Public Shared Function setExternalData(
        ByVal viSession As QuariRex.ciSession,
        ByVal vCalculationID As Integer,
        ByVal vProjectID As Integer,
        ByVal voLogiWriter As QuariRex.clsBWriteLog,
        ByVal vParentType As TCMXMLResponse.ParentTypeEnum,
        ByVal vParentID As Integer,
        ByVal vSourceName As String,
        ByVal vName As String,
        ByVal vData As String,
        ByVal voConnection As SqlClient.SqlConnection) As SetExternalDataResult

        Dim loResult As New SetExternalDataResult
        Dim loResponse As New setExternalDataResponse
        Dim loSBFunctionResult As SBFunctionResult(Of Long)
        Dim lID As Integer
        Dim lName As String
        Dim loTableData As ciPropertySetTableData
        Dim lWhere As String

        Dim loFunctionErrorResult As New SBFunctionErrorResult

        Dim loCheckResult As CheckResult = CheckExternalData(vParentType, vParentID, vCalculationID, voConnection)
        ' Unlike the get functions, a passing check is logged here. A failing check is logged with
        ' the WebErr number, its text and both IDs, whether or not a DetailedErr exists.
        If loCheckResult.Result Then
            voLogiWriter.WriteLog("setExternalData", "CheckExternalData", "OK", "")
        Else
            loResult.HasError = True
            loResult.WebErr = loCheckResult.WebErr
            If Not IsNothing(loCheckResult.DetailedErr) Then
                loFunctionErrorResult.SBErr = loCheckResult.DetailedErr
                loResult.WebErr.AsetaVirhe(-100001L, loCheckResult.DetailedErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            End If
            voLogiWriter.WriteLog("setExternalData CheckExternalData error ", loResult.WebErr.VirheNro.ToString,
                                  loResult.WebErr.Virheteksti,
                                   " CalculationID: " & vCalculationID & " ParentID: " & vParentID)
        End If
        loCheckResult = Nothing

        If Not loResult.HasError Then

            lName = Trim(vName)

            ' The table data drives all the SQL text below. A parent type that
            ' ReturnPropertySetTableData does not map would leave its fields Nothing, but
            ' CheckExternalData has already rejected any such type before this point.
            loTableData = ReturnPropertySetTableData(vParentType)

            Dim lWSQL As New Text.StringBuilder

            ' lWhere identifies the property row by trimmed name and parent ID. It is kept as its
            ' own string because the name read-back after a successful UPDATE reuses it.
            lWSQL.Append("PropertyName = " & SBFormat.BusToSQL_S_DB(lName))
            lWSQL.Append(" AND " & loTableData.ParentIDColumn & " = " & SBFormat.BusToSQL_Int(vParentID))

            lWhere = lWSQL.ToString

            Dim lSQL As New Text.StringBuilder

            ' The UPDATE overwrites source application, user name and value, and leaves the
            ' property name and parent unchanged.
            lSQL.Append("UPDATE " & loTableData.Table & " SET ")
            lSQL.Append(" SourceApplication = " & SBFormat.BusToSQL_S_DB(vSourceName))
            lSQL.Append(", UserName = " & SBFormat.BusToSQL_S_DB(viSession.UserName))
            lSQL.Append(", PropertyValue = " & SBFormat.BusToSQL_S_DB(vData))
            lSQL.Append(" WHERE " & lWhere)

            ' ReturnValue is read below as the number of affected rows: 0 means no matching row
            ' exists yet.
            loSBFunctionResult = SBDB.SQLExecute(lSQL.ToString, voConnection)

            If Not loSBFunctionResult.HasError Then

                If loSBFunctionResult.ReturnValue > 0 Then

                    voLogiWriter.WriteLog("setExternalData", "Property updated", "", "")

                    'Get propertyname from DB

                    Dim loGSFunctionResult As SBFunctionResult(Of String) = ReturnPropertyNameFromDB(loTableData, lWhere, voConnection)
                    If Not loGSFunctionResult.HasError Then
                        loResponse.Name = loGSFunctionResult.ReturnValue
                    Else
                        loResult.HasError = True
                        loFunctionErrorResult.SBErr.SetError(loGSFunctionResult.SBErr)
                        voLogiWriter.WriteLog("setExternalData", "Error reading propertyname", loGSFunctionResult.SBErr.ErrorNumber.ToString, loGSFunctionResult.SBErr.ErrorText)
                    End If
                    loGSFunctionResult = Nothing
                Else
                    'row does not exist
                    '=> do insert

                    Dim lISQL As New Text.StringBuilder

                    ' The INSERT has no column list, so the SELECT values are matched to the
                    ' table's columns by position, and their order must follow the table's column
                    ' order. The <INSERTID> token marks where the new key goes. The text is passed
                    ' to SBDB.SQLExecuteInsertID together with the table, the ID column and lID.
                    lISQL.Append("INSERT INTO " & loTableData.Table & " SELECT ")
                    lISQL.Append("<INSERTID> AS " & loTableData.IDColumn & ", ")
                    lISQL.Append(SBFormat.BusToSQL_Int(vParentID) & " AS " & loTableData.ParentIDColumn & ", ")
                    lISQL.Append(SBFormat.BusToSQL_S_DB(vSourceName) & " AS SourceApplication, ")
                    lISQL.Append(SBFormat.BusToSQL_S_DB(viSession.UserName) & " AS UserName, ")
                    lISQL.Append(SBFormat.BusToSQL_S_DB(lName) & " AS PropertyName, ")
                    lISQL.Append(SBFormat.BusToSQL_S_DB(vData) & " AS PropertyValue ")

                    loSBFunctionResult = SBDB.SQLExecuteInsertID(lISQL.ToString, loTableData.Table, loTableData.IDColumn, lID, voConnection)
                    If Not loSBFunctionResult.HasError Then
                        ' After an insert, the response echoes the trimmed name that was written.
                        loResponse.Name = lName
                        voLogiWriter.WriteLog("setExternalData", "Property inserted", "", "")
                    Else
                        loResult.HasError = True
                        loFunctionErrorResult.SBErr.SetError(loSBFunctionResult.SBErr)
                    End If
                    loSBFunctionResult = Nothing
                End If
            Else
                ' This branch is reached only when the UPDATE statement itself failed, so no
                ' insert is attempted.
                loResult.HasError = True
                loFunctionErrorResult.SBErr.SetError(loSBFunctionResult.SBErr)

            End If

            If Not loResult.HasError Then
                loResult.Response = loResponse

            End If

            ' This converts any collected UPDATE, read-back or INSERT error into -100001 and logs
            ' it.
            If loFunctionErrorResult.HasError Then
                loResult.WebErr.AsetaVirhe(-100001L, loFunctionErrorResult.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                voLogiWriter.WriteLog("setExternalData error ", loFunctionErrorResult.SBErr.ErrorNumber.ToString, loFunctionErrorResult.SBErr.ErrorText, loFunctionErrorResult.SBErr.ErrorInfo)

            End If
        End If

        'cleanup
        loSBFunctionResult = Nothing
        loTableData = Nothing
        loFunctionErrorResult = Nothing

        Return loResult


    End Function

    ''' <summary>
    ''' Result holder for deleteExternalData, with the same shape and WebErr rules as the other
    ''' results.
    ''' </summary>
    Public Class DeleteExternalDataResult

        Friend HasError As Boolean
        Friend Response As deleteExternalDataResponse
        Friend WebErr As New QuariRex.SBWebErr

    End Class
    ''' <summary>
    ''' Confirms that the named property exists by reading its name back, and only then deletes it.
    ''' The name that was found is returned in the response.
    ''' </summary>
    Public Shared Function deleteExternalData(ByVal viSession As QuariRex.ciSession,
               ByVal vCalculationID As Integer,
               ByVal vProjectID As Integer,
               ByVal voLogiWriter As QuariRex.clsBWriteLog,
               ByVal vParentType As TCMXMLResponse.ParentTypeEnum,
               ByVal vParentID As Integer,
               ByVal vName As String,
               ByVal voConnection As SqlClient.SqlConnection) As DeleteExternalDataResult

        Dim loResult As New DeleteExternalDataResult
        Dim loResponse As New deleteExternalDataResponse
        Dim lName As String
        ' These are initialised here because the DELETE block reads them outside the If block that
        ' assigns them. That block runs only when HasError is still False, which guarantees they
        ' were set.
        Dim lTableData As ciPropertySetTableData = Nothing
        Dim lWhere As String = ""

        Dim loFunctionErrorResult As New SBFunctionErrorResult

        Dim loCheckResult As CheckResult = CheckExternalData(vParentType, vParentID, vCalculationID, voConnection)
        ' Unlike the other functions, a DetailedErr is only stored here. The final reporting block
        ' sits outside every HasError test, so it still sets -100001 and logs it.
        If Not loCheckResult.Result Then
            loResult.HasError = True
            loResult.WebErr = loCheckResult.WebErr
            If Not IsNothing(loCheckResult.DetailedErr) Then
                loFunctionErrorResult.SBErr = loCheckResult.DetailedErr
            End If
        End If
        loCheckResult = Nothing


        If Not loResult.HasError Then

            lName = Trim(vName)

            lTableData = ReturnPropertySetTableData(vParentType)

            Dim lWSQL As New Text.StringBuilder

            lWSQL.Append("PropertyName = " & SBFormat.BusToSQL_S_DB(lName))
            lWSQL.Append(" AND " & lTableData.ParentIDColumn & " = " & SBFormat.BusToSQL_Int(vParentID))

            lWhere = lWSQL.ToString

            ' This read is the existence check. A lookup failure becomes -100001, while a blank
            ' name is treated as no matching row.
            Dim loGSFunctionResult As SBFunctionResult(Of String) = ReturnPropertyNameFromDB(lTableData, lWhere, voConnection)
            If Not loGSFunctionResult.HasError Then
                ' A value that trims to an empty string fails the call with -100028 "Invalid
                ' name", which is the same code getExternalData uses.
                If Len(Trim(loGSFunctionResult.ReturnValue)) <> 0 Then
                    loResponse.Name = loGSFunctionResult.ReturnValue
                Else
                    loResult.HasError = True
                    loResult.WebErr.AsetaVirhe(-100028L, "Invalid name", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)

                End If
            Else
                loResult.HasError = True
                loFunctionErrorResult.SBErr.SetError(loGSFunctionResult.SBErr)
            End If
            loGSFunctionResult = Nothing

        End If

        If Not loResult.HasError Then


            Dim lSQL As New Text.StringBuilder

            ' This removes every row matching the name and parent. If duplicates exist, all of
            ' them are deleted in one statement.
            lSQL.Append("DELETE FROM " & lTableData.Table)
            lSQL.Append(" WHERE " & lWhere)

            Dim loSBFunctionResult As SBFunctionResult(Of Long) = SBDB.SQLExecute(lSQL.ToString, voConnection)

            ' The affected-row count is not checked. The name check above has already confirmed
            ' that a row exists, so only a statement error is reported.
            If loSBFunctionResult.HasError Then
                loResult.HasError = True
                loFunctionErrorResult.SBErr.SetError(loSBFunctionResult.SBErr)

            End If

            loSBFunctionResult = Nothing

        End If

        If Not loResult.HasError Then
            loResult.Response = loResponse
        End If

        ' This block runs even after a failed parent check, so a stored DetailedErr from
        ' CheckExternalData is reported and logged here.
        If loFunctionErrorResult.HasError Then
            loResult.WebErr.AsetaVirhe(-100001L, loFunctionErrorResult.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
            voLogiWriter.WriteLog("deleteExternalData error ", loFunctionErrorResult.SBErr.ErrorNumber.ToString, loFunctionErrorResult.SBErr.ErrorText, loFunctionErrorResult.SBErr.ErrorInfo)

        End If

        'cleanup
        lTableData = Nothing

        Return loResult


    End Function
    ''' <summary>
    ''' Holds the property-set table name, the column that links rows to their parent, and the
    ''' table's own key column. The INSERT in setExternalData uses the key column.
    ''' </summary>
    Private Class ciPropertySetTableData
        Friend Table As String
        Friend ParentIDColumn As String
        Friend IDColumn As String
    End Class

    ''' <summary>
    ''' Fills a typed dataset by choosing one of eight adapter Fill methods from the parent type and
    ''' whether a single named property is wanted. On failure, ReturnValue is left unset and the
    ''' exception is stored in SBErr, so callers must check HasError before using the dataset.
    ''' </summary>
    Private Shared Function ReturnExternalDataDS(ByVal vParentType As ParentTypeEnum,
                    ByVal vParentID As Integer,
                    ByVal vOnlyOneProperty As Boolean,
                    ByVal vName As String,
                    ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of dsExternalData)

        Dim loReturnValue As New SBFunctionResult(Of dsExternalData)
        Dim loDS As New dsExternalData


        Try

            ' The adapter is disposed by Using, but the connection is supplied by the caller and
            ' only assigned here, so the caller keeps ownership of it.
            Using loTA As New dsExternalDataTableAdapters.ExternalDataTableAdapter

                loTA.Connection = voConnection
                ' A parent type outside these four cases matches no branch, and an empty dataset
                ' is returned without an error.
                Select Case vParentType

                    Case ParentTypeEnum.BUILDINGELEMENT

                        If vOnlyOneProperty Then
                            loTA.FillByBuildingElementAndPropertyName(loDS.ExternalData, vParentID, vName)
                        Else
                            loTA.FillByBuildingElement(loDS.ExternalData, vParentID)
                        End If

                    Case ParentTypeEnum.COMPONENT

                        If vOnlyOneProperty Then
                            loTA.FillByComponentAndPropertyName(loDS.ExternalData, vParentID, vName)
                        Else
                            loTA.FillByComponent(loDS.ExternalData, vParentID)
                        End If

                    Case ParentTypeEnum.PROJECT

                        If vOnlyOneProperty Then
                            loTA.FillByProjectAndPropertyName(loDS.ExternalData, vParentID, vName)
                        Else
                            loTA.FillByProject(loDS.ExternalData, vParentID)
                        End If

                    Case ParentTypeEnum.PROJECTCALCULATION

                        If vOnlyOneProperty Then
                            loTA.FillByCalculationAndPropertyName(loDS.ExternalData, vParentID, vName)
                        Else
                            loTA.FillByCalculation(loDS.ExternalData, vParentID)
                        End If


                End Select
            End Using

            ' Ownership of the dataset passes to the caller, and both get functions dispose it
            ' after copying the rows.
            loReturnValue.ReturnValue = loDS
            loDS = Nothing

        Catch ex As SqlClient.SqlException

            ' Both catch branches record the exception the same way, so SQL errors and other
            ' errors reach callers as a single SBErr.
            loReturnValue.SBErr.SetError(ex)

        Catch ex2 As Exception

            loReturnValue.SBErr.SetError(ex2)

        End Try

        Return loReturnValue


    End Function

    ''' <summary>
    ''' Builds a SELECT of PropertyName using a WHERE clause supplied by the caller and reads a
    ''' single value. setExternalData uses it to report the stored name, and deleteExternalData uses
    ''' it as an existence check.
    ''' </summary>
    Private Shared Function ReturnPropertyNameFromDB(ByVal viPropertySetTableData As ciPropertySetTableData,
    ByVal vWhere As String,
            ByVal voConnection As SqlClient.SqlConnection) As SBFunctionResult(Of String)
        Dim loReturnValue As New SBFunctionResult(Of String)

        Dim lSQL As New Text.StringBuilder
        lSQL.Append("SELECT PropertyName FROM " & viPropertySetTableData.Table)
        ' vWhere is appended exactly as it is given, so callers must pass a complete condition
        ' that already has its values formatted.
        lSQL.Append(" WHERE " & vWhere)

        Dim loSBFunctionResult As SBFunctionResult(Of Object) = _
            SBDB.ReadOneValueFromDBWithQuery(lSQL.ToString, voConnection)

        If Not loSBFunctionResult.HasError Then

            ' The raw value is converted by SBFormat.RecoToBus_S. deleteExternalData relies on a
            ' blank string here meaning that no row matched.
            loReturnValue.ReturnValue = SBFormat.RecoToBus_S(loSBFunctionResult.ReturnValue)

        Else
            loReturnValue.SBErr.SetError(loSBFunctionResult.SBErr)
        End If

        loSBFunctionResult = Nothing


        Return loReturnValue

    End Function

    ''' <summary>
    ''' Maps a parent type to its property-set table and columns. There is no Case Else, so an
    ''' unmapped type returns an object whose fields are all Nothing.
    ''' </summary>
    Private Shared Function ReturnPropertySetTableData(ByVal vParentType As ParentTypeEnum) As ciPropertySetTableData

        Dim lReturn As New ciPropertySetTableData

        Select Case vParentType
            Case ParentTypeEnum.PROJECT
                lReturn.Table = "ProjektiPropertySet"
                lReturn.ParentIDColumn = "Projekti_ID"
                lReturn.IDColumn = "ProjektiPropertySet_ID"

            Case ParentTypeEnum.PROJECTCALCULATION
                lReturn.Table = "AlakohdePropertySet"
                lReturn.ParentIDColumn = "Alakohde_ID"
                lReturn.IDColumn = "AlakohdePropertySet_ID"

            Case ParentTypeEnum.BUILDINGELEMENT
                lReturn.Table = "RakennePropertySet"
                lReturn.ParentIDColumn = "Rakenne_ID"
                lReturn.IDColumn = "RakennePropertySet_ID"

            Case ParentTypeEnum.COMPONENT
                lReturn.Table = "MaarariviPropertySet"
                lReturn.ParentIDColumn = "Maararivi_ID"
                lReturn.IDColumn = "MaarariviPropertySet_ID"

        End Select

        Return lReturn
    End Function

    ''' <summary>
    ''' Result is False by default and becomes True only on success. DetailedErr stays Nothing
    ''' unless the ownership lookup itself returned an error, in which case WebErr stays empty.
    ''' </summary>
    Private Class CheckResult
        Friend WebErr As New QuariRex.SBWebErr
        Friend Result As Boolean
        Friend DetailedErr As SBErr = Nothing
    End Class

    ''' <summary>
    ''' Decides whether the parent may be used with the given calculation. There are three outcomes:
    ''' accepted, rejected with a WebErr code, or a lookup error stored in DetailedErr.
    ''' </summary>
    Private Shared Function CheckExternalData(ByVal vParentType As ParentTypeEnum,
    ByVal vParentID As Integer,
    ByVal vCalculationID As Integer,
    ByVal voConnection As SqlClient.SqlConnection) As CheckResult

        Dim loResult As New CheckResult


        Select Case vParentType
            Case ParentTypeEnum.BUILDINGELEMENT

                Dim loSBFuncResult As SBFunctionResult(Of Boolean)

                ' The boolean returned by clsBYle decides the outcome. True accepts the parent,
                ' while False rejects it with -100027 "Invalid parent ID".
                loSBFuncResult = clsBYle.DoesBuildingElementBelongToProjectCalculation(vParentID, vCalculationID, voConnection)

                If Not loSBFuncResult.HasError Then
                    If loSBFuncResult.ReturnValue Then
                        loResult.Result = True
                    Else
                        loResult.WebErr.AsetaVirhe(-100027L, "Invalid parent ID", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                    End If
                Else
                    loResult.DetailedErr = loSBFuncResult.SBErr
                End If

                loSBFuncResult = Nothing

            Case ParentTypeEnum.COMPONENT

                Dim loSBFuncResult As SBFunctionResult(Of Boolean)

                loSBFuncResult = clsBYle.DoesComponentBelongToProjectCalculation(vParentID, vCalculationID, voConnection)

                If Not loSBFuncResult.HasError Then
                    If loSBFuncResult.ReturnValue Then
                        loResult.Result = True
                    Else
                        loResult.WebErr.AsetaVirhe(-100027L, "Invalid parent ID", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                    End If
                Else
                    loResult.DetailedErr = loSBFuncResult.SBErr
                End If

                loSBFuncResult = Nothing

            ' Project and project-calculation parents are accepted without any lookup, and
            ' vCalculationID is not compared with vParentID for these types.
            Case ParentTypeEnum.PROJECT

                loResult.Result = True
            Case ParentTypeEnum.PROJECTCALCULATION

                loResult.Result = True


            ' Any other parent type leaves Result False and sets -100026, so every public function
            ' stops before any table data is used.
            Case Else
                loResult.WebErr.AsetaVirhe(-100026L, "Invalid parent type", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                Exit Select

        End Select

        Return loResult

    End Function


End Class
