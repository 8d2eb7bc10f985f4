' Exposes SOAP web methods that return a building element assembly instance and item quantity
' lists for the project named in the tcmXMLHeaderRequest header. Each method first gets a session
' key from SetHeader and checks CheckExecutingConditions. It then builds an SBWebDBPort from that
' session's connection string, checks project view permission, and asks clsBAssembly or
' clsBItemTemplate for a DataSet that proBXML turns into the response. No step throws on a failed
' check; it records the error in an SBWebErr, and each Finally block passes a non-zero VirheNro to
' clsBSoapException.ThrowException. Element filter integers are read as bit masks, with values 1,
' 16 and 32 switching options here, and the whole mask is also passed on.
#Region "Imports"

Imports System.Web
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports com.altalin.ci
Imports com.altalin.ci.dp
Imports com.altalin.ci.db
Imports com.altalin.ci.dp.ef
Imports AltaLinLib
Imports com.talnotec.common
Imports com.talnotec.altalin
Imports com.talnotec.altalin.dp
Imports com.talnotec.altalin.ef
Imports com.talnotec.altalin.ws.server
Imports EVLALIA.TCMXMLResponse
Imports com.talnotec.common.WebSB

Imports EVLALIA.modtcmXML

#End Region

Namespace QuariRex

Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService

