' Exposes SOAP web methods on drarovoXML that clear quantities by source name, list the sources of
' a project calculation, and add or set assembly templates. Each method runs the same guarded
' pipeline. SetHeader turns the incoming SOAP header into a session ID, and
' CheckExecutingConditions checks it. That session is then looked up in modtcmXML.puoSessions, and
' its connection string builds one SBWebDBPort that clsBProject, clsBYle and clsBAssembly all
' share. Project and calculation IDs arrive in the header as text and are converted by YLEFormatN;
' project permission is checked before any data call. Failures are collected in an SBWebErr
' instead of thrown, and each Finally block turns a nonzero error number into a SOAP fault through
' clsBSoapException, so validation failures and caught exceptions reach the client the same way.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
Imports EVLALIA.TCMXMLResponse
Imports talnotec.db
Imports talnotec.sys
Imports selranix.common.Constants
Imports TalnotecCommonLib


Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Removes the quantities tied to SourceName in the header's project calculation. As a Sub it
    ''' returns nothing, so the client learns of failure only through the SOAP fault raised in
    ''' Finally. ClearExistingQuantities runs only after the user has modify permission and the
    ''' cost-estimate write check has passed.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub clearExistingQuantities(ByVal SourceName As String)

        Dim SesID As String

        Dim NewProjectID As Integer
        Dim NewProjectCalculationID As Integer

        ' One log writer serves the whole request and is handed down to ClearExistingQuantities,
        ' so its log lines go through the same writer as the ones written here.
        Dim NewLogWriter As clsBWriteLog = New clsBWriteLog()
        Dim proBAssembly As clsBAssembly

        Dim proBDBX As SBWebDBPort
        Dim proBYle As clsBYle

        ' Every failure in this method is recorded in webErr instead of being thrown; a nonzero
        ' VirheNro is the only signal Finally uses to raise the fault.
        Dim webErr As SBWebErr = New SBWebErr()

        Try

            ' SetHeader must run before anything reads the session, because the ID it returns is
            ' the key into modtcmXML.puoSessions for the connection string and the user.
            SesID = SetHeader(webErr, True, Context.Request.Url.AbsoluteUri, NewLogWriter)

            ' When CheckExecutingConditions returns False nothing else is set in this method, so
            ' whether a fault is raised depends on what that call recorded in webErr.
            If CheckExecutingConditions(webErr, SesID, NewLogWriter, 0, 0) Then

                ' The header and then its Project value are tested for Nothing before any
                ' conversion. A missing header gives MISSINGCONTEXT and a missing project gives
                ' MISSINGPROJECT.
                If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then

                        ' A fresh database port is built for each request from the connection
                        ' string in this session's settings. clsBYle and clsBAssembly are both
                        ' constructed over it, and clsBAssembly also receives the clsBYle
                        ' instance.
                        proBDBX = New SBWebDBPort(CStr(modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.ConnectionString))
                        proBYle = New clsBYle(proBDBX)
                        Dim proBProject As clsBProject = New clsBProject(proBDBX)
                        proBAssembly = New clsBAssembly(proBDBX, proBYle)

                        ' The header carries the project as text; YLEFormatN converts it to an
                        ' Integer for the permission checks and the business call.
                        NewProjectID = YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)

                        Dim puuUserAccessLevel As clsBProject.pnuProjectPermission
                        puuUserAccessLevel = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY

                        ' Writing needs MYSA_PROJECTMODIFY. In this method a False result is
                        ' reported as an invalid project ID, not as missing rights.
                        If clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, puuUserAccessLevel, False) Then

                            ' webErr is passed in and a False result sets no error here, so what
                            ' the client sees depends on what this check records.
                            If clsBProject.CheckWriteAccessIfCostEstimateReady(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, webErr) Then

                                ' The calculation is checked only after both permission checks. A
                                ' caller without rights therefore gets the permission outcome even
                                ' when ProjectCalculation is missing.
                                If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then

                                    NewProjectCalculationID = YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)

                                    ' ClearExistingQuantities signals failure by returning False
                                    ' and leaving the details in proBAssembly.SBErr. Those details
                                    ' are logged with the session's user name and copied into
                                    ' webErr by AsetaVirheO.
                                    If Not proBAssembly.ClearExistingQuantities(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, NewProjectCalculationID, SourceName, NewLogWriter) Then

                                        NewLogWriter.WriteLog("clearExistingQuantities  Virhe maarien poistossa", proBAssembly.SBErr.VirheNro.ToString(), proBAssembly.SBErr.Virheteksti, modtcmXML.puoSessions.pucSessions(SesID).UserName)
                                        webErr.AsetaVirheO(proBAssembly.SBErr)

                                    End If

                                Else
                                    webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If

                            End If
                        Else
                            webErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If

                        proBDBX = Nothing
                        proBYle = Nothing


                    Else
                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                Else
                    webErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                End If

            End If

        Catch aoException As Exception
            ' Unlike the other methods here, the exception's own Message becomes the fault text,
            ' and the stack trace is written to the log.
            NewLogWriter.WriteLog("clearExistingQuantities exception", aoException.GetBaseException.ToString, aoException.Message, aoException.StackTrace)
            webErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, aoException.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            proBAssembly = Nothing
            NewLogWriter = Nothing
            ' Raising the fault in Finally covers validation failures and caught exceptions alike.
            ' The assembly's major, minor and build version numbers go into it along with the
            ' error number and text. If ThrowException throws, the assignment after it is not
            ' reached.
            If webErr.VirheNro <> 0 Then clsBSoapException.ThrowException(webErr.HeaderException, webErr.SoapFaultString, webErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, webErr.VirheNro, webErr.Virheteksti)
            webErr = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Returns the sources of the header's project calculation to a caller with view permission.
    ''' The result starts as an empty SourceListResponse, so any path that records no error returns
    ''' that empty object.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getSourceList() As SourceListResponse

        getSourceList = New TCMXMLResponse.SourceListResponse

        Dim SesID As String
        ' Starts as an empty DataSet, so the Dispose check after the main branch has a valid
        ' object even when the lookup is skipped.
        Dim NewDataSet As DataSet = New DataSet
        Dim proBProject As clsBProject

        Dim NewProjectID As Integer
        Dim NewProjectCalculationID As Integer

        Dim NewLogWriter As clsBWriteLog = New clsBWriteLog()

        Dim proBDBX As SBWebDBPort

        Dim webErr As SBWebErr = New SBWebErr()

        Try

            SesID = SetHeader(webErr, True, Context.Request.Url.AbsoluteUri, NewLogWriter)

            If CheckExecutingConditions(webErr, SesID, NewLogWriter, 0, 0) Then

                ' The query runs only when the session's database version is at least 400000.
                ' Below that, no error is set here and the empty response is returned.
                If modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.DatabaseVersion >= 400000 Then

                    If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then

                            proBDBX = New SBWebDBPort(CStr(modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.ConnectionString))
                            proBProject = New clsBProject(proBDBX)

                            NewProjectID = YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            NewProjectCalculationID = YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)

                            Dim puuUserAccessLevel As clsBProject.pnuProjectPermission
                            ' Reading asks for MYSA_PROJECTVIEW instead of the MYSA_PROJECTMODIFY
                            ' level that the writing methods in this file require.
                            puuUserAccessLevel = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            If clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, puuUserAccessLevel, False) Then

                                ' GetSourceList returns Nothing on failure and leaves the reason
                                ' in proBProject.SBErr, which the Else branch logs and copies into
                                ' webErr.
                                NewDataSet = proBProject.GetSourceList(modtcmXML.puoSessions.pucSessions(SesID), NewProjectCalculationID)

                                If Not IsNothing(NewDataSet) Then

                                    ' The response is filled from the DataSet before the DataSet
                                    ' is disposed further down. Reversing that order would hand
                                    ' FillSourceListResponse a disposed object.
                                    getSourceList = proBXML.FillSourceListResponse(NewDataSet)

                                Else
                                    NewLogWriter.WriteLog("getSourceList", proBProject.SBErr.VirheNro.ToString, proBProject.SBErr.Virheteksti.ToString, "")
                                    webErr.AsetaVirheO(proBProject.SBErr)
                                End If

                            Else
                                webErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                            End If

                            proBDBX = Nothing

                        Else
                            webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    Else
                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                End If


            End If

            ' Dispose runs only on the normal path. An exception skips it, and Finally then only
            ' drops the reference.
            If YLEIsObjValid(NewDataSet) Then NewDataSet.Dispose()

        Catch aoException As Exception
            ' Only the base exception goes to the log; the client-facing fault carries the
            ' exception Message under Client.Unexpected.
            NewLogWriter.WriteLog("getSourceList exception", aoException.GetBaseException.ToString, "", "")
            webErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, aoException.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            NewDataSet = Nothing
            proBProject = Nothing
            NewLogWriter = Nothing
            If webErr.VirheNro <> 0 Then clsBSoapException.ThrowException(webErr.HeaderException, webErr.SoapFaultString, webErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, webErr.VirheNro, webErr.Virheteksti)
            webErr = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Adds child assembly templates under an existing parent assembly of the given type in the
    ''' header's project calculation. Checks run in this order: header present, session conditions,
    ''' calculation and project present, modify permission, cost-estimate write check, parent type,
    ''' parent existence, then a non-empty list. Only after all of them does
    ''' AddChildAssemblyTemplateList build the response.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function addChildAssemblyTemplateList(ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum,
                                       ByVal ParentAssemblyTemplateID As String,
                                       ByVal ChildAssemblyTemplateList() As AssemblyTemplate) As AddChildAssemblyTemplateListResponse

        addChildAssemblyTemplateList = New TCMXMLResponse.AddChildAssemblyTemplateListResponse

        Dim SesID As String

        Dim NewProjectID As Integer
        Dim NewProjectCalculationID As Integer

        Dim NewLogWriter As clsBWriteLog = New clsBWriteLog()

        Dim proBDBX As SBWebDBPort
        Dim proBYle As clsBYle

        Dim webErr As SBWebErr = New SBWebErr()

        Try

            ' Here the header is tested before SetHeader runs. Its absence is reported as a header
            ' fault rather than a context fault.
            If Not IsNothing(Me.drarovoXMLHeaderRequest) Then

                SesID = SetHeader(webErr, True, Context.Request.Url.AbsoluteUri, NewLogWriter)

                If CheckExecutingConditions(webErr, SesID, NewLogWriter, 0, 0) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                        ' The calculation ID is converted before Project is tested, because the
                        ' permission-failure branch below needs it to choose between two error
                        ' codes.
                        NewProjectCalculationID = YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then

                            proBDBX = New SBWebDBPort(CStr(modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.ConnectionString))
                            proBYle = New clsBYle(proBDBX)
                            Dim proBProject As clsBProject = New clsBProject(proBDBX)
                            Dim proBAssembly As clsBAssembly = New clsBAssembly(proBDBX, proBYle)

                            NewProjectID = YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            Dim puuUserAccessLevel As clsBProject.pnuProjectPermission
                            puuUserAccessLevel = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                            If clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, puuUserAccessLevel, False) Then
                                If clsBProject.CheckWriteAccessIfCostEstimateReady(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, webErr) Then
                                    ' Validating the type first means IsValidAssembly is reached
                                    ' only with a type that CheckParentAssemblyType accepts.
                                    If CheckParentAssemblyType(ParentAssemblyTemplateType) Then
                                        ' ParentAssemblyTemplateID arrives as a string and CInt
                                        ' converts it: "12" gives 12, "2.5" rounds to even and
                                        ' gives 2, and a non-numeric value throws
                                        ' InvalidCastException, which the Catch turns into a
                                        ' server-error fault. On False, the reason is taken from
                                        ' proBAssembly.SBErr.
                                        If proBAssembly.IsValidAssembly(modtcmXML.puoSessions.pucSessions(SesID), CInt(ParentAssemblyTemplateID), ParentAssemblyTemplateType, True, clsBAssembly.CalculationOfProjectWhere("Alakohde_ID", NewProjectCalculationID, NewProjectID), True) Then
                                            ' A Nothing list and an empty list get different error
                                            ' codes: Nothing gives
                                            ' MISSINGCHILDASSEMBLYTEMPLATELIST, and a zero-length
                                            ' array gives EMPTYCHILDASSEMBLYTEMPLATELIST.
                                            If YLEIsObjValid(ChildAssemblyTemplateList) Then
                                                If ChildAssemblyTemplateList.GetLength(0) > 0 Then
                                                    ' On success, the business object's response
                                                    ' replaces the empty one created when the method
                                                    ' started.
                                                    addChildAssemblyTemplateList = proBAssembly.AddChildAssemblyTemplateList(modtcmXML.puoSessions.pucSessions(SesID), ParentAssemblyTemplateType, CInt(ParentAssemblyTemplateID), ChildAssemblyTemplateList, NewProjectCalculationID, NewProjectID, NewLogWriter)
                                                Else
                                                    webErr.AsetaVirhe(MY_DETAILERR_EMPTYCHILDASSEMBLYTEMPLATELIST, "Empty child assembly template list", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                                                End If
                                            Else
                                                webErr.AsetaVirhe(MY_DETAILERR_MISSINGCHILDASSEMBLYTEMPLATELIST, "Missing child assembly template list", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                                            End If
                                        Else
                                            webErr.AsetaVirheO(proBAssembly.SBErr)
                                        End If
                                    Else
                                        webErr.AsetaVirhe(MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATETYPE, "Invalid parent assembly template type", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                                    End If
                                End If
                            Else
                                ' After a permission failure, CheckProjectCalculationID decides
                                ' the reported error. A calculation ID it recognises means the
                                ' user lacks rights; otherwise the calculation ID itself is
                                ' reported as invalid.
                                If proBProject.CheckProjectCalculationID(modtcmXML.puoSessions.pucSessions(SesID), NewProjectCalculationID) Then
                                    webErr.AsetaVirhe(MY_DETAILERR_NOWRITEACCESS, "No write access", New XmlQualifiedName("Client.Permission"), "The user has insufficient rights for the operation", False)
                                Else
                                    webErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTCALCULATION, "Invalid project calculation ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If
                            End If

                            proBDBX = Nothing
                            proBYle = Nothing
                            proBProject = Nothing
                            proBAssembly = Nothing
                        Else
                            webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    Else
                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If

                End If
            Else
                webErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Header"), "The request header is missing or invalid", True)
            End If

        Catch aoException As Exception
            NewLogWriter.WriteLog("addAssemblyTemplateList exception", aoException.GetBaseException.ToString, "", "")
            ' The client gets only the generic text "Server error"; the exception details stay in
            ' the log.
            webErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            NewLogWriter = Nothing
            If webErr.VirheNro <> 0 Then clsBSoapException.ThrowException(webErr.HeaderException, webErr.SoapFaultString, webErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, webErr.VirheNro, webErr.Virheteksti)
            webErr = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sets the child assembly templates of an existing parent, using the same permission, type and
    ''' parent checks as addChildAssemblyTemplateList but calling SetChildAssemblyTemplateList.
    ''' Header validation goes through CheckHeader with the MODIFY requirement instead of explicit
    ''' Nothing tests.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function setChildAssemblyTemplateList(ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum,
                                       ByVal ParentAssemblyTemplateID As String,
                                       ByVal ChildAssemblyTemplateList() As AssemblyTemplate) As SetChildAssemblyTemplateListResponse

        setChildAssemblyTemplateList = New TCMXMLResponse.SetChildAssemblyTemplateListResponse

        Dim SesID As String

        Dim NewProjectID As Integer
        Dim NewProjectCalculationID As Integer

        Dim NewLogWriter As clsBWriteLog = New clsBWriteLog()

        Dim proBDBX As SBWebDBPort
        Dim proBYle As clsBYle
        Dim proBassembly As clsBAssembly

        Dim webErr As SBWebErr = New SBWebErr()

        Try

            ' SetHeader still runs before CheckHeader, so the session ID exists before any header
            ' requirement is tested.
            SesID = SetHeader(webErr, True, Context.Request.Url.AbsoluteUri, NewLogWriter)

            ' Project and ProjectCalculation are read below without their own Nothing checks.
            ' Whatever CheckHeader accepts here is what reaches YLEFormatN.
            If CheckHeader(HeaderRequirement.MODIFY, webErr) Then
                ' Both IDs are converted before CheckExecutingConditions, so every branch below
                ' can use them, including the error branch that checks the calculation ID.
                NewProjectCalculationID = YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                NewProjectID = YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)

                ' CheckExecutingConditions runs only after CheckHeader has passed, so a header
                ' failure ends the method before the session is checked.
                If CheckExecutingConditions(webErr, SesID, NewLogWriter, 0, 0) Then
                    proBDBX = New SBWebDBPort(CStr(modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.ConnectionString))
                    Dim proBProject As clsBProject = New clsBProject(proBDBX)

                    Dim puuUserAccessLevel As clsBProject.pnuProjectPermission
                    puuUserAccessLevel = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                    If clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, puuUserAccessLevel, False) Then
                        If clsBProject.CheckWriteAccessIfCostEstimateReady(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, webErr) Then
                            If CheckParentAssemblyType(ParentAssemblyTemplateType) Then
                                ' clsBYle and clsBAssembly are built only once the permission,
                                ' write and type checks have passed. On other paths the variables
                                ' stay unset and are simply set to Nothing.
                                proBYle = New clsBYle(proBDBX)
                                proBassembly = New clsBAssembly(proBDBX, proBYle)
                                If proBassembly.IsValidAssembly(modtcmXML.puoSessions.pucSessions(SesID), CInt(ParentAssemblyTemplateID), ParentAssemblyTemplateType, True, clsBAssembly.CalculationOfProjectWhere("Alakohde_ID", NewProjectCalculationID, NewProjectID), True) Then
                                    ' Only Nothing is rejected here. Unlike the add method, a
                                    ' zero-length array is passed on to
                                    ' SetChildAssemblyTemplateList.
                                    If YLEIsObjValid(ChildAssemblyTemplateList) Then
                                        setChildAssemblyTemplateList = proBassembly.SetChildAssemblyTemplateList(modtcmXML.puoSessions.pucSessions(SesID), ParentAssemblyTemplateType, CInt(ParentAssemblyTemplateID), ChildAssemblyTemplateList, NewProjectCalculationID, NewProjectID, NewLogWriter)
                                    Else
                                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGCHILDASSEMBLYTEMPLATELIST, "Missing child assembly template list", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                                    End If
                                Else
                                    ' IsValidAssembly rejected the parent, and its SBErr becomes
                                    ' the fault unchanged.
                                    webErr.AsetaVirheO(proBassembly.SBErr)
                                End If
                            Else
                                webErr.AsetaVirhe(MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATETYPE, "Invalid parent assembly template type", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
                            End If
                        End If
                    Else
                        If proBProject.CheckProjectCalculationID(modtcmXML.puoSessions.pucSessions(SesID), NewProjectCalculationID) Then
                            webErr.AsetaVirhe(MY_DETAILERR_NOWRITEACCESS, "No write access", New XmlQualifiedName("Client.Permission"), "The user has insufficient rights for the operation", False)
                        Else
                            webErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTCALCULATION, "Invalid project calculation ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    End If
                    proBDBX = Nothing
                    proBYle = Nothing
                    proBProject = Nothing
                    proBassembly = Nothing

                End If
            End If

        Catch aoException As Exception
            NewLogWriter.WriteLog("setAssemblyTemplateList exception", aoException.GetBaseException.ToString, "", "")
            webErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            NewLogWriter = Nothing
            If webErr.VirheNro <> 0 Then clsBSoapException.ThrowException(webErr.HeaderException, webErr.SoapFaultString, webErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, webErr.VirheNro, webErr.Virheteksti)
            webErr = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Adds top-level assembly templates of AssemblyType to the header's project calculation. The
    ''' list is checked before the session conditions. Log lines mark the start, a successful
    ''' permission check, and the outcome of the save.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function addAssemblyTemplateList(ByVal AssemblyType As AssemblyTypeEnum,
                                      ByVal AssemblyTemplateList() As AssemblyTemplate) As AddAssemblyTemplateListResponse

        addAssemblyTemplateList = New TCMXMLResponse.AddAssemblyTemplateListResponse

        Dim SesID As String

        Dim NewProjectID As Integer
        Dim NewProjectCalculationID As Integer

        Dim proBAssembly As clsBAssembly
        Dim NewLogWriter As clsBWriteLog = New clsBWriteLog()

        Dim proBDBX As SBWebDBPort
        Dim proBYle As clsBYle

        Dim webErr As SBWebErr = New SBWebErr()

        Try
            SesID = SetHeader(webErr, True, Context.Request.Url.AbsoluteUri, NewLogWriter)
            ' The start is logged right after SetHeader and before any validation, so a rejected
            ' call also leaves this line.
            NewLogWriter.WriteLog("addAssemblyTemplateList start", "", "", "")

            ' The list is validated first, so a call without a list gets
            ' MISSINGASSEMBLYTEMPLATELIST even when the session or header would also fail.
            If YLEIsObjValid(AssemblyTemplateList) Then

                If CheckExecutingConditions(webErr, SesID, NewLogWriter, 0, 0) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then

                            proBDBX = New SBWebDBPort(CStr(modtcmXML.puoSessions.pucSessions(SesID).puoDBSettings.ConnectionString))
                            proBYle = New clsBYle(proBDBX)
                            Dim proBProject As clsBProject = New clsBProject(proBDBX)
                            proBAssembly = New clsBAssembly(proBDBX, proBYle)

                            NewProjectID = YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)

                            Dim puuUserAccessLevel As clsBProject.pnuProjectPermission
                            puuUserAccessLevel = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                            If clsBProject.CheckUserPermissionForProject(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, puuUserAccessLevel, False) Then

                                If clsBProject.CheckWriteAccessIfCostEstimateReady(modtcmXML.puoSessions.pucSessions(SesID), NewProjectID, webErr) Then

                                    NewLogWriter.WriteLog("addAssemblyTemplateList", "User permission OK", "", "")

                                    ' Unlike the child-template methods, the calculation's
                                    ' presence is checked only after both permission checks have
                                    ' passed.
                                    If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                                        NewProjectCalculationID = YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                                        addAssemblyTemplateList = proBAssembly.AddAssemblyTemplateList(modtcmXML.puoSessions.pucSessions(SesID), AssemblyType, AssemblyTemplateList, NewProjectCalculationID, NewProjectID, False, NewLogWriter)
                                        ' MY_DETAILERR_INVALIDASSEMBLYTEMPLATE from the business
                                        ' object is logged as OK and not copied to webErr. The
                                        ' response built by AddAssemblyTemplateList is then
                                        ' returned without a fault. Any other nonzero code becomes
                                        ' the fault.
                                        If proBAssembly.SBErr.VirheNro = 0 Or proBAssembly.SBErr.VirheNro = MY_DETAILERR_INVALIDASSEMBLYTEMPLATE Then
                                            NewLogWriter.WriteLog("addAssemblyTemplateList", "OK", "", "")
                                        Else
                                            NewLogWriter.WriteLog("addAssemblyTemplateList", "Error in saving assemblies.", proBAssembly.SBErr.VirheNro.ToString, proBAssembly.SBErr.Virheteksti.ToString)
                                            webErr.AsetaVirheO(proBAssembly.SBErr)
                                        End If
                                    Else
                                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                    End If

                                End If
                            Else
                                ' This branch is reached when the permission check fails. As in the
                                ' child-template methods, an existing calculation ID means missing
                                ' rights (-100020), otherwise the ID is invalid (-100007).
                                If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) AndAlso proBProject.CheckProjectCalculationID(modtcmXML.puoSessions.pucSessions(SesID), YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)) Then
                                    webErr.AsetaVirhe(MY_DETAILERR_NOWRITEACCESS, "No write access", New XmlQualifiedName("Client.Permission"), "The user has insufficient rights for the operation", False)
                                Else
                                    webErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTCALCULATION, "Invalid project calculation ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If
                            End If

                            proBDBX = Nothing
                            proBYle = Nothing

                        Else
                            webErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    Else
                        ' In this file the True flag of AsetaVirhe appears only together with the
                        ' Client.Header code, for a missing request header.
                        webErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Header"), "The request header is missing or invalid", True)
                    End If
                End If
            Else
                webErr.AsetaVirhe(MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST, "Missing assembly template list", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", False)
            End If

        Catch aoException As Exception
            NewLogWriter.WriteLog("addAssemblyTemplateList exception", aoException.GetBaseException.ToString, "", "")
            ' This catch uses the fault code Server, where the other methods in this file use
            ' Client.Unexpected.
            webErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Server"), "An unexpected exception occured on the server", False)
        Finally
            proBAssembly = Nothing
            NewLogWriter = Nothing
            If webErr.VirheNro <> 0 Then clsBSoapException.ThrowException(webErr.HeaderException, webErr.SoapFaultString, webErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, webErr.VirheNro, webErr.Virheteksti)
            webErr = Nothing
        End Try

    End Function


End Class
End Namespace
