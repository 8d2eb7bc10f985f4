' Exposes four session-enabled SOAP operations that write assembly data for a project calculation:
' replacing the assembly template list, setting assembly quantities with or without locations, and
' deleting quantities. Each operation runs the same gates in order. SetHeader resolves the session
' key, the list argument (where there is one) and CheckExecutingConditions are checked, and the
' incoming header must name a project that the session user may modify and that passes the
' cost-estimate write check. The header must also carry a project calculation. Only then is a
' clsBAssembly built on a database port from the session's connection string, and the work is
' delegated to it. Every failure is recorded in one SBWebErr per call, and the Finally block turns
' a nonzero error number into a SOAP fault.
Imports EVLALIA.TCMXMLResponse
Imports System.Web.Services
Imports System.Web.Services.Protocols

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService
    ''' <summary>
    ''' Filled by ASMX from the incoming SOAP header, because the SoapHeader attributes below name
    ''' this field. Every operation reads Project and ProjectCalculation from it, so it is Nothing
    ''' when the client sends no such header.
    ''' </summary>
    Public drarovoXMLHeaderRequest As drarovoXML.RequestContext
    Private components As System.ComponentModel.IContainer

#Region " Assembly templates"
    ''' <summary>
    ''' Set template sequence
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function setAssemblyTemplateList(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum, _
                                            ByVal AssemblyTemplateList As TCMXMLResponse.AssemblyTemplate()) As TCMXMLResponse.SetAssemblyTemplateListResponse
        ' Starts as an empty response. It is replaced by the clsBAssembly result only on the path
        ' where every gate passes.
        Dim RetVal As New TCMXMLResponse.SetAssemblyTemplateListResponse

        Dim sSession As String
        Dim nNro As Integer
        Dim nCalculation As Integer
        Dim nProjectPermission As clsBProject.pnuProjectPermission
        Dim oAssembly As clsBAssembly
        Dim oWriteLog As New clsBWriteLog
        Dim oDBP As SBWebDBPort
        Dim oYLE As clsBYle
        Dim oErr As New SBWebErr

        Try
            ' Returns the key used for every later lookup in puoSessions.pucSessions. oErr is
            ' passed in so that header problems land in the same error object that the Finally
            ' block inspects.
            sSession = Me.SetHeader(oErr, True, Me.Context.Request.Url.AbsoluteUri, oWriteLog)

            ' This gate comes first, so a missing list is reported before any session or project
            ' checks run.
            If SBWebYle.YLEIsObjValid(AssemblyTemplateList) Then

                ' There is no Else branch. When this returns False, nothing is set here, and
                ' whatever the call left in oErr decides whether a fault is raised.
                If Me.CheckExecutingConditions(oErr, sSession, oWriteLog, 0, 0) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then
                            ' One database port is opened per request from the session's own
                            ' connection string. The clsBYle and clsBAssembly instances below
                            ' share it, so all of them work against the same database.
                            oDBP = New SBWebDBPort(puoSessions.pucSessions.Item(sSession).puoDBSettings.ConnectionString)
                            oYLE = New clsBYle(oDBP)
                            Dim oProject As New clsBProject(oDBP)
                            oAssembly = New clsBAssembly(oDBP, oYLE)

                            ' The project value in the header is converted to an integer project
                            ' number. That number is used both for the permission checks and for
                            ' the write.
                            nNro = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            ' Changing the template list needs project-modify rights, not just
                            ' read access.
                            nProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(sSession), nNro, nProjectPermission, False) Then
                                ' There is no Else branch here either. On failure the call
                                ' receives oErr, so any error it reports flows into the fault
                                ' raised in Finally.
                                If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(sSession), nNro, oErr) Then
                                    oWriteLog.WriteLog("setAssemblyTemplateList", "Project permission ok.", "", "")
                                    If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                                        ' The calculation is parsed only after the null check
                                        ' above, so a missing calculation never reaches
                                        ' YLEFormatN.
                                        nCalculation = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)

                                        ' The whole template replacement happens inside
                                        ' clsBAssembly. Its outcome is reported through
                                        ' oAssembly.SBErr rather than by an exception.
                                        RetVal = oAssembly.SetAssemblyTemplateList(puoSessions.pucSessions.Item(sSession), AssemblyType, AssemblyTemplateList, nCalculation, nNro, oWriteLog)
                                        ' MY_DETAILERR_INVALIDASSEMBLYTEMPLATE counts as success
                                        ' here: the call is logged OK, no fault is raised, and
                                        ' RetVal from clsBAssembly is returned. For example, a
                                        ' VirheNro of 0 or that code returns the response, while
                                        ' any other nonzero number becomes the caller's fault.
                                        If oAssembly.SBErr.VirheNro = 0 Or oAssembly.SBErr.VirheNro = MY_DETAILERR_INVALIDASSEMBLYTEMPLATE Then
                                            oWriteLog.WriteLog("setAssemblyTemplateList", "OK", "", "")
                                        Else
                                            oWriteLog.WriteLog("setAssemblyTemplateList Error: ", oAssembly.SBErr.VirheNro.ToString, oAssembly.SBErr.Virheteksti.ToString, "")
                                            ' Copies the assembly layer's error into oErr. The
                                            ' nonzero VirheNro then makes the Finally block raise
                                            ' the fault.
                                            oErr.AsetaVirheO(oAssembly.SBErr)
                                        End If
                                    Else
                                        ' Each validation branch reports a client-side context
                                        ' error under the qualified name Client.Context with its
                                        ' own MY_DETAILERR code. Unexpected exceptions use
                                        ' Client.Unexpected instead.
                                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", oTulkki, "The request context is invalid", False)
                                    End If
                                End If

                            Else
                                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                oErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oTulkki, "The request context is invalid", False)
                            End If
                            ' These references are released only inside the project branch,
                            ' because that is the only place they are assigned.
                            oDBP = Nothing
                            oYLE = Nothing
                        Else
                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                            oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", oTulkki, "The request context is invalid", False)
                        End If

                    Else
                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", oTulkki, "The request context is invalid", False)
                    End If

                End If
            Else
                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                oErr.AsetaVirhe(MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST, "Missing assembly template list", oTulkki, "The request context is invalid", False)
            End If
        Catch ex As Exception
            ' GetBaseException logs the innermost exception. Only ex.Message is passed on to the
            ' client as the fault text.
            oWriteLog.WriteLog("setAssemblyTemplateList exception", ex.GetBaseException.ToString, "", "")
            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Unexpected")
            oErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oTulkki, "An unexpected exception occured on the server", False)
        Finally
            ' Finally runs on every path, including after the Catch, so the fault decision below
            ' is made in exactly one place for all outcomes.
            oAssembly = Nothing
            oWriteLog = Nothing

            ' A zero VirheNro means no step recorded an error. The fault carries the request URL
            ' and this assembly's major, minor and build numbers alongside the error number and
            ' text.
            If oErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(oErr.HeaderException, oErr.SoapFaultString, oErr.SoapFaultCode, Me.Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, oErr.VirheNro, oErr.Virheteksti)
            End If

            oErr = Nothing
        End Try
        ' Reached only when no fault was raised. RetVal is then either the clsBAssembly result or
        ' the initial empty response.
        Return RetVal

    End Function

#End Region
#Region " Assembly quantities"
    ''' <summary>
    ''' Set assembly quantity list (without operator)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function setAssemblyQuantityList(ByVal SourceName As String, _
                                            ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum, _
                                            ByVal AssemblyInstanceList As TCMXMLResponse.AssemblyInstance()) As TCMXMLResponse.SetAssemblyQuantityListResponse
        ' Replaced by the clsBAssembly result only when every gate below passes.
        Dim RetVal As New TCMXMLResponse.SetAssemblyQuantityListResponse

        Dim sSession As String
        Dim nNro As Integer
        Dim nCalculation As Integer
        Dim nProjectPermission As clsBProject.pnuProjectPermission
        Dim oAssembly As clsBAssembly
        Dim oWriteLog As New clsBWriteLog
        Dim oDBP As SBWebDBPort
        Dim oYLE As clsBYle
        Dim oErr As New SBWebErr

        Try
            sSession = Me.SetHeader(oErr, True, Me.Context.Request.Url.AbsoluteUri, oWriteLog)

            ' The instance list is required. A missing one is rejected before session conditions
            ' or project rights are checked.
            If SBWebYle.YLEIsObjValid(AssemblyInstanceList) Then

                If Me.CheckExecutingConditions(oErr, sSession, oWriteLog, 0, 0) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then
                            oDBP = New SBWebDBPort(puoSessions.pucSessions.Item(sSession).puoDBSettings.ConnectionString)
                            oYLE = New clsBYle(oDBP)
                            Dim oProject As New clsBProject(oDBP)
                            oAssembly = New clsBAssembly(oDBP, oYLE)

                            nNro = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            ' Setting quantities needs the same project-modify right as the
                            ' template operation.
                            nProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(sSession), nNro, nProjectPermission, False) Then
                                If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(sSession), nNro, oErr) Then
                                    oWriteLog.WriteLog("setAssemblyQuantityList", "Project permission ok.", "", "")
                                    If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                                        ' This check runs after the permission checks and before
                                        ' the calculation is parsed. A request that pairs child
                                        ' assemblies with components therefore never reaches the
                                        ' database write.
                                        If CheckChildAssembliesForComponent(AssemblyType, AssemblyInstanceList) Then
                                            nCalculation = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                                            ' SourceName is passed through to clsBAssembly
                                            ' unchanged. This variant sends no location clearing
                                            ' flag.
                                            RetVal = oAssembly.SetAssemblyQuantityList(SourceName, puoSessions.pucSessions.Item(sSession), AssemblyType, AssemblyInstanceList, nCalculation, nNro, oWriteLog)
                                            ' This operation tolerates MY_DETAILERR_LOCATIONSOLVE
                                            ' as well as MY_DETAILERR_INVALIDASSEMBLYTEMPLATE. For
                                            ' example, if locations fail to resolve, the partial
                                            ' RetVal is still returned with no fault, whereas
                                            ' setAssemblyTemplateList would raise one for that
                                            ' code.
                                            If oAssembly.SBErr.VirheNro = 0 Or oAssembly.SBErr.VirheNro = MY_DETAILERR_INVALIDASSEMBLYTEMPLATE Or oAssembly.SBErr.VirheNro = MY_DETAILERR_LOCATIONSOLVE Then
                                                oWriteLog.WriteLog("setAssemblyQuantityList", "OK", "", "")
                                            Else
                                                oWriteLog.WriteLog("setAssemblyQuantityList", "Error in updating quantities.", oAssembly.SBErr.VirheNro.ToString, oAssembly.SBErr.Virheteksti.ToString)
                                                ' Any other nonzero assembly error is copied into
                                                ' oErr, so the Finally block raises it as the SOAP
                                                ' fault.
                                                oErr.AsetaVirheO(oAssembly.SBErr)
                                            End If
                                        Else
                                            oWriteLog.WriteLog("setsAssemblyQuantityListByLocation", "Trying to specify child assemblies for components.", (-100015L).ToString, "")
                                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                            ' The rejection is logged first and then recorded in
                                            ' oErr as MY_DETAILERR_INVALIDCHILDASSEMBLY with the
                                            ' Client.Context code.
                                            oErr.AsetaVirhe(MY_DETAILERR_INVALIDCHILDASSEMBLY, "Trying to specify child assemblies for components", oTulkki, "The request context is invalid", False)
                                        End If

                                    Else
                                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", oTulkki, "The request context is invalid", False)
                                    End If
                                End If

                            Else
                                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                oErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oTulkki, "The request context is invalid", False)
                            End If
                            ' Released only on the project branch, where they were assigned.
                            oDBP = Nothing
                            oYLE = Nothing
                        Else
                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                            oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", oTulkki, "The request context is invalid", False)
                        End If

                    Else
                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", oTulkki, "The request context is invalid", False)
                    End If

                End If
            Else
                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                oErr.AsetaVirhe(MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST, "Missing assembly template list", oTulkki, "The request context is invalid", False)
            End If
        Catch ex As Exception
            ' The full base exception goes to the log, while the client only receives ex.Message
            ' under Client.Unexpected.
            oWriteLog.WriteLog("setAssemblyQuantityList exception", ex.GetBaseException.ToString, "", "")
            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Unexpected")
            oErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oTulkki, "An unexpected exception occured on the server", False)
        Finally
            oAssembly = Nothing
            oWriteLog = Nothing

            ' One check covers every path: validation errors, assembly errors and caught
            ' exceptions all end up as a nonzero VirheNro here.
            If oErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(oErr.HeaderException, oErr.SoapFaultString, oErr.SoapFaultCode, Me.Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, oErr.VirheNro, oErr.Virheteksti)
            End If

            oErr = Nothing
        End Try
        Return RetVal
    End Function
    ''' <summary>
    ''' Set assembly quantity list (with locations)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Function setAssemblyQuantityListByLocation(ByVal SourceName As String, _
                                                      ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum, _
                                                      ByVal ClearQuantities As Boolean, _
                                                      ByVal AssemblyInstanceList As TCMXMLResponse.AssemblyInstance()) As TCMXMLResponse.SetAssemblyQuantityListByLocationResponse
        ' Replaced by the location-aware clsBAssembly result only on the full success path.
        Dim RetVal As New TCMXMLResponse.SetAssemblyQuantityListByLocationResponse

        Dim sSession As String
        Dim nNro As Integer
        Dim nCalculation As Integer
        Dim nProjectPermission As clsBProject.pnuProjectPermission
        Dim oAssembly As clsBAssembly
        Dim oWriteLog As New clsBWriteLog
        Dim oDBP As SBWebDBPort
        Dim oYLE As clsBYle
        Dim oErr As New SBWebErr


        Try
            sSession = Me.SetHeader(oErr, True, Me.Context.Request.Url.AbsoluteUri, oWriteLog)

            ' The instance list must be valid before anything else is checked, as in the
            ' non-location variant.
            If SBWebYle.YLEIsObjValid(AssemblyInstanceList) Then

                If Me.CheckExecutingConditions(oErr, sSession, oWriteLog, 0, 0) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                        If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then
                            oDBP = New SBWebDBPort(puoSessions.pucSessions.Item(sSession).puoDBSettings.ConnectionString)
                            ' Creating clsBProject before clsBYle here makes no difference. Only
                            ' clsBAssembly takes both the port and the clsBYle instance.
                            Dim oProject As New clsBProject(oDBP)

                            oYLE = New clsBYle(oDBP)
                            oAssembly = New clsBAssembly(oDBP, oYLE)

                            nNro = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            nProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                            ' The project-modify right is required for location quantities as
                            ' well.
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(sSession), nNro, nProjectPermission, False) Then
                                If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(sSession), nNro, oErr) Then
                                    oWriteLog.WriteLog("setAssemblyQuantityListByLocation", "Project permission ok.", "", "")
                                    If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                                        ' The same guard against child assemblies under components
                                        ' is applied before any write.
                                        If CheckChildAssembliesForComponent(AssemblyType, AssemblyInstanceList) Then
                                            nCalculation = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                                            ' ClearQuantities is passed through to clsBAssembly.
                                            ' How existing quantities are cleared before the new
                                            ' ones are applied is decided there.
                                            RetVal = oAssembly.SetAssemblyQuantityListByLocation(SourceName, puoSessions.pucSessions.Item(sSession), AssemblyType, AssemblyInstanceList, ClearQuantities, nCalculation, nNro, oWriteLog)
                                            ' The same two tolerated codes apply as in
                                            ' setAssemblyQuantityList. A location that cannot be
                                            ' resolved does not fail the whole request.
                                            If oAssembly.SBErr.VirheNro = 0 Or oAssembly.SBErr.VirheNro = MY_DETAILERR_INVALIDASSEMBLYTEMPLATE Or oAssembly.SBErr.VirheNro = MY_DETAILERR_LOCATIONSOLVE Then
                                                oWriteLog.WriteLog("setAssemblyQuantityListByLocation", "OK", "", "")
                                            Else
                                                oWriteLog.WriteLog("setAssemblyQuantityListByLocation", "Error in updating quantities.", oAssembly.SBErr.VirheNro.ToString, oAssembly.SBErr.Virheteksti.ToString)
                                                oErr.AsetaVirheO(oAssembly.SBErr)
                                            End If

                                        Else
                                            ' The log entry records the rejected request before
                                            ' the error is set for the client.
                                            oWriteLog.WriteLog("setAssemblyQuantityListByLocation", "Trying to specify child assemblies for components.", (-100015L).ToString, "")
                                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                            oErr.AsetaVirhe(MY_DETAILERR_INVALIDCHILDASSEMBLY, "Trying to specify child assemblies for components", oTulkki, "The request context is invalid", False)
                                        End If
                                    Else
                                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", oTulkki, "The request context is invalid", False)
                                    End If
                                End If

                            Else
                                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                oErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oTulkki, "The request context is invalid", False)
                            End If
                            ' Released only where they were assigned, inside the project branch.
                            oDBP = Nothing
                            oYLE = Nothing
                        Else
                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                            oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", oTulkki, "The request context is invalid", False)
                        End If

                    Else
                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", oTulkki, "The request context is invalid", False)
                    End If

                End If
            Else
                Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                oErr.AsetaVirhe(MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST, "Missing assembly template list", oTulkki, "The request context is invalid", False)
            End If
        Catch ex As Exception
            ' Only the base exception text is logged here. ex.Message becomes the fault text under
            ' Client.Unexpected.
            oWriteLog.WriteLog("setAssemblyQuantityListByLocation exception", ex.GetBaseException.ToString, "", "")
            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Unexpected")
            oErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oTulkki, "An unexpected exception occured on the server", False)
        Finally
            oAssembly = Nothing
            oWriteLog = Nothing
            ' When oErr holds a nonzero number, the fault is raised from Finally, even after an
            ' exception was caught above.
            If oErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(oErr.HeaderException, oErr.SoapFaultString, oErr.SoapFaultCode, Me.Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, oErr.VirheNro, oErr.Virheteksti)
            End If

            oErr = Nothing
        End Try
        Return RetVal
    End Function
    ''' <summary>
    ''' Delete assembly quantities
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <WebMethod(enableSession:=True)> _
    <SoapDocumentMethod()> _
    <SoapHeaderAttribute("drarovoXMLHeaderRequest", Direction:=SoapHeaderDirection.In)> _
    Public Sub deleteQuantities(ByVal SourceName As String, _
                                ByVal SourceNameOperator As TCMXMLResponse.SourceNameOperatorEnum, _
                                ByVal LocationCode As String, _
                                ByVal StartTime As Nullable(Of Date), _
                                ByVal EndTime As Nullable(Of Date))
        ' This operation returns no response object. Success is signalled only by the absence of a
        ' SOAP fault.
        Dim sSession As String
        Dim nNro As Integer
        Dim nCalculation As Integer
        Dim nProjectPermission As clsBProject.pnuProjectPermission
        Dim oAssembly As clsBAssembly
        Dim oWriteLog As New clsBWriteLog
        Dim oYLE As clsBYle
        Dim oDBP As SBWebDBPort
        Dim oErr As New SBWebErr

        Try
            sSession = Me.SetHeader(oErr, True, Me.Context.Request.Url.AbsoluteUri, oWriteLog)

            ' Unlike the set operations, there is no payload gate, so session conditions are the
            ' first check after SetHeader.
            If Me.CheckExecutingConditions(oErr, sSession, oWriteLog, 0, 0) Then
                If Not IsNothing(Me.drarovoXMLHeaderRequest) Then
                    If Not IsNothing(Me.drarovoXMLHeaderRequest.Project) Then
                        oDBP = New SBWebDBPort(puoSessions.pucSessions.Item(sSession).puoDBSettings.ConnectionString)
                        oYLE = New clsBYle(oDBP)
                        Dim oProject As New clsBProject(oDBP)
                        oAssembly = New clsBAssembly(oDBP, oYLE)

                        nNro = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        nProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY
                        ' Deleting quantities needs the same project-modify right as writing them.
                        If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(sSession), nNro, nProjectPermission, False) Then
                            If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(sSession), nNro, oErr) Then
                                If Not IsNothing(Me.drarovoXMLHeaderRequest.ProjectCalculation) Then
                                    nCalculation = SBWebYle.YLEFormatN(Me.drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                                    ' DeleteQuantities signals failure by returning False. The
                                    ' filters SourceName, SourceNameOperator, LocationCode,
                                    ' StartTime and EndTime are passed unchanged, including
                                    ' Nothing dates, so their meaning is decided inside
                                    ' clsBAssembly.
                                    If Not oAssembly.DeleteQuantities(puoSessions.pucSessions.Item(sSession), nNro, nCalculation, SourceName, SourceNameOperator, LocationCode, StartTime, EndTime, oWriteLog) Then
                                        ' On failure the log also records the session's user name
                                        ' before the assembly error is copied into oErr.
                                        oWriteLog.WriteLog("deleteQuantities  Virhe maarien poistossa", _
                                                           oAssembly.SBErr.VirheNro.ToString, _
                                                           oAssembly.SBErr.Virheteksti, _
                                                           puoSessions.pucSessions.Item(sSession).UserName)
                                        oErr.AsetaVirheO(oAssembly.SBErr)
                                    End If
                                Else
                                    Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                                    oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", oTulkki, "The request context is invalid", False)
                                End If
                            End If
                        Else
                            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                            ' The same Invalid project ID error is reported when the user lacks
                            ' modify rights on the project.
                            oErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", oTulkki, "The request context is invalid", False)
                        End If
                        ' Released only in the project branch, where they were assigned.
                        oDBP = Nothing
                        oYLE = Nothing
                    Else
                        Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                        oErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", oTulkki, "The request context is invalid", False)
                    End If

                Else
                    Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Context")
                    oErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", oTulkki, "The request context is invalid", False)
                End If

            End If

        Catch ex As Exception
            ' This catch logs the base exception, the message and the stack trace, unlike the set
            ' operations.
            oWriteLog.WriteLog("deleteQuantities exception", ex.GetBaseException.ToString, ex.Message, ex.StackTrace)
            Dim oTulkki As New System.Xml.XmlQualifiedName("Client.Unexpected")
            oErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, oTulkki, "An unexpected exception occured on the server", False)
        Finally
            oAssembly = Nothing
            oWriteLog = Nothing

            ' A nonzero VirheNro from any step raises the fault. Otherwise the Sub simply ends,
            ' and that is the client's success result.
            If oErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(oErr.HeaderException, oErr.SoapFaultString, oErr.SoapFaultCode, Me.Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, oErr.VirheNro, oErr.Virheteksti)
            End If

            oErr = Nothing
        End Try

    End Sub
#End Region

End Class
End Namespace