#Region "Web Services"


    ''' <summary>
    ''' Returns the building element assembly for AssemblyTemplateID within the header's project.
    ''' Unlike the other methods, it logs through the clsBWriteLog supplied by the caller instead of
    ''' creating its own. It also validates the assembly before it checks project permission.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
        <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
        Private Function getBuildingElementAssemblyInstance(ByVal AssemblyTemplateID As String, ByVal ElementFilter As Integer, ByVal voLogiWriter As clsBWriteLog) As AssemblyResponse

        ' Assigning the function name first gives a default empty response, so a path that only
        ' records an error still has an object to return.
        getBuildingElementAssemblyInstance = New AssemblyResponse

        ' Created with New so the disposal check after the main block has a DataSet to test even
        ' when no query ran.
        Dim aoDSAI As New DataSet

        'Parms
        Dim aoBAssembly As clsBAssembly

        Dim aucSession As String
        Dim aly_ElementAI As Boolean
        Dim aly_ElementAITemplate As Boolean
        Dim aly_ReadOnly As Boolean
        Dim anuProject As Integer
        Dim aeProjectPermission As clsBProject.pnuProjectPermission
        Dim aoSBWebDBPort As SBWebDBPort
        Dim aoBYle As clsBYle

        Dim aoSBWebErr As New SBWebErr
        Dim aoException As Object

        Try
            ' The session key returned here indexes puoSessions.pucSessions for the connection
            ' string and every permission call, so this must run before anything else.
            aucSession = SetHeader(aoSBWebErr, True, Context.Request.Url.AbsoluteUri, voLogiWriter)

            ' When this check fails nothing else in the Try runs, and the Finally block reports
            ' whatever error aoSBWebErr then holds.
            If CheckExecutingConditions(aoSBWebErr, aucSession, voLogiWriter, 0, 0) Then

                'Initialise
                aoSBWebDBPort = New SBWebDBPort(puoSessions.pucSessions(aucSession).puoDBSettings.ConnectionString)
                ' clsBYle and clsBAssembly are both built on the same SBWebDBPort, so they use one
                ' connection string from the session.
                aoBYle = New clsBYle(aoSBWebDBPort)

                aoBAssembly = New clsBAssembly(aoSBWebDBPort, aoBYle)


                'Check if tcmXMLHeaderRequest is not nothing
                If Not IsNothing(tcmXMLHeaderRequest) Then

                    'Check if the tcmXMLHeaderRequest project ID is not nothing
                    If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                        Dim lobProject As New clsBProject(aoSBWebDBPort)
                        ' The header's Project text is converted to an integer once and reused for
                        ' both the SQL condition and the permission check.
                        anuProject = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger)

                        ' The extra string is a SQL condition limiting validation to rows whose
                        ' Alakohde_ID belongs to the header project. A template ID outside that
                        ' project fails here, and clsBAssembly's own SBErr is copied into
                        ' aoSBWebErr in the Else branch.
                        If aoBAssembly.IsValidAssembly(puoSessions.pucSessions(aucSession), YLEFormatN(AssemblyTemplateID, enuBDataType.pnuInteger), AssemblyTypeEnum.BUILDINGELEMENT, _
                                    False, "Alakohde_ID IN (SELECT ID FROM Alakohde WHERE Projekti_ID = " & YLEFormatSQLN(anuProject) & ")") _
                        Then
                            ' Only view permission is asked for, because this method reads data
                            ' and changes nothing.
                            aeProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(aucSession), anuProject, aeProjectPermission) Then

                                ' Bit value 1 of ElementFilter sets aly_ElementAI. For example, 5
                                ' And 1 = 1 gives True, while 4 And 1 = 0 gives False. The
                                ' template and read-only flags below are always False in this
                                ' method.
                                aly_ElementAI = IIf((ElementFilter And 1) > 0, True, False)
                                aly_ElementAITemplate = False
                                aly_ReadOnly = False

                                ' Project and AssemblyTemplateID go in as the raw header and
                                ' parameter strings rather than the converted integers. Cost type
                                ' and cost value type are both NONE.
                                aoDSAI = aoBAssembly.GetBuildingElementAssembly(puoSessions.pucSessions(aucSession), tcmXMLHeaderRequest.Project, AssemblyTemplateID, CostTypeEnum.NONE, CostValueTypeEnum.NONE, aly_ElementAI, aly_ElementAITemplate, aly_ReadOnly)

                                If Not IsNothing(aoDSAI) Then
                                    ' The whole ElementFilter mask, not just bit 1, goes to the
                                    ' response builder, and its result replaces the default
                                    ' response created at the start.
                                    getBuildingElementAssemblyInstance = proBXML.FillAssemblyResponse(aoDSAI, AssemblyTemplateTypeEnum.BUILDINGELEMENT, ElementFilter, CostValueTypeEnum.NONE)
                                Else
                                    ' A Nothing DataSet is treated as a retrieval failure. The
                                    ' assembly object's SBErr text is logged and its error copied
                                    ' so the Finally block reports it.
                                    voLogiWriter.WriteLog("GetBuildingElementAssemblyInstance", "Virhe tietojen haussa", aoBAssembly.SBErr.Virheteksti)
                                    aoSBWebErr.AsetaVirheO(aoBAssembly.SBErr)
                                End If
                            Else
                                ' All request-context errors use the Client.Context qualified
                                ' name. This branch is the failed permission check.
                                aoException = New XmlQualifiedName("Client.Context")
                                aoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", aoException, "The request context is invalid")
                            End If
                        Else
                            aoSBWebErr.AsetaVirheO(aoBAssembly.SBErr)
                        End If

                    Else
                        ' The header arrived but carries no Project value.
                        aoException = New XmlQualifiedName("Client.Context")
                        aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", aoException, "The request context is invalid")
                    End If

                Else
                    ' The tcmXMLHeaderRequest SOAP header itself was not sent.
                    aoException = New XmlQualifiedName("Client.Context")
                    aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", aoException, "The request context is invalid")
                End If

                ' These references are cleared only when CheckExecutingConditions passed, because
                ' only then were they created.
                aoSBWebDBPort = Nothing
                aoBYle = Nothing
            End If

            ' Dispose runs only on the normal path. After an exception, the Finally block just
            ' drops the reference.
            If SBWebYle.YLEIsObjValid(aoDSAI) Then aoDSAI.Dispose()

        Catch ex As Exception
            ' GetBaseException logs the innermost exception's full text, while only ex.Message
            ' goes into the error sent back to the client.
            voLogiWriter.WriteLog("getBuildingElementAssemblyInstance exception", ex.GetBaseException.ToString)
            aoException = New XmlQualifiedName("Client.Unexpected")
            aoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, aoException, "An unexpected exception occured on the server")

        Finally
            aoDSAI = Nothing
            aoBAssembly = Nothing

            ' This is the single reporting point: every branch above records into aoSBWebErr
            ' instead of throwing. Because it sits in Finally, it also covers the Catch path. It
            ' passes the fault data, the request URL, this assembly's major, minor and build
            ' numbers, and the error number and text.
            If aoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(aoSBWebErr.HeaderException, aoSBWebErr.SoapFaultString, aoSBWebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType().Assembly.GetName.Version.Major, Me.GetType().Assembly.GetName.Version.Minor, Me.GetType().Assembly.GetName.Version.Build, aoSBWebErr.VirheNro, aoSBWebErr.Virheteksti)
            End If
            aoSBWebErr = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Returns child item composites under an assembly template at a given location, with separate
    ''' masks for template and instance elements. The template type is validated before the header
    ''' or session is touched.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
        <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getChildItemQuantityList(ByVal AssemblyTemplateType As ChildItemAssemblyTemplateTypeEnum, ByVal AssemblyTemplateID As String, ByVal LocationID As String, ByVal TemplateElementFilter As Integer, ByVal InstanceElementFilter As Integer) As ChildItemQuantityListResponse

        ' This default response is what returns if no fault is raised and the query branch is not
        ' reached.
        getChildItemQuantityList = New ChildItemQuantityListResponse
        Dim aoDSAIT As New DataSet

        'Parms
        Dim aoBItemTemplate As clsBItemTemplate
        Dim aucSession As String
        Dim anuProject As Integer
        Dim aeProjectPermission As clsBProject.pnuProjectPermission
        Dim aoBAssembly As clsBAssembly
        Dim aly_elementItemTemplateExtendedInfoForMySa As Boolean
        Dim aly_elementLocationForAssemblies As Boolean
        Dim aoBWriteLog As New clsBWriteLog()
        Dim aoBYle As clsBYle
        Dim aoSBWebDBPort As SBWebDBPort

        'Error handling
        Dim aoSBWebErr As New SBWebErr
        Dim aoException As Object

        Try
            ' This is checked first, so an unsupported template type is refused with a fault
            ' before SetHeader or any database work.
            If CheckChildItemAssemblyTemplateType(AssemblyTemplateType) Then

                ' This method logs through its own clsBWriteLog created above, not one passed in.
                aucSession = SetHeader(aoSBWebErr, True, Context.Request.Url.AbsoluteUri, aoBWriteLog)

                If CheckExecutingConditions(aoSBWebErr, aucSession, aoBWriteLog, 0, 0) Then

                    'Check if tcmXMLHeaderRequest is not nothing
                    If Not IsNothing(tcmXMLHeaderRequest) Then

                        'Check if the tcmXMLHeaderRequest project ID is not nothing
                        If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                            'Initialise
                            aoSBWebDBPort = New SBWebDBPort(puoSessions.pucSessions(aucSession).puoDBSettings.ConnectionString)
                            ' Here the database objects are created only after both header checks
                            ' pass, so the Nothing assignments after the permission block stay
                            ' inside that branch.
                            aoBYle = New clsBYle(aoSBWebDBPort)

                            Dim loProject As New clsBProject(aoSBWebDBPort)
                            aoBAssembly = New clsBAssembly(aoSBWebDBPort, aoBYle)

                            aoBItemTemplate = New clsBItemTemplate(aoSBWebDBPort)

                            'Check for user permission to Project
                            anuProject = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger)
                            aeProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            ' Permission is checked before the location and assembly check, the
                            ' reverse of getBuildingElementAssemblyInstance.
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(aucSession), anuProject, aeProjectPermission) Then

                                ' Ties LocationID, the integer template ID, its type and the
                                ' project together. If the combination is rejected, clsBAssembly's
                                ' SBErr becomes the reported error.
                                If aoBAssembly.CheckAssemblyLocation(puoSessions.pucSessions(aucSession), LocationID, YLEFormatN(AssemblyTemplateID, enuBDataType.pnuInteger), AssemblyTemplateType, anuProject, True) _
                                Then

                                    ' Bit 16 asks for extended template information, but it is
                                    ' granted only if the user also holds COSTIFORMATION rights;
                                    ' otherwise the flag is simply False and no error is raised.
                                    ' For example, 48 And 16 = 16, so the rights check decides,
                                    ' while 32 And 16 = 0 gives False. IIf evaluates all its
                                    ' arguments, so CheckUserRights runs either way.
                                    aly_elementItemTemplateExtendedInfoForMySa = IIf((TemplateElementFilter And 16) > 0, aoBYle.CheckUserRights(puoSessions.pucSessions(aucSession), pnuUserRights.COSTIFORMATION, aoBWriteLog), False)
                                    ' Bit 32 requests location data for assemblies. For example,
                                    ' 48 And 32 = 32 gives True, while 16 And 32 = 0 gives False.
                                    aly_elementLocationForAssemblies = IIf((TemplateElementFilter And 32) > 0, True, False)

                                    'Getting ItemQuantityTemplate items
                                    aoDSAIT = aoBItemTemplate.GetChildItemList(puoSessions.pucSessions(aucSession), LocationID, AssemblyTemplateID, AssemblyTemplateType, CStr(TemplateElementFilter), CStr(InstanceElementFilter), aly_elementLocationForAssemblies, aly_elementItemTemplateExtendedInfoForMySa)

                                    If Not IsNothing(aoDSAIT) Then
                                        ' Only ItemComposites is filled; other members of the
                                        ' response keep their defaults. Both masks are passed as
                                        ' integers here, though GetChildItemList received them as
                                        ' strings.
                                        getChildItemQuantityList.ItemComposites = proBXML.FillChildItemQuantityListResponse(aoDSAIT, TemplateElementFilter, InstanceElementFilter, aly_elementItemTemplateExtendedInfoForMySa, True, aly_elementLocationForAssemblies)
                                    Else
                                        ' A Nothing result from GetChildItemList means the query
                                        ' failed, and the item template object's SBErr carries the
                                        ' reason.
                                        aoBWriteLog.WriteLog("GetChildItemQuantityList", "Virhe tietojen haussa", aoBItemTemplate.SBErr.Virheteksti)
                                        aoSBWebErr.AsetaVirheO(aoBItemTemplate.SBErr)
                                    End If
                                Else
                                    ' The location or assembly combination was rejected, so
                                    ' clsBAssembly's error is reported.
                                    aoSBWebErr.AsetaVirheO(aoBAssembly.SBErr)
                                End If
                            Else
                                aoException = New XmlQualifiedName("Client.Context")
                                aoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", aoException, "The request context is invalid")
                            End If

                            ' Cleared inside the project branch, because that is the only place
                            ' these objects were created.
                            aoSBWebDBPort = Nothing
                            aoBYle = Nothing
                        Else
                            aoException = New XmlQualifiedName("Client.Context")
                            aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", aoException, "The request context is invalid")
                        End If

                    Else
                        aoException = New XmlQualifiedName("Client.Context")
                        aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", aoException, "The request context is invalid")
                    End If

                End If

            Else
                aoException = New XmlQualifiedName("Client.Context")
                ' Raised when CheckChildItemAssemblyTemplateType rejects the type, with no session
                ' work done.
                aoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTEMPLATETYPE, "Invalid assembly template type", aoException, "The request context is invalid")
            End If

            ' Disposal happens only when the Try body finishes; the Finally block below only
            ' clears references.
            If SBWebYle.YLEIsObjValid(aoDSAIT) Then aoDSAIT.Dispose()

        Catch ex As Exception
            ' The full base exception goes to the log, and only the message goes into the fault.
            aoBWriteLog.WriteLog("getChildItemQuantityList exception", ex.GetBaseException.ToString)
            aoException = New XmlQualifiedName("Client.Unexpected")
            aoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, aoException, "An unexpected exception occured on the server")

        Finally
            aoBItemTemplate = Nothing
            aoDSAIT = Nothing
            aoBAssembly = Nothing
            aoBWriteLog = Nothing

            ' Same reporting step as in getBuildingElementAssemblyInstance; any error recorded
            ' above or in the Catch reaches the client here.
            If aoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(aoSBWebErr.HeaderException, aoSBWebErr.SoapFaultString, aoSBWebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType().Assembly.GetName.Version.Major, Me.GetType().Assembly.GetName.Version.Minor, Me.GetType().Assembly.GetName.Version.Build, aoSBWebErr.VirheNro, aoSBWebErr.Virheteksti)
            End If

            aoSBWebErr = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Lists the child item quantity templates under a parent assembly template. It uses the same
    ''' GetChildItemList as getChildItemQuantityList but with an empty location and an instance
    ''' filter of 0, so only template-side data is requested.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
        <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getChildItemQuantityTemplateList(ByVal ParentAssemblyTemplateType As ParentAssemblyTemplateTypeEnum, ByVal ParentAssemblyTemplateID As String, ByVal ElementFilter As Integer) As ChildItemQuantityTemplateListResponse


        getChildItemQuantityTemplateList = New ChildItemQuantityTemplateListResponse

        ' Declared without New and assigned only after the permission and ProjectCalculation
        ' checks pass, which is why its disposal sits inside that branch.
        Dim aoDSAIT As DataSet

        'Parms
        Dim aoBItemTemplate As clsBItemTemplate
        Dim aucSession As String
        Dim anuProject As Integer
        Dim aeProjectPermission As clsBProject.pnuProjectPermission

        Dim aly_elementItemTemplateExtendedInfoForMySa As Boolean
        Dim aly_elementLocationForAssemblies As Boolean
        Dim aoBWriteLog As New clsBWriteLog()

        Dim aoBYle As clsBYle
        Dim aoSBWebDBPort As SBWebDBPort

        'Error handling
        Dim aoSBWebErr As New SBWebErr
        Dim aoException As Object

        Try

            aucSession = SetHeader(aoSBWebErr, True, Context.Request.Url.AbsoluteUri, aoBWriteLog)

            ' GoTo leaves the Try block, so the Finally still runs and reports any error in
            ' aoSBWebErr before control reaches tcmXML_End.
            If Not CheckExecutingConditions(aoSBWebErr, aucSession, aoBWriteLog, 0, 0) Then GoTo tcmXML_End

            'Check if tcmXMLHeaderRequest is not nothing
            If Not IsNothing(tcmXMLHeaderRequest) Then

                'Check if the tcmXMLHeaderRequest project ID is not nothing
                If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                    'Check for user permission to Project
                    aoSBWebDBPort = New SBWebDBPort(puoSessions.pucSessions(aucSession).puoDBSettings.ConnectionString)
                    aoBYle = New clsBYle(aoSBWebDBPort)

                    anuProject = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger)
                    aeProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW

                    Dim loProject As New clsBProject(aoSBWebDBPort)

                    ' This call passes an extra False argument, as getItemQuantityTemplateList
                    ' does; the first two methods use the shorter form.
                    If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(aucSession), anuProject, aeProjectPermission, False) Then

                        ' A ProjectCalculation must be present in the header even though its value
                        ' is not used by the query below. Without it, the request fails with the
                        ' missing-project-calculation error.
                        If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then

                            aoDSAIT = New DataSet
                            aoBItemTemplate = New clsBItemTemplate(aoSBWebDBPort)

                            ' ElementFilter bits 16 and 32 follow the same rules as
                            ' TemplateElementFilter in getChildItemQuantityList, including the
                            ' COSTIFORMATION rights gate on bit 16.
                            aly_elementItemTemplateExtendedInfoForMySa = IIf((ElementFilter And 16) > 0, aoBYle.CheckUserRights(puoSessions.pucSessions(aucSession), pnuUserRights.COSTIFORMATION, aoBWriteLog), False)
                            aly_elementLocationForAssemblies = IIf((ElementFilter And 32) > 0, True, False)

                            'Getting ChildItemQuantityTemplate list items
                            aoDSAIT = aoBItemTemplate.GetChildItemList(puoSessions.pucSessions(aucSession), "", ParentAssemblyTemplateID, ParentAssemblyTemplateType, CStr(ElementFilter), CStr(0), aly_elementLocationForAssemblies, aly_elementItemTemplateExtendedInfoForMySa)

                            If Not IsNothing(aoDSAIT) Then
                                ' Fills ItemTemplates with the same builder as
                                ' getItemQuantityTemplateList, but here the location flag is
                                ' passed through instead of being forced off.
                                getChildItemQuantityTemplateList.ItemTemplates = proBXML.FillItemQuantityTemplateListResponse(aoDSAIT, ElementFilter, aly_elementItemTemplateExtendedInfoForMySa, True, aly_elementLocationForAssemblies)
                            Else
                                aoBWriteLog.WriteLog("getChildItemQuantityTemplateList", "Virhe tietojen haussa", aoBItemTemplate.SBErr.Virheteksti)
                                aoSBWebErr.AsetaVirheO(aoBItemTemplate.SBErr)
                            End If

                            ' The DataSet is disposed here, inside the branch where it was
                            ' created.
                            If SBWebYle.YLEIsObjValid(aoDSAIT) Then aoDSAIT.Dispose()
                        Else
                            aoException = New XmlQualifiedName("Client.Context")
                            ' The project exists and the user may view it, but the header names no
                            ' calculation.
                            aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", aoException, "The request context is invalid")
                        End If
                    Else
                        aoException = New XmlQualifiedName("Client.Context")
                        aoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", aoException, "The request context is invalid")
                    End If
                    aoSBWebDBPort = Nothing
                    aoBYle = Nothing
                Else
                    aoException = New XmlQualifiedName("Client.Context")
                    aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", aoException, "The request context is invalid")
                End If
            Else
                aoException = New XmlQualifiedName("Client.Context")
                aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", aoException, "The request context is invalid")
            End If

        Catch ex As Exception
            aoBWriteLog.WriteLog("getChildItemQuantityTemplateList exception", ex.GetBaseException.ToString)
            aoException = New XmlQualifiedName("Client.Unexpected")
            aoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, aoException, "An unexpected exception occured on the server")

        Finally
            aoBItemTemplate = Nothing
            aoDSAIT = Nothing
            aoBWriteLog = Nothing

            If aoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(aoSBWebErr.HeaderException, aoSBWebErr.SoapFaultString, aoSBWebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType().Assembly.GetName.Version.Major, Me.GetType().Assembly.GetName.Version.Minor, Me.GetType().Assembly.GetName.Version.Build, aoSBWebErr.VirheNro, aoSBWebErr.Virheteksti)
            End If

            aoSBWebErr = Nothing
        End Try

