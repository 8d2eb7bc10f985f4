' Exposes SOAP operations that read a project calculation's item list, store and read named
' external data on a project, calculation, building element or component, and clear or list
' schedule locks and schedule resource libraries. Every method follows the same chain: SetHeader
' turns the incoming tcmXMLHeaderRequest into a session key, CheckExecutingConditions gates the
' call, and the key indexes puoSessions.pucSessions for the session's database settings. Project
' access is then checked with clsBProject.CheckUserPermissionForProject before the work is handed
' to a business class. Every failure is recorded in one SBWebErr per call. The Finally block turns
' a recorded error into a SOAP fault, either through clsBSoapException.ThrowException or through
' HandlePossibleError.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Xml

Imports System.Data

Imports talnotec
Imports talnotec.db
Imports talnotec.db.SBDataSource
Imports talnotec.Common.Bus

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService

#Region "Web Service Methods 7"
    ''' <summary>
    ''' Returns the items of the header's project calculation at LocationID. It needs both Project
    ''' and ProjectCalculation in the header and view permission on the project.
    ''' CheckAssemblyLocation must accept the location for that calculation. The DataSet from
    ''' clsBItemTemplate.GetItemList is then converted by proBXML.FillChildItemQuantityListResponse.
    ''' The filters go to GetItemList as strings and to the converter as integers.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getItemList(ByVal LocationID As String, _
                              ByVal TemplateElementFilter As Integer, _
                              ByVal InstanceElementFilter As Integer) As TCMXMLResponse.ItemListResponse
        Dim returnObject As New TCMXMLResponse.ItemListResponse
        Dim strSession As String
        Dim nuProject As Integer
        Dim uoPnuProjectPermission As clsBProject.pnuProjectPermission
        ' Starts as an empty DataSet so the dispose check after the branches always has an object
        ' to test, even when the query never runs.
        Dim daItemList As New DataSet
        Dim proBProject As clsBProject
        Dim proItemTemplate As clsBItemTemplate
        Dim bCheckUserRights As Boolean

        Dim proBWriteLog As New clsBWriteLog
        Dim uoDBPort As SBWebDBPort
        Dim uoSBWebErr As New SBWebErr

        Try

            ' The True argument differs per method: setExternalData passes True only for
            ' assembly-level parents, and the schedule list methods pass False.
            strSession = SetHeader(uoSBWebErr, True, Context.Request.Url.AbsoluteUri, proBWriteLog)
            ' When this returns False, none of the branches below run, and only the Finally block
            ' acts on whatever uoSBWebErr holds.
            If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then
                ' The header parts are tested one by one instead of through CheckHeader, so a
                ' missing context, project or calculation each gets its own detail error code.
                If Not IsNothing(tcmXMLHeaderRequest) Then
                    If Not IsNothing(tcmXMLHeaderRequest.Project) Then
                        uoDBPort = New SBWebDBPort(puoSessions.pucSessions(strSession).puoDBSettings.ConnectionString)
                        proBProject = New clsBProject(uoDBPort)
                        proItemTemplate = New clsBItemTemplate(uoDBPort)

                        Dim proBYle As clsBYle = New clsBYle(uoDBPort)

                        ' The header carries the project as a string, which is converted to an
                        ' integer before the permission check.
                        nuProject = SBWebYle.YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        uoPnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        ' The last argument is True here, while every other method in this class
                        ' passes False.
                        If (clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSession), nuProject, uoPnuProjectPermission, True)) Then
                            If Not (IsNothing(tcmXMLHeaderRequest.ProjectCalculation)) Then
                                ' A rejected location reports the error that proBProject left in
                                ' its own SBErr rather than a new message.
                                If proBProject.CheckAssemblyLocation(puoSessions.pucSessions(strSession), SBWebYle.YLEFormatN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0), LocationID) Then

                                    ' Bit 16 of the template filter asks for COSTIFORMATION
                                    ' rights. For example, a filter of 18 gives 18 And 16 = 16, so
                                    ' the rights result is used, and a filter of 2 gives 0, so
                                    ' False is used. IIf evaluates both arguments, so
                                    ' CheckUserRights runs in either case and the bit only decides
                                    ' whether its result is kept.
                                    bCheckUserRights = IIf((TemplateElementFilter And 16) > 0, proBYle.CheckUserRights(puoSessions.pucSessions(strSession), pnuUserRights.COSTIFORMATION, proBWriteLog), False)

                                    ' bCheckUserRights is passed to both the query and the
                                    ' converter, so both leave out or include the cost-rights data
                                    ' in the same way.
                                    daItemList = proItemTemplate.GetItemList(puoSessions.pucSessions(strSession), SBWebYle.YLEFormatN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0), LocationID, CStr(TemplateElementFilter), CStr(InstanceElementFilter), False, bCheckUserRights)

                                    ' A Nothing result is how GetItemList signals failure. The
                                    ' error text then comes from proItemTemplate.SBErr, which is
                                    ' both logged and copied into the web error.
                                    If Not (IsNothing(daItemList)) Then
                                        returnObject.ItemComposites = proBXML.FillChildItemQuantityListResponse(daItemList, TemplateElementFilter, InstanceElementFilter, bCheckUserRights, False, False)
                                    Else
                                        proBWriteLog.WriteLog("GetItemList", "Virhe tietojen haussa", proItemTemplate.SBErr.Virheteksti, "")
                                        uoSBWebErr.AsetaVirheO(proItemTemplate.SBErr)
                                    End If
                                Else
                                    uoSBWebErr.AsetaVirheO(proBProject.SBErr)
                                End If
                            Else
                                uoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                            End If
                        Else
                            uoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                        uoDBPort = Nothing
                    Else
                        uoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                Else
                    uoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                End If
            End If
            ' The response has already been built from the DataSet by this point, so the DataSet
            ' is disposed whether or not the query branch ran.
            If SBWebYle.YLEIsObjValid(daItemList) Then
                daItemList.Dispose()
            End If
        Catch ex As Exception
            ' The full base exception goes only to the log. The SOAP fault carries just ex.Message
            ' under the Client.Unexpected code.
            proBWriteLog.WriteLog("getItemList exception", ex.GetBaseException.ToString, "", "")
            uoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            proBProject = Nothing
            proItemTemplate = Nothing
            daItemList = Nothing
            proBWriteLog = Nothing

            ' Any nonzero error number reaches this point, including errors recorded before an
            ' exception. The fault is built from the stored error together with the request URL
            ' and the assembly's major, minor and build numbers.
            If uoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(uoSBWebErr.HeaderException, _
                                    uoSBWebErr.SoapFaultString, uoSBWebErr.SoapFaultCode, _
                                    Context.Request.Url.AbsoluteUri, _
                                    Me.GetType().Assembly.GetName().Version.Major, _
                    Me.GetType().Assembly.GetName().Version.Minor, Me.GetType().Assembly.GetName().Version.Build, _
                    uoSBWebErr.VirheNro, uoSBWebErr.Virheteksti)
            End If

            uoSBWebErr = Nothing
        End Try


        Return returnObject
    End Function


    ''' <summary>
    ''' Stores a named piece of data from a named source against a parent object, after checking
    ''' modify permission on the owning project. ParentType decides which header level CheckHeader
    ''' must find and how the project and parent IDs are obtained. The write runs on a dedicated
    ''' SqlConnection opened here. Each stage is written to the log so that a failed call can be
    ''' traced.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function setExternalData(ByVal ParentType As TCMXMLResponse.ParentTypeEnum, _
                                ByVal ParentID As String, _
                                ByVal SourceName As String, _
                                ByVal Name As String, _
                                ByVal Data As String) As TCMXMLResponse.setExternalDataResponse

        Dim nuProject As Integer
        Dim nuParent As Integer
        Dim uoPnuProjectPermission As clsBProject.pnuProjectPermission

        Dim strSession As String

        Dim returnObject As New TCMXMLResponse.setExternalDataResponse

        Dim proBProject As clsBProject

        Dim proBWriteLog As New clsBWriteLog
        Dim uoDBPort As SBWebDBPort
        Dim uoSBWebErr As New SBWebErr

        Try
            proBWriteLog.WriteLog("setExternalData start", "", "", "")

            Dim bIsAssemblyObject As Boolean
            Dim nuExpectedParent As Integer
            ' PROJECT and PROJECTCALCULATION use the IDs in ParentID and expect header level 0.
            ' BUILDINGELEMENT and COMPONENT take their project and calculation from the header and
            ' expect level 3. Any other enum value keeps the Visual Basic defaults of False and 0.
            ' getExternalData repeats this mapping, so the two must be changed together.
            Select Case ParentType
                Case tcmXMLResponse.ParentTypeEnum.PROJECT
                    bIsAssemblyObject = False
                    nuExpectedParent = 0
                Case tcmXMLResponse.ParentTypeEnum.PROJECTCALCULATION
                    bIsAssemblyObject = False
                    nuExpectedParent = 0
                Case tcmXMLResponse.ParentTypeEnum.BUILDINGELEMENT
                    bIsAssemblyObject = True
                    nuExpectedParent = 3
                Case tcmXMLResponse.ParentTypeEnum.COMPONENT
                    bIsAssemblyObject = True
                    nuExpectedParent = 3
            End Select

            strSession = SetHeader(uoSBWebErr, bIsAssemblyObject, Context.Request.Url.AbsoluteUri, proBWriteLog)
            ' When CheckHeader fails, the rest of the method is skipped, and the Finally block
            ' raises the fault from the error that CheckHeader left in uoSBWebErr.
            If CheckHeader(nuExpectedParent, uoSBWebErr) Then
                proBWriteLog.WriteLog("setExternalData", "CheckHeader", "OK", "")

                If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then
                    proBWriteLog.WriteLog("setExternalData", "CheckExecutingConditions", "OK", "")

                    ' With a database version below 400000 nothing happens, no error is recorded,
                    ' and the caller receives the empty response.
                    If puoSessions.pucSessions(strSession).puoDBSettings.DatabaseVersion >= 400000 Then
                        uoDBPort = New SBWebDBPort(puoSessions.pucSessions(strSession).puoDBSettings.ConnectionString)
                        proBProject = New clsBProject(uoDBPort)

                        ' Assembly objects take the project and parent calculation from the
                        ' header, and ParentID only travels on to clsBExternalData. For PROJECT
                        ' the parent is -1 and ParentID is the project. For PROJECTCALCULATION, a
                        ' ParentID of "57" gives nuParent 57, and the project is looked up with
                        ' GetProjectID(session, 57).
                        If bIsAssemblyObject Then
                            nuProject = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                            nuParent = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.ProjectCalculation)
                        Else
                            If ParentType = tcmXMLResponse.ParentTypeEnum.PROJECT Then
                                nuParent = -1
                                nuProject = SBFormat.UiToBus_Int(ParentID)
                            Else
                                nuParent = SBFormat.UiToBus_Int(ParentID)
                                nuProject = proBProject.GetProjectID(puoSessions.pucSessions(strSession), nuParent)
                            End If
                        End If
                        ' Writing requires modify permission, whereas getExternalData only asks
                        ' for view permission.
                        uoPnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                        If (clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSession), nuProject, uoPnuProjectPermission, False)) Then
                            proBWriteLog.WriteLog("setExternalData", "CheckUserPermissionForProject", "OK", "")

                            Dim uoSBErr As New SBFunctionErrorResult
                            Using uoConnection As New SqlConnection
                                ' The connection uses ReturnSQLClientConnectionString, not the
                                ' ConnectionString given to SBWebDBPort. An open failure is copied
                                ' into uoSBErr so the HasError test below skips the write, and it
                                ' is also recorded as a server error in the web error.
                                Dim nuResult As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(uoConnection, puoSessions.pucSessions(strSession).puoDBSettings.ReturnSQLClientConnectionString)
                                If nuResult.HasError Then
                                    uoSBErr.SBErr = nuResult.SBErr
                                    proBWriteLog.WriteLog("setExternalData exception", uoSBErr.SBErr.ErrorNumber, uoSBErr.SBErr.ErrorText, "")
                                    uoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, uoSBErr.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                                End If
                                nuResult = Nothing
                                If Not (uoSBErr.HasError) Then
                                    ' The open connection is handed to clsBExternalData. The
                                    ' result carries either the response or a complete SBWebErr.
                                    Dim uoResult As clsBExternalData.SetExternalDataResult = clsBExternalData.setExternalData(puoSessions.pucSessions(strSession), nuParent, nuProject, proBWriteLog, ParentType, ParentID, SourceName, Name, Data, uoConnection)
                                    If Not uoResult.HasError Then
                                        returnObject = uoResult.Response
                                    Else
                                        ' The whole error object is replaced by the one from the
                                        ' result, so the fault raised later reflects only what
                                        ' clsBExternalData reported.
                                        uoSBWebErr = uoResult.WebErr
                                        proBWriteLog.WriteLog("setExternalData", "Error", uoSBWebErr.VirheNro.ToString, uoSBWebErr.Virheteksti)
                                    End If
                                    uoResult = Nothing
                                End If
                                ' The connection is closed through SBDB explicitly, and the Using
                                ' block disposes it as well.
                                SBDB.CloseConnection(uoConnection)
                            End Using
                            uoSBErr = Nothing
                        Else
                            ' A project without modify permission is reported as an invalid
                            ' project ID, and the real reason is written only to the log.
                            uoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                            proBWriteLog.WriteLog("setExternalData", "CheckUserPermissionForProject", "No permission", "")
                        End If
                    End If
                End If
            Else
                ' Only logging happens here. The error was already stored by CheckHeader and is
                ' raised in the Finally block.
                proBWriteLog.WriteLog("setExternalData", "CheckHeader", "Error: " + uoSBWebErr.VirheNro.ToString + ", " + uoSBWebErr.Virheteksti, "")
            End If

        Catch ex As Exception
            proBWriteLog.WriteLog("setExternalData exception", ex.GetBaseException.ToString, "", "")
            uoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            proBProject = Nothing
            ' Errors are logged once more before the fault is raised, and a successful call writes
            ' an End entry instead.
            If uoSBWebErr.VirheNro <> 0 Then
                proBWriteLog.WriteLog("setExternalData Error", uoSBWebErr.VirheNro.ToString, uoSBWebErr.Virheteksti, "")
                clsBSoapException.ThrowException(uoSBWebErr.HeaderException, _
                                    uoSBWebErr.SoapFaultString, uoSBWebErr.SoapFaultCode, _
                                    Context.Request.Url.AbsoluteUri, _
                                    Me.GetType().Assembly.GetName().Version.Major, _
                    Me.GetType().Assembly.GetName().Version.Minor, Me.GetType().Assembly.GetName().Version.Build, _
                    uoSBWebErr.VirheNro, uoSBWebErr.Virheteksti)
            Else
                proBWriteLog.WriteLog("setExternalData", "End", "", "")
            End If

            proBWriteLog = Nothing
            uoSBWebErr = Nothing
        End Try

        Return returnObject
    End Function

    ''' <summary>
    ''' Reads named external data from a parent object. It follows the same parent-type mapping,
    ''' version gate and dedicated connection as setExternalData, but asks only for view permission
    ''' and logs only exceptions and connection failures.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getExternalData(ByVal ParentType As TCMXMLResponse.ParentTypeEnum, _
                                ByVal ParentID As String, _
                                ByVal Name As String) As TCMXMLResponse.getExternalDataResponse

        Dim nuProject As Integer
        Dim nuParent As Integer
        Dim uoPnuProjectPermission As clsBProject.pnuProjectPermission

        Dim strSession As String


        Dim returnObject As New TCMXMLResponse.getExternalDataResponse

        Dim proBProject As clsBProject

        Dim proBWriteLog As New clsBWriteLog
        Dim uoDBPort As SBWebDBPort
        Dim uoSBWebErr As New SBWebErr

        Try
            Dim bIsAssemblyObject As Boolean
            Dim nuExpectedParent As Integer
            ' This must stay in step with the mapping in setExternalData, because both sides
            ' derive the project and parent IDs the same way.
            Select Case ParentType
                Case tcmXMLResponse.ParentTypeEnum.PROJECT
                    bIsAssemblyObject = False
                    nuExpectedParent = 0
                Case tcmXMLResponse.ParentTypeEnum.PROJECTCALCULATION
                    bIsAssemblyObject = False
                    nuExpectedParent = 0
                Case tcmXMLResponse.ParentTypeEnum.BUILDINGELEMENT
                    bIsAssemblyObject = True
                    nuExpectedParent = 3
                Case tcmXMLResponse.ParentTypeEnum.COMPONENT
                    bIsAssemblyObject = True
                    nuExpectedParent = 3
            End Select

            strSession = SetHeader(uoSBWebErr, bIsAssemblyObject, Context.Request.Url.AbsoluteUri, proBWriteLog)
            If CheckHeader(nuExpectedParent, uoSBWebErr) Then


                If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then

                    ' Below version 400000 the method returns an empty response without recording
                    ' an error.
                    If puoSessions.pucSessions(strSession).puoDBSettings.DatabaseVersion >= 400000 Then
                        uoDBPort = New SBWebDBPort(puoSessions.pucSessions(strSession).puoDBSettings.ConnectionString)
                        proBProject = New clsBProject(uoDBPort)

                        If bIsAssemblyObject Then
                            nuProject = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                            nuParent = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.ProjectCalculation)
                        Else
                            If ParentType = tcmXMLResponse.ParentTypeEnum.PROJECT Then
                                nuParent = -1
                                nuProject = SBFormat.UiToBus_Int(ParentID)
                            Else
                                nuParent = SBFormat.UiToBus_Int(ParentID)
                                nuProject = proBProject.GetProjectID(puoSessions.pucSessions(strSession), nuParent)
                            End If
                        End If

                        uoPnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If (clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSession), nuProject, uoPnuProjectPermission, False)) Then

                            Dim uoSBErr As New SBFunctionErrorResult
                            Using uoConnection As New SqlConnection
                                Dim nuResult As SBFunctionResult(Of Boolean) = SBDB.OpenConnection(uoConnection, puoSessions.pucSessions(strSession).puoDBSettings.ReturnSQLClientConnectionString)
                                If nuResult.HasError Then
                                    uoSBErr.SBErr = nuResult.SBErr
                                    proBWriteLog.WriteLog("getExternalData exception", uoSBErr.SBErr.ErrorNumber, uoSBErr.SBErr.ErrorText, "")
                                    uoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, uoSBErr.SBErr.ErrorText, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
                                End If
                                nuResult = Nothing
                                If Not (uoSBErr.HasError) Then
                                    ' The named value is looked up with the same parent, project
                                    ' and ParentType that setExternalData used to store it.
                                    Dim uoResult = clsBExternalData.getExternalData(puoSessions.pucSessions(strSession), nuParent, nuProject, proBWriteLog, ParentType, ParentID, Name, uoConnection)
                                    If Not uoResult.HasError Then
                                        returnObject = uoResult.Response
                                    Else
                                        ' Unlike setExternalData, a failure reported by
                                        ' clsBExternalData is not logged here. It only reaches the
                                        ' caller through the fault.
                                        uoSBWebErr = uoResult.WebErr
                                    End If
                                    uoResult = Nothing
                                End If
                                SBDB.CloseConnection(uoConnection)
                            End Using
                            uoSBErr = Nothing
                        Else
                            uoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            proBWriteLog.WriteLog("getExternalData exception", ex.GetBaseException.ToString, "", "")
            uoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            proBProject = Nothing
            proBWriteLog = Nothing

            If uoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(uoSBWebErr.HeaderException, _
                                    uoSBWebErr.SoapFaultString, uoSBWebErr.SoapFaultCode, _
                                    Context.Request.Url.AbsoluteUri, _
                                    Me.GetType().Assembly.GetName().Version.Major, _
                    Me.GetType().Assembly.GetName().Version.Minor, Me.GetType().Assembly.GetName().Version.Build, _
                    uoSBWebErr.VirheNro, uoSBWebErr.Virheteksti)
            End If

            uoSBWebErr = Nothing
        End Try

        Return returnObject
    End Function

    ''' <summary>
    ''' Clears the schedule lock of the header's project and returns nothing. Here
    ''' CheckExecutingConditions runs before CheckHeader, the reverse of the external data methods.
    ''' Only view permission is required. clsBTask.clearScheduleLock receives uoSBWebErr and records
    ''' its own failures in it.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Sub clearScheduleLock()
        Dim strSession As String

        Dim uoSBWebErr As New SBWebErr
        Dim proBWriteLog As New clsBWriteLog

        Try
            strSession = SetHeader(uoSBWebErr, True, Context.Request.Url.AbsoluteUri, proBWriteLog)
            If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then
                ' The session-read entry and the end entry in the Finally block are both
                ' timestamped, so the time spent clearing the lock can be read from the log.
                proBWriteLog.WriteLog("clearScheduleLock session luettu " & Now.ToString, "", "", "")

                ' The READ requirement is what guarantees a project in the header before it is
                ' converted below.
                If CheckHeader(HeaderRequirement.READ, uoSBWebErr) Then
                    Dim Project As Integer = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim uoPnuProjectPermission As clsBProject.pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                    If (clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSession), Project, uoPnuProjectPermission, False)) Then
                        clsBTask.clearScheduleLock(puoSessions.pucSessions(strSession), Project, proBWriteLog, uoSBWebErr)
                    Else
                        uoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If

                End If

            End If

        Catch ex As Exception
            proBWriteLog.WriteLog("clearScheduleLock", ex.GetBaseException.ToString, "", "")
            ' The exception overload of AsetaVirhe is used here, unlike the external data methods,
            ' which build a server-error entry by hand.
            uoSBWebErr.AsetaVirhe(ex)
        Finally
            ' The end entry is written on every path, including failures and exceptions, before
            ' any error entry.
            proBWriteLog.WriteLog("clearScheduleLock loppuu " & Now.ToString, "", "", "")
            If (uoSBWebErr.HasError()) Then
                proBWriteLog.WriteLog("clearScheduleLock virhe " & uoSBWebErr.Virheteksti & " " & uoSBWebErr.VirheNro & Now.ToString, "", "", "")
            End If


            proBWriteLog = Nothing

            ' HandlePossibleError acts on the stored error. It has to run after the logging above
            ' and before uoSBWebErr is cleared.
            HandlePossibleError(uoSBWebErr)

            uoSBWebErr = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Lists schedule locks for the session without reading a project from the header. There is no
    ''' CheckHeader call and no project permission check, so CheckExecutingConditions is the only
    ''' gate.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getScheduleLockList() As TCMXMLResponse.ScheduleLockListResponse
        Dim response As New TCMXMLResponse.ScheduleLockListResponse()

        Dim strSession As String

        Dim uoSBWebErr As New SBWebErr
        Dim proBWriteLog As New clsBWriteLog

        Try
            strSession = SetHeader(uoSBWebErr, False, Context.Request.Url.AbsoluteUri, proBWriteLog)
            If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then
                ' The whole response is replaced by clsBTask's result, which can also record
                ' errors in uoSBWebErr. When the gate fails, the empty response created above is
                ' returned.
                response = clsBTask.getScheduleLockList(puoSessions.pucSessions(strSession), proBWriteLog, uoSBWebErr)
            End If
        Catch ex As Exception
            proBWriteLog.WriteLog("getScheduleLockList", ex.GetBaseException.ToString, "", "")
            uoSBWebErr.AsetaVirhe(ex)
        Finally
            If (uoSBWebErr.HasError()) Then
                proBWriteLog.WriteLog("getScheduleLockList virhe " & uoSBWebErr.Virheteksti & " " & uoSBWebErr.VirheNro & Now.ToString, "", "", "")
            End If

            proBWriteLog = Nothing

            HandlePossibleError(uoSBWebErr)

            uoSBWebErr = Nothing
        End Try

        Return (response)
    End Function

    ''' <summary>
    ''' Lists the schedule resource libraries of the header's project. The gating is the same as in
    ''' clearScheduleLock, except that SetHeader gets False. The project is read from the header
    ''' only after CheckHeader has passed with the READ requirement.
    ''' </summary>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getScheduleResourceLibraryList() As TCMXMLResponse.ScheduleResourceLibraryListResponse
        Dim response As New TCMXMLResponse.ScheduleResourceLibraryListResponse()

        Dim strSession As String

        Dim uoSBWebErr As New SBWebErr
        Dim proBWriteLog As New clsBWriteLog

        Try
            strSession = SetHeader(uoSBWebErr, False, Context.Request.Url.AbsoluteUri, proBWriteLog)
            If CheckExecutingConditions(uoSBWebErr, strSession, proBWriteLog, 0, 0) Then

                If CheckHeader(HeaderRequirement.READ, uoSBWebErr) Then
                    Dim Project As Integer = SBFormat.RecoToBus_Int(tcmXMLHeaderRequest.Project)
                    Dim uoPnuProjectPermission As clsBProject.pnuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                    If (clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSession), Project, uoPnuProjectPermission, False)) Then
                        ' clsBTask fills the response and records any failure in uoSBWebErr. If it
                        ' fails, HandlePossibleError in the Finally block deals with the error.
                        response = clsBTask.getScheduleResourceLibraryList(puoSessions.pucSessions(strSession), Project, proBWriteLog, uoSBWebErr)
                    Else
                        uoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                End If
            End If

        Catch ex As Exception
            proBWriteLog.WriteLog("getScheduleResourceLibraryList", ex.GetBaseException.ToString, "", "")
            uoSBWebErr.AsetaVirhe(ex)
        Finally
            If (uoSBWebErr.HasError()) Then
                proBWriteLog.WriteLog("getScheduleResourceLibraryList virhe " & uoSBWebErr.Virheteksti & " " & uoSBWebErr.VirheNro & Now.ToString, "", "", "")
            End If

            proBWriteLog = Nothing

            HandlePossibleError(uoSBWebErr)

            uoSBWebErr = Nothing
        End Try

        Return (response)
    End Function

#End Region

End Class
End Namespace
