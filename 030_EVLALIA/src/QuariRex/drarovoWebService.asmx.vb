' Web service methods that return assembly data for one project calculation as SOAP responses,
' reading the project and calculation from the drarovoXMLHeaderRequest SOAP header. Each request
' takes the same path: check the enum argument, resolve the session key with SetHeader, pass
' CheckExecutingConditions, check the header fields and project view permission, query
' clsBAssembly into a DataSet, then convert it with proBXML. Every failure is recorded in a local
' SBWebErr instead of returning early. The Finally block turns a nonzero error number into a SOAP
' fault through clsBSoapException. getAssemblyInstance only picks a private helper by template
' type, and that helper follows the same pattern.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Data.SqlTypes
Imports Microsoft.VisualBasic
Imports System.Data
Imports EVLALIA.TCMXMLResponse

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService

#Region "Assembly"

    ''' <summary>
    ''' Returns the assemblies of one type for the calculation named in the header. The two bit-mask
    ''' filters choose which sections the query fetches and the response holds.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getAssemblyQuantityList(ByVal AssemblyType As AssemblyTypeEnum, ByVal TemplateElementFilter As Integer, ByVal InstanceElementFilter As Integer) As AssemblyQuantityListResponse
        Dim vreStructureResponse As New AssemblyQuantityListResponse
        ' Starts as an empty DataSet, so the dispose check after the nested Ifs always has an
        ' object, even when validation stops before the query. VB names are case-insensitive, so
        ' dsResultinstanceSet further down is this same variable.
        Dim dsResultInstanceSet As New DataSet

        Dim proBAssembly As clsBAssembly
        Dim usSession As String

        Dim blnStructure As Boolean
        Dim blnInstance As Boolean
        Dim blnCost As Boolean
        Dim blnArea As Boolean
        Dim blnLocation As Boolean
        Dim blnInstanceNotes As Boolean
        Dim blnResourceCost As Boolean
        Dim blnNotes As Boolean
        Dim blnResource As Boolean
        Dim blnNumResource As Boolean
        Dim blnAttachment As Boolean

        Dim lnuProjectID As Integer
        Dim eProjectPermission As clsBProject.pnuProjectPermission

        Dim proWriteLog As New clsBWriteLog
        Dim proYle As clsBYle
        Dim proDb As SBWebDBPort
        Dim Err As New SBWebErr

        Try
            proWriteLog.WriteLog("getAssemblyQuantityList start", "", "", "")
            If CheckAssemblyType(AssemblyType) Then
                proWriteLog.WriteLog("getAssemblyQuantityList", "AssemblyType OK", "", "")
                ' SetHeader returns the key that indexes puoSessions.pucSessions for the rest of
                ' the method. It receives Err, so header problems land in the same error object.
                usSession = SetHeader(Err, True, Context.Request.Url.AbsoluteUri, proWriteLog)
                ' This method adds no error of its own when the check fails. Only what is already
                ' in Err decides whether a fault is raised.
                If CheckExecutingConditions(Err, usSession, proWriteLog) Then
                    If Not IsNothing(drarovoXMLHeaderRequest) Then
                        If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                            ' One connection port, built from the session's own database settings,
                            ' is shared by proYle and proBAssembly for the whole request.
                            proDb = New SBWebDBPort(puoSessions.pucSessions(usSession).puoDBSettings.ConnectionString)
                            proYle = New clsBYle(proDb)
                            Dim proProject As New clsBProject(proDb)
                            proBAssembly = New clsBAssembly(proDb, proYle)
                            ' The header Project value is converted to an Integer through
                            ' YLEFormatN with the pnuInteger type and 0 as its last argument. Both
                            ' the permission check and the query use this number.
                            lnuProjectID = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0)
                            eProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            ' Only view permission is needed. A project the user may not view
                            ' faults with the same code and text as an invalid project ID.
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(usSession), lnuProjectID, eProjectPermission) Then
                                proWriteLog.WriteLog("getAssemblyQuantityList", "Project permission OK", "", "")
                                If Not IsNothing(drarovoXMLHeaderRequest.ProjectCalculation) Then
                                    ' TemplateElementFilter bits: 1 structure, 2 instances, 4
                                    ' cost, 8 area, 16 notes, 32 resources, 64 resource
                                    ' quantities, 128 attachments. For example, 13 (1+4+8) asks
                                    ' for structure, cost and area only.
                                    blnStructure = IIf((TemplateElementFilter And 1) > 0, True, False)
                                    blnInstance = IIf((TemplateElementFilter And 2) > 0, True, False)
                                    blnCost = IIf((TemplateElementFilter And 4) > 0, True, False)
                                    blnArea = IIf((TemplateElementFilter And 8) > 0, True, False)
                                    blnAttachment = IIf((TemplateElementFilter And 128) > 0, True, False)
                                    ' The notes, resources and resource quantity flags also need a
                                    ' user right: COSTIFORMATION for the first two,
                                    ' LABORINFORMATION for the third. A set bit without the right
                                    ' yields False. IIf evaluates all its arguments, so
                                    ' CheckUserRights runs on these three lines even when the bit
                                    ' is clear.
                                    blnNotes = IIf((TemplateElementFilter And 16) > 0, proYle.CheckUserRights(puoSessions.pucSessions(usSession), pnuUserRights.COSTIFORMATION, proWriteLog), False)
                                    blnResource = IIf((TemplateElementFilter And 32) > 0, proYle.CheckUserRights(puoSessions.pucSessions(usSession), pnuUserRights.COSTIFORMATION, proWriteLog), False)
                                    blnNumResource = IIf((TemplateElementFilter And 64) > 0, proYle.CheckUserRights(puoSessions.pucSessions(usSession), pnuUserRights.LABORINFORMATION, proWriteLog), False)

                                    ' InstanceElementFilter uses its own bits: 1 location, 2
                                    ' instance notes, 4 resource cost. For example, 5 selects
                                    ' location and resource cost.
                                    blnLocation = IIf((InstanceElementFilter And 1) > 0, True, False)
                                    blnInstanceNotes = IIf((InstanceElementFilter And 2) > 0, True, False)
                                    blnResourceCost = IIf((InstanceElementFilter And 4) > 0, True, False)

                                    ' The ProjectCalculation header value is passed as it came,
                                    ' not converted. The ninth flag is always False from this
                                    ' method.
                                    dsResultinstanceSet = proBAssembly.GetAssemblyList(puoSessions.pucSessions(usSession), lnuProjectID, drarovoXMLHeaderRequest.ProjectCalculation, AssemblyType, blnStructure, blnInstance, blnCost, blnArea, False, blnLocation, blnInstanceNotes, blnNotes, blnResource, blnNumResource, blnAttachment, blnResourceCost)
                                    ' A Nothing result means the query failed. The error text
                                    ' stored on proBAssembly.SBErr becomes the fault.
                                    If Not IsNothing(dsResultInstanceSet) Then
                                        ' The formatter receives the raw filters and also the
                                        ' three rights-gated flags, so it sees the rights outcome
                                        ' and not only the requested bits.
                                        vreStructureResponse = proBXML.FillAssemblyQuantityListResponse(dsResultinstanceSet, AssemblyType, TemplateElementFilter, InstanceElementFilter, blnNotes, blnResource, blnNumResource)
                                        proWriteLog.WriteLog("getAssemblyQuantityList", "OK", "", "")
                                    Else
                                        proWriteLog.WriteLog("GetAssemblyQuantityList", "Virhe tietojen haussa", proBAssembly.SBErr.Virheteksti, "")
                                        Err.AsetaVirheO(proBAssembly.Sberr)
                                    End If
                                Else
                                    ' All the context errors below use the Client.Context fault
                                    ' code and differ only in their detail number and text.
                                    Err.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If
                            Else
                                Err.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                            End If
                            ' These are cleared only on the path where they were created.
                            proDb = Nothing
                            proYle = Nothing
                        Else
                            Err.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    Else
                        Err.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                End If
            Else
                Err.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTYPE, "Invalid assembly type", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
            End If

            ' Disposes the result set, or the initial empty set, only when YLEIsObjValid accepts
            ' it.
            If SBWebYle.YLEIsObjValid(dsResultinstanceSet) Then dsResultInstanceSet.Dispose()

        Catch ex As Exception
            proWriteLog.WriteLog("getAssemblyQuantityList exception", ex.GetBaseException.ToString, "", "")
            ' The exception message goes into the fault text. The full base exception is written
            ' only to the log.
            Err.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            dsResultInstanceSet = Nothing
            proBAssembly = Nothing
            proWriteLog = Nothing
            ' Runs after the Catch as well, so both recorded validation errors and caught
            ' exceptions go through this one call. It passes the header flag, fault string and
            ' code, request URL, the Major, Minor and Build of this assembly's version, and the
            ' error number and text.
            If Err.VirheNro Then clsBSoapException.ThrowException(Err.HeaderException, Err.SoapFaultString, Err.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, Err.VirheNro, Err.Virheteksti)
            Err = Nothing
        End Try

        Return vreStructureResponse
    End Function

    ''' <summary>
    ''' Returns the instances of one assembly template within the header's project calculation. The
    ''' template, and for components a parent building element, must first pass IsValidAssembly
    ''' against that calculation.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getAssemblyInstanceList(ByVal AssemblyTemplateID As String, ByVal AssemblyTemplateType As AssemblyTemplateTypeEnum, ByVal ParentAssemblyTemplateID As String, _
        ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum, ByVal ElementFilter As Integer) As AssemblyInstanceListResponse

        Dim vreStructureResponse As New AssemblyInstanceListResponse
        Dim dsResultInstanceSet As New DataSet
        Dim blnAssemblyValid As Boolean
        Dim proBAssembly As clsBAssembly
        Dim usSession As String
        Dim blnStructure As Boolean
        Dim lnuProjectID As Integer
        Dim lnuProjectCalculationType As Integer
        Dim eProjectPermission As clsBProject.pnuProjectPermission
        Dim proWriteLog As New clsBWriteLog
        Dim proYle As clsBYle
        Dim proDb As SBWebDBPort
        Dim Err As New SBWebErr


        Try
            If CheckAssemblyTemplateType(AssemblyTemplateType) Then
                usSession = SetHeader(Err, True, Context.Request.Url.AbsoluteUri, proWriteLog)
                If CheckExecutingConditions(Err, usSession, proWriteLog) Then
                    If Not IsNothing(drarovoXMLHeaderRequest) Then
                        If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                            proDb = New SBWebDBPort(puoSessions.pucSessions(usSession).puoDBSettings.ConnectionString)
                            proYle = New clsBYle(proDb)
                            Dim proProject As New clsBProject(proDb)
                            proBAssembly = New clsBAssembly(proDb, proYle)
                            lnuProjectID = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0)
                            eProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(usSession), lnuProjectID, eProjectPermission) Then
                                If Not IsNothing(drarovoXMLHeaderRequest.ProjectCalculation) Then
                                    ' Here the calculation is converted to an Integer, because
                                    ' CalculationOfProjectWhere builds the Alakohde_ID restriction
                                    ' from it and the project ID.
                                    lnuProjectCalculationType = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0)
                                    Select Case AssemblyTemplateType
                                        Case AssemblyTemplateTypeEnum.BUILDINGELEMENT
                                            ' Both template types are checked with False as the
                                            ' fourth argument. Only the parent check below passes
                                            ' True.
                                            blnAssemblyValid = proBAssembly.IsValidAssembly(puoSessions.pucSessions(usSession), AssemblyTemplateID, TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT, False, clsBAssembly.CalculationOfProjectWhere("Alakohde_ID", lnuProjectCalculationType, lnuProjectID))
                                        Case AssemblyTemplateTypeEnum.COMPONENT
                                            blnAssemblyValid = proBAssembly.IsValidAssembly(puoSessions.pucSessions(usSession), AssemblyTemplateID, TCMXMLResponse.AssemblyTypeEnum.COMPONENT, False, clsBAssembly.CalculationOfProjectWhere("Alakohde_ID", lnuProjectCalculationType, lnuProjectID))
                                            ' The parent is checked only when its ID converts to a
                                            ' number above 0. For example, a parent ID of "0"
                                            ' converts to 0, so the component is validated alone.
                                            If blnAssemblyValid AndAlso SBWebYle.YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0) > 0 Then
                                                blnAssemblyValid = proBAssembly.IsValidAssembly(puoSessions.pucSessions(usSession), ParentAssemblyTemplateID, AssemblyTypeEnum.BUILDINGELEMENT, True, clsBAssembly.CalculationOfProjectWhere("Alakohde_ID", lnuProjectCalculationType, lnuProjectID))
                                            End If
                                    End Select


                                    ' This stays False for any template type other than the two
                                    ' handled above, and that path reports whatever proBAssembly.Sberr
                                    ' holds.
                                    If blnAssemblyValid Then
                                        ' Only bit 1 of ElementFilter decides the query. The whole
                                        ' filter still goes to FillAssemblyInstanceListResponse.
                                        blnStructure = IIf((ElementFilter And 1) > 0, True, False)
                                        dsResultinstanceSet = proBAssembly.getAssemblyInstanceList(puoSessions.pucSessions(usSession), AssemblyTemplateID, AssemblyTemplateType, ParentAssemblyTemplateID, blnStructure)

                                        ' A Nothing result means the query failed, so the error
                                        ' stored on proBAssembly becomes the fault.
                                        If Not IsNothing(dsResultinstanceSet) Then
                                            vreStructureResponse = proBXML.FillAssemblyInstanceListResponse(dsResultinstanceSet, AssemblyTemplateType, ElementFilter)
                                        Else
                                            proWriteLog.WriteLog("GetAssemblyInstanceList", "Virhe tietojen haussa", proBAssembly.SBErr.Virheteksti, "")
                                            Err.AsetaVirheO(proBAssembly.Sberr)
                                        End If
                                    Else
                                        ' A validation failure reports the error that
                                        ' IsValidAssembly left on proBAssembly.Sberr.
                                        Err.AsetaVirheO(proBAssembly.Sberr)
                                    End If
                                Else
                                    Err.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If
                            Else
                                Err.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                            End If
                            proDb = Nothing
                            proYle = Nothing
                        Else
                            Err.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                        End If
                    Else
                        Err.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                End If
            Else
                ' This check runs before SetHeader, so an unknown template type faults without
                ' touching the session.
                Err.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTEMPLATETYPE, "Invalid assembly template type", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
            End If

            If SBWebYle.YLEIsObjValid(dsResultinstanceSet) Then dsResultInstanceSet.Dispose()

        Catch ex As Exception
            proWriteLog.WriteLog("getAssemblyInstanceList exception", ex.GetBaseException.ToString, "", "")
            Err.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            dsResultInstanceSet = Nothing
            proBAssembly = Nothing
            proWriteLog = Nothing
            ' Same fault path as in getAssemblyQuantityList: a nonzero Err.VirheNro after the
            ' Catch raises the SOAP fault with the assembly version.
            If Err.VirheNro Then clsBSoapException.ThrowException(Err.HeaderException, Err.SoapFaultString, Err.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, Err.VirheNro, Err.Virheteksti)
            Err = Nothing
        End Try

        Return vreStructureResponse
    End Function
    ''' <summary>
    ''' Dispatches on template type. A value matched by neither Case returns the new, empty
    ''' AssemblyResponse without any fault, because there is no Case Else and no error object here.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getAssemblyInstance(ByVal AssemblyTemplateID As String, ByVal AssemblyTemplateType As AssemblyTemplateTypeEnum, ByVal ParentAssemblyTemplateID As String, _
        ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum, ByVal ElementFilter As Integer) As AssemblyResponse
        Dim resInstanceResponse As New AssemblyResponse
        ' One log writer is created here and lent to the helper. The helper does not release it,
        ' so it is cleared after the call.
        Dim proWriteLog As New clsBWriteLog

        Select Case AssemblyTemplateType
            Case AssemblyTemplateTypeEnum.BUILDINGELEMENT
                resInstanceResponse = getBuildingElementAssemblyInstance(AssemblyTemplateID, ElementFilter, proWriteLog)
            Case AssemblyTemplateTypeEnum.COMPONENT
                resInstanceResponse = getComponentAssemblyInstance(AssemblyTemplateID, ParentAssemblyTemplateID, ElementFilter, proWriteLog)
        End Select

        proWriteLog = Nothing

        Return resInstanceResponse
    End Function

    ''' <summary>
    ''' Builds the response for one component template, optionally under a parent building element,
    ''' limited to components whose Alakohde row belongs to the header project. Unlike the list
    ''' methods, it checks validity before permission and opens the database objects before checking
    ''' the header.
    ''' </summary>
    Private Function getComponentAssemblyInstance(ByVal AssemblyTemplateID As String, ByVal ParentAssemblyTemplateID As String, ByVal ElementFilter As Integer, ByVal voLogiWriter As clsBWriteLog) As AssemblyResponse
        Dim resInstanceResponse As New AssemblyResponse
        ' An empty DataSet at the start lets the dispose check run on every path, including early
        ' failures.
        Dim dsResultInstanceSet As New DataSet

        Dim proBAssembly As clsBAssembly
        Dim usSession As String

        Dim blnStructure As Boolean
        Dim blnCost As Boolean
        Dim blnArea As Boolean

        Dim lnuProjectID As Integer
        Dim eProjectPermission As clsBProject.pnuProjectPermission

        Dim proYle As clsBYle
        Dim proDb As SBWebDBPort
        Dim Err As New SBWebErr

        Try
            ' The caller's log writer is used for session setup and all later logging in this
            ' helper.
            usSession = SetHeader(Err, True, Context.Request.Url.AbsoluteUri, voLogiWriter)
            If CheckExecutingConditions(Err, usSession, voLogiWriter) Then
                ' Created right after CheckExecutingConditions and before the header checks. This
                ' is why they are cleared after the header Ifs close, which covers every inner
                ' path.
                proDb = New SBWebDBPort(puoSessions.pucSessions(usSession).puoDBSettings.ConnectionString)
                proYle = New clsBYle(proDb)
                proBAssembly = New clsBAssembly(proDb, proYle)
                ' Only bit 1 of ElementFilter is read. Cost and area are always off, matching the
                ' NONE cost type and cost value type passed to GetComponentAssembly.
                blnStructure = IIf((ElementFilter And 1) > 0, True, False)
                blnCost = False
                blnArea = False
                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    If Not IsNothing(drarovoXMLHeaderRequest.Project) Then
                        Dim proProject As New clsBProject(proDb)
                        lnuProjectID = SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0)
                        ' The component must belong to some Alakohde row of this project. The
                        ' check runs before the permission check, so a bad ID faults with
                        ' proBAssembly.Sberr ahead of -100006.
                        If proBAssembly.IsValidAssembly(puoSessions.pucSessions(usSession), SBWebYle.YLEFormatN(AssemblyTemplateID, enuBDataType.pnuInteger, 0), TCMXMLResponse.AssemblyTypeEnum.COMPONENT, False, "Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & SBWebYle.YLEFormatSQLN(lnuProjectID, enuBDataType.pnuInteger, ) & ")") Then
                            ' The parent passes if it is a valid building element in the project,
                            ' or if its ID converts to below 1. For example, "0" gives 0 < 1, so
                            ' it passes. Or does not short-circuit, so IsValidAssembly still runs
                            ' for such IDs, and any error it leaves is ignored when the second
                            ' operand is True.
                            If proBAssembly.IsValidAssembly(puoSessions.pucSessions(usSession), SBWebYle.YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0), TCMXMLResponse.AssemblyTypeEnum.BUILDINGELEMENT, True, "Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & SBWebYle.YLEFormatSQLN(lnuProjectID, enuBDataType.pnuInteger, ) & ")") Or (SBWebYle.YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0) < 1) Then
                                eProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(usSession), lnuProjectID, eProjectPermission) Then
                                    ' The template ID is passed here as the original string, while
                                    ' the validity check above received its converted Integer. The
                                    ' parent ID is converted in both places.
                                    dsResultInstanceSet = proBAssembly.GetComponentAssembly(puoSessions.pucSessions(usSession), lnuProjectID, AssemblyTemplateID, SBWebYle.YLEFormatN(ParentAssemblyTemplateID, enuBDataType.pnuInteger, 0), CostTypeEnum.NONE, CostValueTypeEnum.NONE, blnStructure, blnCost, blnArea)
                                    If Not IsNothing(dsResultInstanceSet) Then
                                        resInstanceResponse = proBXML.FillAssemblyResponse(dsResultInstanceSet, AssemblyTemplateTypeEnum.COMPONENT, ElementFilter, CostValueTypeEnum.NONE)
                                    Else
                                        voLogiWriter.WriteLog("GetComponentAssemblyInstance", "Virhe tietojen haussa", proBAssembly.SBErr.Virheteksti, "")
                                        Err.AsetaVirheO(proBAssembly.Sberr)
                                    End If
                                Else
                                    ' Permission is checked only after both validity checks. A
                                    ' user without view rights therefore gets this fault only for
                                    ' IDs that already passed validation.
                                    Err.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                                End If
                            Else
                                ' Parent validation failed, so the error IsValidAssembly left on
                                ' proBAssembly becomes the fault.
                                Err.AsetaVirheO(proBAssembly.Sberr)
                            End If
                        Else
                            Err.AsetaVirheO(proBAssembly.Sberr)
                        End If
                    Else
                        Err.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                    End If
                Else
                    Err.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid", False)
                End If
                proDb = Nothing
                proYle = Nothing
            End If

            ' Disposes the result set, or the initial empty set, when YLEIsObjValid accepts it.
            If SBWebYle.YLEIsObjValid(dsResultinstanceSet) Then dsResultInstanceSet.Dispose()
        Catch ex As Exception
            voLogiWriter.WriteLog("getComponentAssemblyInstance exception", ex.GetBaseException.ToString, "", "")
            Err.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server", False)
        Finally
            dsResultInstanceSet = Nothing
            proBAssembly = Nothing
            ' The log writer is not cleared here, since getAssemblyInstance owns it. Otherwise the
            ' fault handling matches the public methods.
            If Err.VirheNro Then clsBSoapException.ThrowException(Err.HeaderException, Err.SoapFaultString, Err.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, Err.VirheNro, Err.Virheteksti)
            Err = Nothing
        End Try

        Return resInstanceResponse
    End Function

#End Region

End Class

End Namespace