' This is the target of the early exit. It is also reached after normal completion, with the
' return value already set.
tcmXML_End:

    End Function


    ''' <summary>
    ''' Lists the item quantity templates of the header's project calculation. It makes the same
    ''' header, permission and ProjectCalculation checks as getChildItemQuantityTemplateList, but
    ''' queries by calculation ID and never requests location data.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
        <SoapDocumentMethod()> _
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function getItemQuantityTemplateList(ByVal ElementFilter As Integer) As ItemQuantityTemplateListResponse

        getItemQuantityTemplateList = New ItemQuantityTemplateListResponse

        Dim aoDSIQT As DataSet

        'Parms
        Dim aoBItemTemplate As clsBItemTemplate
        Dim aucSession As String
        Dim anuProject As Integer
        Dim aeProjectPermission As clsBProject.pnuProjectPermission

        Dim aly_elementItemTemplateExtendedInfoForMySa As Boolean
        Dim aoBWriteLog As New clsBWriteLog()

        Dim aoBYle As clsBYle
        Dim aoSBWebDBPort As SBWebDBPort

        'Error handling
        Dim aoSBWebErr As New SBWebErr
        Dim aoException As Object

        Try

            aucSession = SetHeader(aoSBWebErr, True, Context.Request.Url.AbsoluteUri, aoBWriteLog)

            ' The early exit still passes through Finally, so an error recorded by the conditions
            ' check is reported.
            If Not CheckExecutingConditions(aoSBWebErr, aucSession, aoBWriteLog, 0, 0) Then GoTo tcmXML_End

            'Check if tcmXMLHeaderRequest is not nothing
            If Not IsNothing(tcmXMLHeaderRequest) Then

                'Check if the tcmXMLHeaderRequest project ID is not nothing
                If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                    'Check for user permission to Project
                    aoSBWebDBPort = New SBWebDBPort(puoSessions.pucSessions(aucSession).puoDBSettings.ConnectionString)
                    aoBYle = New clsBYle(aoSBWebDBPort)

                    anuProject = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger)
                    aeProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW

                    Dim loProject As New clsBProject(aoSBWebDBPort)

                    If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(aucSession), anuProject, aeProjectPermission, False) Then

                        ' Here ProjectCalculation is required because its integer value is the
                        ' query key below.
                        If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then

                            aoDSIQT = New DataSet
                            aoBItemTemplate = New clsBItemTemplate(aoSBWebDBPort)

                            ' Only bit 16 is read locally; bit 32 is ignored and location output
                            ' is turned off in the calls below.
                            aly_elementItemTemplateExtendedInfoForMySa = IIf((ElementFilter And 16) > 0, aoBYle.CheckUserRights(puoSessions.pucSessions(aucSession), pnuUserRights.COSTIFORMATION, aoBWriteLog), False)

                            'Getting QuantityTemplate list items
                            aoDSIQT = aoBItemTemplate.GetItemList(puoSessions.pucSessions(aucSession), YLEFormatN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger), "", CStr(ElementFilter), CStr(0), False, aly_elementItemTemplateExtendedInfoForMySa)

                            ' GetItemList received the calculation ID as an integer, an empty
                            ' string, the mask as text, an instance filter of "0" and location
                            ' False. A Nothing result means the query failed, and the item
                            ' template object's SBErr is logged and copied.
                            If Not IsNothing(aoDSIQT) Then
                                ' The two False arguments switch off the flags that the child
                                ' template list turns on, so this list carries no parent-child or
                                ' location data.
                                getItemQuantityTemplateList.ItemTemplates = proBXML.FillItemQuantityTemplateListResponse(aoDSIQT, ElementFilter, aly_elementItemTemplateExtendedInfoForMySa, False, False)
                            Else
                                aoBWriteLog.WriteLog("getItemQuantityTemplateList", "Virhe tietojen haussa", aoBItemTemplate.SBErr.Virheteksti)
                                aoSBWebErr.AsetaVirheO(aoBItemTemplate.SBErr)
                            End If

                            ' Disposed only on this success-or-empty branch; other paths leave the
                            ' variable unassigned.
                            If SBWebYle.YLEIsObjValid(aoDSIQT) Then aoDSIQT.Dispose()
                        Else
                            aoException = New XmlQualifiedName("Client.Context")
                            ' The project exists and the user may view it, but the calculation to
                            ' list is missing.
                            aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", aoException, "The request context is invalid")
                        End If
                    Else
                        aoException = New XmlQualifiedName("Client.Context")
                        aoSBWebErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", aoException, "The request context is invalid")
                    End If

                    ' These port references were set only in this branch, so they are cleared here
                    ' rather than in Finally.
                    aoSBWebDBPort = Nothing
                    aoBYle = Nothing
                Else
                    aoException = New XmlQualifiedName("Client.Context")
                    aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", aoException, "The request context is invalid")
                End If

            Else
                aoException = New XmlQualifiedName("Client.Context")
                aoSBWebErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", aoException, "The request context is invalid")
            End If

        Catch ex As Exception
            ' The logged text includes the innermost exception; the client sees ex.Message under
            ' Client.Unexpected.
            aoBWriteLog.WriteLog("getItemQuantityTemplateList exception", ex.GetBaseException.ToString)
            aoException = New XmlQualifiedName("Client.Unexpected")
            aoSBWebErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, aoException, "An unexpected exception occured on the server")

        Finally
            aoBItemTemplate = Nothing
            aoDSIQT = Nothing
            aoBWriteLog = Nothing

            ' Any error recorded above, including from the early GoTo exit, is handed to
            ' clsBSoapException.ThrowException here.
            If aoSBWebErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(aoSBWebErr.HeaderException, aoSBWebErr.SoapFaultString, aoSBWebErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType().Assembly.GetName.Version.Major, Me.GetType().Assembly.GetName.Version.Minor, Me.GetType().Assembly.GetName.Version.Build, aoSBWebErr.VirheNro, aoSBWebErr.Virheteksti)
            End If

            aoSBWebErr = Nothing
        End Try

' Reached after the Finally block on both the early exit and normal completion.
tcmXML_End:

    End Function

#End Region

End Class

End Namespace
