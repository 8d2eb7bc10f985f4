' Exposes SOAP web methods of a session-based service for reading and saving schedule tasks by
' location, listing task template libraries and project groups, adding locations, and listing or
' deleting external data attached to projects, calculations, building elements or components. Each
' method follows one path: SetHeader reads the incoming header and yields a session ID,
' CheckExecutingConditions and CheckHeader gate the request, a project permission check runs, then
' the work goes to a business class along with the session looked up in modtcmXML.puoSessions.
' Errors collect in an SBWebErr instead of propagating, and exceptions are caught, logged and
' recorded there. Most methods hand that error to HandlePossibleError in Finally. The two
' external-data methods instead work out the project from the parent type, open their own SQL
' connection and raise the SOAP fault themselves.
Imports talnotec.tcm.msg
Imports System.Xml.Serialization
Imports talnotec.Common.Net28
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports EVLALIA.wsXML
Imports System.Xml
Imports TalnotecCommonLib.NET45
Imports TalnotecCommonLib.NET45.Globals
Imports EVLALIA.TCMRequest
Imports EVLALIA.TCMXMLResponse
Imports talnotec.db
Imports talnotec.Common.Bus
Imports System.Net.Mail
Imports System.Linq
Imports EVLALIA.QuariRex

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns the task template library of the header's project, filtered by TaskType, and
    ''' requires view permission on that project. If the request fails before the business call, the
    ''' empty response created below is returned and the error is reported through
    ''' HandlePossibleError.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getTaskTemplateLibraryList(ByVal TaskType As EVLALIA.TCMXMLResponse.TaskTypeEnum) As EVLALIA.TCMXMLResponse.TaskTemplateLibraryListResponse
        ' Created up front so that a call rejected by any gate still returns a non-null, empty
        ' response object.
        Dim TaskTemplateLibraryListREsult As New EVLALIA.TCMXMLResponse.TaskTemplateLibraryListResponse
        Dim strSessionID As String
        Dim WebErr As New SBWebErr
        Dim wsLog As New clsBWriteLog

        Try

            ' SetHeader must run first because the session ID it returns keys every later lookup
            ' in puoSessions. This read method passes False as the second argument, while the
            ' schedule methods below pass True.
            strSessionID = SetHeader(WebErr, False, Context.Request.Url.AbsoluteUri, wsLog)


            'Tarkista onko ohjelman käyttö sallittua
            If CheckExecutingConditions(WebErr, strSessionID, wsLog) Then

                If CheckHeader(HeaderRequirement.READ, WebErr) Then

                    ' The project comes from the SOAP header, not from a parameter, so the method
                    ' acts on whatever project the client put in tcmXMLHeaderRequest.
                    Dim lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim boHasPermission As Boolean
                    ' The session object is looked up again by ID at each use rather than held in
                    ' a local, so each call reads whatever puoSessions holds at that moment.
                    boHasPermission = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                                                   lngProjectID, _
                                                                                   clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW)

                    If boHasPermission = True Then
                        ' The result is assigned directly, so an error that the business call
                        ' records in WebErr still leaves its returned object as the response.
                        TaskTemplateLibraryListREsult = clsBTask.getTaskTemplateLibraryList(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                        lngProjectID, _
                                                        wsLog, _
                                                        TaskType, _
                                                        WebErr)
                    Else
                        ' A denied permission is reported with the invalid-project detail code and
                        ' a Client.Context fault code.
                        WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    End If
                End If

            End If   '<- OnLogin 


        Catch ex As Exception
            ' GetBaseException logs the innermost exception. AsetaVirhe(ex) records it in WebErr
            ' so the Finally block reports it, rather than the exception leaving the web method
            ' unhandled.
            wsLog.WriteLog("getTaskTemplateLibraryList", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(ex)
        Finally

            ' Runs on every exit path, including Exit Try and caught exceptions, so any recorded
            ' error is logged with its text, number and the current time.
            If WebErr.HasError Then
                wsLog.WriteLog("getTaskTemplateLibraryList virhe " & WebErr.Virheteksti & " " & WebErr.VirheNro & Now.ToString)
            End If

            wsLog = Nothing
            ' HandlePossibleError receives the error before WebErr is cleared. The Return after
            ' End Try is reached only when this call does not throw.
            Call HandlePossibleError(WebErr)
            WebErr = Nothing

        End Try
        Return TaskTemplateLibraryListREsult
    End Function

    <WebMethod(EnableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getScheduleTaskListByLocation() As EVLALIA.TCMXMLResponse.TaskListByLocationResponse

        Dim strSessionID As String

        ' Initialised to an empty response so that the error paths, which skip the assignment
        ' below, still return an object.
        Dim TaskListByLocationREsult As EVLALIA.TCMXMLResponse.TaskListByLocationResponse = New EVLALIA.TCMXMLResponse.TaskListByLocationResponse
        Dim WebErr As New SBWebErr
        Dim wsLog As New clsBWriteLog

        Try


            ' This method passes True as the second SetHeader argument, while
            ' getTaskTemplateLibraryList passes False.
            strSessionID = SetHeader(WebErr, True, Context.Request.Url.AbsoluteUri, wsLog)

            'Tarkista onko ohjelman käyttö sallittua
            If CheckExecutingConditions(WebErr, strSessionID, wsLog) Then

                If CheckHeader(HeaderRequirement.READ, WebErr) Then

                    Dim lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim boHasPermission As Boolean
                    boHasPermission = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                                                   lngProjectID, _
                                                                                   clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW)
                    If boHasPermission = True Then

                        ' The business result goes into a temporary first. When WebErr reports an
                        ' error, Exit Try skips the assignment and the caller gets the empty
                        ' response instead of the partial one, while Finally still runs.
                        Dim tempTaskListByLocationResult As EVLALIA.TCMXMLResponse.TaskListByLocationResponse = clsBTask.getScheduleTaskListByLocation(modtcmXML.puoSessions.pucSessions(strSessionID), _
                        lngProjectID, _
                        wsLog, _
                        WebErr)

                        If WebErr.HasError Then Exit Try
                        TaskListByLocationREsult = tempTaskListByLocationResult

                    Else
                        WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    End If
                End If

            End If   '<- OnLogin

        Catch ex As Exception
            wsLog.WriteLog("getScheduleTaskListByLocation", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(ex)
        Finally

            If WebErr.HasError Then
                wsLog.WriteLog("virhe " & WebErr.Virheteksti & " " & WebErr.VirheNro & Now.ToString)
            End If

            wsLog = Nothing
            Call HandlePossibleError(WebErr)
            WebErr = Nothing

        End Try
        Return TaskListByLocationREsult
    End Function

    ''' <summary>
    ''' Saves a composite task list for the header's project and returns the Date produced by
    ''' clsBTask. The header is checked at READ level and the project permission at
    ''' MYSA_PROJECTMODIFY. If anything stops the call before the save, the Date keeps its default
    ''' value of midnight, 1 January 0001, and that value is logged and returned.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
  <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function setScheduleTaskListByLocation(ByVal TaskCompositeList As EVLALIA.TCMXMLResponse.TaskCompositeList) As Date
        Dim strSessionID As String
        Dim dteSetScheduleTaskListByLocationID As Date
        Dim WebErr As New SBWebErr
        Dim wsLog As New clsBWriteLog


        Try
            strSessionID = SetHeader(WebErr, True, Context.Request.Url.AbsoluteUri, wsLog)

            'Tarkista onko ohjelman käyttö sallittua
            If CheckExecutingConditions(WebErr, strSessionID, wsLog) Then

                If CheckHeader(HeaderRequirement.READ, WebErr) Then

                    Dim lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim boHasPermission As Boolean
                    boHasPermission = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                                                   lngProjectID, _
                                                                                   clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY)

                    If boHasPermission = True Then

                        ' TaskCompositeList is passed through unchanged. Any validation of its
                        ' contents happens in clsBTask, which reports problems through the shared
                        ' WebErr.
                        dteSetScheduleTaskListByLocationID = clsBTask.setScheduleTaskListByLocation(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                                                                    lngProjectID, _
                                                                                                    TaskCompositeList, _
                                                                                                    wsLog, _
                                                                                                    WebErr)

                    Else
                        WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    End If
                End If
            End If   '<- OnLogin

        Catch ex As Exception
            wsLog.WriteLog("setScheduleTaskListByLocation", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(ex)
        Finally

            If WebErr.HasError Then
                wsLog.WriteLog("setScheduleTaskListByLocation virhe " & WebErr.Virheteksti & " " & WebErr.VirheNro & Now.ToString)
            End If

            ' The return value is logged on every call, success or failure, so a default date in
            ' the log shows that no date was produced.
            wsLog.WriteLog("setScheduleTaskListByLocation Return: " & dteSetScheduleTaskListByLocationID.ToString & " " & Now.ToString)
            wsLog = Nothing
            Call HandlePossibleError(WebErr)
            WebErr = Nothing

        End Try
        Return dteSetScheduleTaskListByLocationID

    End Function

    ''' <summary>
    ''' Adds locations to the header's project. Besides modify permission, the call must pass
    ''' CheckWriteAccessIfCostEstimateReady. The method returns nothing, so the caller learns of a
    ''' failure only through the fault raised by HandlePossibleError.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
  <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Sub addLocationList(ByVal LocationList() As EVLALIA.TCMXMLResponse.Location)

        Dim strSessionID As String


        Dim WebErr As New SBWebErr
        Dim wsLog As New clsBWriteLog

        Try
            strSessionID = SetHeader(WebErr, True, Context.Request.Url.AbsoluteUri, wsLog)

            'Tarkista onko ohjelman käyttö sallittua
            If CheckExecutingConditions(WebErr, strSessionID, wsLog) Then

                If CheckHeader(HeaderRequirement.READ, WebErr) Then

                    Dim lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim boHasPermission As Boolean
                    boHasPermission = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), _
                                                                                   lngProjectID, _
                                                                                   clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY)

                    If boHasPermission = True Then

                        ' When this check returns False, nothing is added and no error is set at
                        ' this level. Any error the client sees comes from what the check itself
                        ' wrote into WebErr.
                        If clsBProject.CheckWriteAccessIfCostEstimateReady(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectID, WebErr) Then

                            ' The whole LocationList array goes to clsBProjectData in one call. An
                            ' empty or missing array is handled there, not here.
                            clsBProjectData.AddLocationList(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectID, LocationList, wsLog, WebErr)

                        End If

                    Else
                        WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    End If
                End If
            End If   '<- OnLogin

        Catch ex As Exception
            wsLog.WriteLog("addLocationList", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(ex)
        Finally

            If WebErr.HasError Then
                wsLog.WriteLog("addLocationList virhe " & WebErr.Virheteksti & " " & WebErr.VirheNro & Now.ToString)
            End If

            wsLog = Nothing
            Call HandlePossibleError(WebErr)
            WebErr = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Lists project groups for the session's user. It reads no project from the header, so there
    ''' is no CheckHeader call and no project permission check, only the execution-conditions gate.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getProjectGroupList() As EVLALIA.TCMXMLResponse.ProjectGroupListResponse

        Dim strSessionID As String
        Dim getProjectGroupListReturnValue As EVLALIA.TCMXMLResponse.ProjectGroupListResponse = New EVLALIA.TCMXMLResponse.ProjectGroupListResponse

        Dim WebErr As New SBWebErr
        Dim wsLog As New clsBWriteLog

        Try
            strSessionID = SetHeader(WebErr, False, Context.Request.Url.AbsoluteUri, wsLog)
            'Tarkista onko ohjelman käyttö sallittua
            If CheckExecutingConditions(WebErr, strSessionID, wsLog) Then

                Dim tempGetProjectGroupListresponse As EVLALIA.TCMXMLResponse.ProjectGroupListResponse = clsBProjectData.GetProjectGroupList(modtcmXML.puoSessions.pucSessions(strSessionID), wsLog, WebErr)
                ' Same temporary-then-assign pattern as the schedule list: on error, the empty
                ' response from above is returned.
                If WebErr.HasError Then Exit Try
                getProjectGroupListReturnValue = tempGetProjectGroupListresponse

            End If   '<- OnLogin
        Catch ex As Exception
            wsLog.WriteLog("getProjectGroupList", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(ex)
        Finally

            If WebErr.HasError Then
                wsLog.WriteLog("virhe " & WebErr.Virheteksti & " " & WebErr.VirheNro & Now.ToString)
            End If


            wsLog = Nothing
            Call HandlePossibleError(WebErr)
            WebErr = Nothing

        End Try

        Return getProjectGroupListReturnValue

    End Function

    ''' <summary>
    ''' Returns external data (from selected items in ExternalDataTypeEnum) linked to another Entity (Project, Project calculation, Building element or Folder) 
    ''' </summary>
    ''' <param name="GetData">indicates if actual data should also be returned</param>
    <WebMethod(EnableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getExternalDataList(ByVal ParentType As EVLALIA.TCMXMLResponse.ParentTypeEnum, ByVal ParentID As String, ByVal GetData As Boolean) As EVLALIA.TCMXMLResponse.getExternalDataListResponse

        ' Unlike the methods above, this one raises its SOAP fault directly in Finally through
        ' clsBSoapException. It also opens its own SqlClient connection for the business call, and
        ' the response stays empty unless the external-data call succeeds.
        Dim uploadExternalDataResponse As New EVLALIA.TCMXMLResponse.getExternalDataListResponse
        Dim WebErr As New SBWebErr

        Dim strSessionID As String
        Dim lngProjectID As Integer


        Dim wsLog As New clsBWriteLog
        Dim lngProjectCalculationID As Integer

        Dim boCheckUserPermissionForProjectCalculation As Boolean
        Dim pnuProjectPermission As clsBProject.pnuProjectPermission

        Dim intWrite As Integer
        Dim boCostEstimateReady As Boolean

        Dim clsProjectObject As clsBProject

        Dim objSBDBPort As SBWebDBPort

        Try

            ' The parent type decides where the IDs come from. Project and calculation parents
            ' name them in ParentID, with False for the SetHeader flag and requirement 0. Building
            ' element and component parents take both IDs from the header, with True and 3. Any
            ' other parent type matches neither case, keeps the defaults False and 0, and is then
            ' handled like the first group.
            Select Case ParentType
                Case EVLALIA.TCMXMLResponse.ParentTypeEnum.PROJECT, EVLALIA.TCMXMLResponse.ParentTypeEnum.PROJECTCALCULATION
                    boCostEstimateReady = False
                    intWrite = 0

                Case EVLALIA.TCMXMLResponse.ParentTypeEnum.BUILDINGELEMENT, EVLALIA.TCMXMLResponse.ParentTypeEnum.COMPONENT
                    boCostEstimateReady = True
                    intWrite = 3

            End Select

            ' SetHeader receives the flag chosen above. CheckHeader runs before
            ' CheckExecutingConditions here, the reverse of the order in the earlier methods. A
            ' failure in either leaves through Exit Try with the error left in WebErr.
            strSessionID = SetHeader(WebErr, boCostEstimateReady, Context.Request.Url.AbsoluteUri, wsLog)


            If Not CheckHeader(intWrite, WebErr) Then Exit Try

            If Not CheckExecutingConditions(WebErr, strSessionID, wsLog) Then Exit Try

            ' On a database whose version is below 400000, the whole block is skipped and the
            ' empty response is returned without any error.
            If modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.DatabaseVersion >= 400000 Then

                objSBDBPort = New SBWebDBPort(modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString)
                ' The project object is needed only to map a calculation ID to its project in the
                ' branch below.
                clsProjectObject = New clsBProject(objSBDBPort)

                If boCostEstimateReady = True Then
                    ' For building element and component parents, ParentID is not used to find the
                    ' project. Both the project and the calculation come from the header, and
                    ' ParentID is only passed on to the business call.
                    lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    lngProjectCalculationID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.ProjectCalculation)
                Else

                    ' For example, a ParentType with numeric value 0 and ParentID "42" gives
                    ' project 42 and calculation -1. Any other value reads ParentID as a
                    ' calculation ID and looks up its project through clsBProject.
                    If ParentType = 0 Then
                        lngProjectCalculationID = -1
                        lngProjectID = SBFormat.UiToBus_Int(ParentID)

                    Else
                        lngProjectCalculationID = SBFormat.UiToBus_Int(ParentID)
                        lngProjectID = clsProjectObject.GetProjectID(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectCalculationID)
                    End If

                End If

                pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW

                ' Whatever route produced lngProjectID, access is decided by view permission on
                ' that single project.
                boCheckUserPermissionForProjectCalculation = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectID, pnuProjectPermission)

                If Not boCheckUserPermissionForProjectCalculation = True Then
                    WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Exit Try
                End If

                ' MyError carries only a connection-open failure. If OpenResult has an error, it
                ' is copied here, logged and also recorded in WebErr, and the HasError test below
                ' then skips the query.
                Dim MyError As New talnotec.Common.Bus.SBFunctionErrorResult
                ' korjattu koodianalyysissä havaittu resurssivuoto
                Using conSQLClientConnection As New SqlClient.SqlConnection
                    Dim OpenResult = talnotec.db.SBDB.OpenConnection(conSQLClientConnection, modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.ReturnSQLClientConnectionString)
                    If OpenResult.HasError() Then MyError.SBErr = OpenResult.SBErr : wsLog.WriteLog("getExternalDataList exception", MyError.SBErr.ErrorNumber, MyError.SBErr.ErrorText) : WebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, MyError.SBErr.ErrorText, New System.Xml.XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
                    OpenResult = Nothing
                    If (Not MyError.HasError()) Then
                        ' The business call receives the open connection and both IDs. On failure,
                        ' its own WebErr object replaces the local one, so the fault raised in
                        ' Finally carries the business layer's error number and texts.
                        Dim ReturnValue As clsBExternalData.getExternalDataListResult = clsBExternalData.getExternalDataList(
                                modtcmXML.puoSessions.pucSessions(strSessionID),
                                lngProjectCalculationID,
                                lngProjectID,
                                wsLog,
                                ParentType,
                                ParentID,
                                GetData,
                                conSQLClientConnection
                        )
                        If (ReturnValue.HasError = False) Then
                            uploadExternalDataResponse = ReturnValue.Response
                        Else
                            WebErr = ReturnValue.WebErr
                        End If
                        ReturnValue = Nothing
                    End If
                    ' The connection is closed explicitly before the Using block disposes of it,
                    ' and this runs whether or not the query ran.
                    talnotec.db.SBDB.CloseConnection(conSQLClientConnection)
                End Using
                MyError = Nothing
            End If

        Catch ex As Exception
            wsLog.WriteLog("getExternalDataList exception", ex.GetBaseException.ToString)
            ' Here the exception message, not the base exception text, goes into the fault,
            ' together with a server-error detail code and a Client.Unexpected fault code.
            WebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New System.Xml.XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
        Finally
            clsProjectObject = Nothing
            wsLog = Nothing

            ' A fault is raised only when VirheNro is non-zero. The assembly's major, minor and
            ' build numbers travel with it, and the Return below is reached only if ThrowException
            ' does not throw.
            If WebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(WebErr.HeaderException, WebErr.SoapFaultString, WebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.[GetType]().Assembly.GetName().Version.Major, Me.[GetType]().Assembly.GetName().Version.Minor, Me.[GetType]().Assembly.GetName().Version.Build, WebErr.VirheNro, WebErr.Virheteksti)
            End If

            WebErr = Nothing
        End Try
        Return uploadExternalDataResponse
    End Function

    ''' <summary>
    ''' Deletes the external data item called Name from the given parent. It repeats
    ''' getExternalDataList step for step, except that it requires modify permission and calls
    ''' clsBExternalData.deleteExternalData.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function deleteExternalData(ByVal ParentType As EVLALIA.TCMXMLResponse.ParentTypeEnum, ByVal ParentID As String, ByVal Name As String) As EVLALIA.TCMXMLResponse.deleteExternalDataResponse

        Dim DeleteExternalDataResponse As New EVLALIA.TCMXMLResponse.deleteExternalDataResponse
        Dim WebErr As New SBWebErr

        Dim strSessionID As String
        Dim lngProjectID As Integer


        Dim wsLog As New clsBWriteLog
        Dim lngProjectCalculationID As Integer

        Dim boCheckUserPermissionForProjectCalculation As Boolean
        Dim pnuProjectPermission As clsBProject.pnuProjectPermission

        Dim intWrite As Integer
        Dim boCostEstimateReady As Boolean

        Dim clsProjectObject As clsBProject

        Dim objSBDBPort As SBWebDBPort

        Try

            ' Same parent-type mapping as in getExternalDataList. Unlisted types fall back to
            ' False and requirement 0.
            Select Case ParentType

                Case EVLALIA.TCMXMLResponse.ParentTypeEnum.PROJECT, EVLALIA.TCMXMLResponse.ParentTypeEnum.PROJECTCALCULATION
                    boCostEstimateReady = False
                    intWrite = 0

                Case EVLALIA.TCMXMLResponse.ParentTypeEnum.BUILDINGELEMENT, EVLALIA.TCMXMLResponse.ParentTypeEnum.COMPONENT
                    boCostEstimateReady = True
                    intWrite = 3

            End Select

            strSessionID = SetHeader(WebErr, boCostEstimateReady, Context.Request.Url.AbsoluteUri, wsLog)


            If Not CheckHeader(intWrite, WebErr) Then Exit Try

            If Not CheckExecutingConditions(WebErr, strSessionID, wsLog) Then Exit Try


            ' As with the list method, a database below version 400000 skips the delete and
            ' returns an empty response with no fault.
            If modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.DatabaseVersion >= 400000 Then


                objSBDBPort = New SBWebDBPort(modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString)
                clsProjectObject = New clsBProject(objSBDBPort)

                If boCostEstimateReady = True Then
                    lngProjectID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    lngProjectCalculationID = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.ProjectCalculation)
                Else

                    ' A ParentType with numeric value 0 names a project directly. Other
                    ' project-side types name a calculation, whose project is looked up.
                    If ParentType = 0 Then
                        lngProjectCalculationID = -1
                        lngProjectID = SBFormat.UiToBus_Int(ParentID)

                    Else
                        lngProjectCalculationID = SBFormat.UiToBus_Int(ParentID)
                        lngProjectID = clsProjectObject.GetProjectID(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectCalculationID)
                    End If

                End If

                ' Deletion needs modify permission, where listing needs only view.
                pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY

                boCheckUserPermissionForProjectCalculation = clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(strSessionID), lngProjectID, pnuProjectPermission)

                If Not boCheckUserPermissionForProjectCalculation = True Then
                    WebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New System.Xml.XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Exit Try
                End If

                Dim MyError As New talnotec.Common.Bus.SBFunctionErrorResult
                ' korjattu koodianalyysissä havaittu resurssivuoto
                Using conSQLClientConnection As New SqlClient.SqlConnection
                    Dim OpenResult = talnotec.db.SBDB.OpenConnection(conSQLClientConnection, modtcmXML.puoSessions.pucSessions(strSessionID).puoDBSettings.ReturnSQLClientConnectionString)
                    ' An open failure is copied into MyError so the delete below is skipped, and
                    ' it is recorded in WebErr for the fault.
                    If OpenResult.HasError() Then MyError.SBErr = OpenResult.SBErr : wsLog.WriteLog("deleteExternalData exception", MyError.SBErr.ErrorNumber, MyError.SBErr.ErrorText) : WebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, MyError.SBErr.ErrorText, New System.Xml.XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
                    OpenResult = Nothing
                    If (Not MyError.HasError()) Then
                        Dim ReturnValue As clsBExternalData.DeleteExternalDataResult = clsBExternalData.deleteExternalData(
                                modtcmXML.puoSessions.pucSessions(strSessionID),
                                lngProjectCalculationID,
                                lngProjectID,
                                wsLog,
                                ParentType,
                                ParentID,
                                Name,
                                conSQLClientConnection
                        )
                        If (ReturnValue.HasError = False) Then
                            DeleteExternalDataResponse = ReturnValue.Response
                        Else
                            ' The business layer's error object replaces the local one, so its
                            ' number and texts decide whether and how the fault is raised.
                            WebErr = ReturnValue.WebErr
                        End If
                        ReturnValue = Nothing
                    End If
                    talnotec.db.SBDB.CloseConnection(conSQLClientConnection)
                End Using
                MyError = Nothing
            End If

        Catch ex As Exception
            wsLog.WriteLog("deleteExternalData exception", ex.GetBaseException.ToString)
            WebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New System.Xml.XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
        Finally
            clsProjectObject = Nothing
            wsLog = Nothing

            ' The same non-zero test decides the fault here. A business error reported with number
            ' 0 would return the empty response without a fault.
            If WebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(WebErr.HeaderException, WebErr.SoapFaultString, WebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.[GetType]().Assembly.GetName().Version.Major, Me.[GetType]().Assembly.GetName().Version.Minor, Me.[GetType]().Assembly.GetName().Version.Build, WebErr.VirheNro, WebErr.Virheteksti)
            End If

            WebErr = Nothing
        End Try
        Return DeleteExternalDataResponse
    End Function

End Class
End Namespace
