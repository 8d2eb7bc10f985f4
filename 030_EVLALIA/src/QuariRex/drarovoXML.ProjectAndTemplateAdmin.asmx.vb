' SOAP web methods that add and delete assembly templates, turn project activation on and off,
' read and change project tag names, and create and delete projects and their locations. Every
' method follows the same path: SetHeader resolves a session ID from the SOAP header, then
' CheckExecutingConditions validates that session and, on newer databases, the activation counts.
' A header check and a per-project permission check from clsBProject follow, and only then is the
' business call made. All failures are collected in one SBWebErr per call. In the Finally block a
' nonzero error number is passed to clsBSoapException.ThrowException, either inline or through
' HandlePossibleError. The methods share the tcmXMLHeaderRequest SOAP header field and the
' puoSessions session table, looked up by the resolved session ID.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports TalnotecCommonLib.net4
Imports talnotec.Common.Bus
Imports talnotec.db.net4
Imports EVLALIA.TCMXMLResponse
Imports Altalin.ifcToTableDBTransfer

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Saves a list of assembly templates for the project and calculation named in the SOAP header
    ''' and returns the response built by clsBAssembly.AddAssemblyTemplateList. Unlike the later
    ''' methods it checks the header fields with explicit Nothing tests and raises its SOAP fault
    ''' inline rather than through HandlePossibleError.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function addAssemblyTemplateList2(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum,
                                             ByVal AssemblyTemplateList As TCMXMLResponse.AssemblyTemplate()) As TCMXMLResponse.AddAssemblyTemplateListResponse

        'Function: Adds assemblyTemplates for a project to TCM Server
        'Date 12.09.2023
        Dim voResp As New TCMXMLResponse.AddAssemblyTemplateListResponse

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog
        ' Declared outside the Try so the Finally block can clear it on every path, including when
        ' an exception is thrown before it is assigned.
        Dim voAssembly As clsBAssembly

        Try
            ' The True argument is also used by deleteAssemblyTemplates and setProjectActive. The
            ' remaining methods pass False.
            Dim vSessionID = SetHeader(voSBErr, True, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            voLogiWriter.WriteLog("addAssemblyTemplateList2 start", "", "", "")

            ' This is the first check, before any session validation, so a missing template list
            ' is reported even when the session is also invalid.
            If YLEIsObjValid(AssemblyTemplateList) Then
                ' There is no Else branch, because CheckExecutingConditions writes its own error
                ' into voSBErr when it returns False.
                If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) Then

                    If Not IsNothing(Me.tcmXMLHeaderRequest) Then
                        If Not IsNothing(Me.tcmXMLHeaderRequest.Project) Then
                            ' One database port is built from the session's connection string and
                            ' shared by the Yle, project and assembly objects created next.
                            Dim voDB As New SBWebDBPort(puoSessions.pucSessions.Item(vSessionID).puoDBSettings.ConnectionString)
                            Dim voYle As New clsBYle(voDB)
                            Dim voProject As New clsBProject(voDB)
                            voAssembly = New clsBAssembly(voDB, voYle)

                            ' The project header value is formatted as an integer by YLEFormatN
                            ' and then passed through CInt. The permission checks below then use
                            ' this ID.
                            Dim vnProjectId = CInt(YLEFormatN(Me.tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0))
                            Dim vnProjectCalculationID As Integer
                            Dim vnRequiredPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY

                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectId, vnRequiredPermission) Then
                                ' The call receives voSBErr and there is no Else branch here, so
                                ' any error reported when it returns False comes from inside that
                                ' call.
                                If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(vSessionID), vnProjectId, voSBErr) Then

                                    voLogiWriter.WriteLog("addAssemblyTemplateList2", "User permission OK", "", "")

                                    If Not IsNothing(Me.tcmXMLHeaderRequest.ProjectCalculation) Then

                                        vnProjectCalculationID = CInt(YLEFormatN(Me.tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0))
                                        ' The True argument and the logger are passed straight
                                        ' through, and the returned response replaces the empty
                                        ' voResp created at the top.
                                        voResp = voAssembly.AddAssemblyTemplateList(puoSessions.pucSessions.Item(vSessionID),
                                                                               AssemblyType,
                                                                               AssemblyTemplateList,
                                                                               vnProjectCalculationID,
                                                                               vnProjectId,
                                                                               True,
                                                                               voLogiWriter)

                                        ' An error number of 0, or
                                        ' MY_DETAILERR_INVALIDASSEMBLYTEMPLATE, counts as success.
                                        ' In that case the assembly's error is not copied into
                                        ' voSBErr, no fault is raised, and the response is
                                        ' returned to the client.
                                        If voAssembly.SBErr.VirheNro = 0 Or voAssembly.SBErr.VirheNro = MY_DETAILERR_INVALIDASSEMBLYTEMPLATE Then
                                            voLogiWriter.WriteLog("addAssemblyTemplateList2", "OK", "", "")
                                        Else
                                            voLogiWriter.WriteLog("addAssemblyTemplateList2", "Error in saving assemblies.", voAssembly.SBErr.VirheNro.ToString, voAssembly.SBErr.Virheteksti.ToString)
                                            ' Copies the assembly object's error into voSBErr so
                                            ' that the check in the Finally block turns it into a
                                            ' SOAP fault.
                                            voSBErr.AsetaVirheO(voAssembly.SBErr)
                                        End If
                                    Else
                                        ' The calculation is checked only after both project
                                        ' checks pass, so a request without a calculation but with
                                        ' a bad project reports the project error instead.
                                        voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, "Missing project calculation", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                                    End If
                                End If
                            Else
                                ' Reached when the user lacks MYSA_PROJECTMODIFY on the project,
                                ' reported the same way as in the other methods.
                                voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                            End If
                            ' These lines only drop the local references to the database objects;
                            ' they are not needed for the result.
                            voDB = Nothing
                            voYle = Nothing

                        Else
                            voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        End If
                    Else
                        ' This is the only error call in the file that passes the extra trailing
                        ' True argument, and it uses the Client.Header code instead of
                        ' Client.Context.
                        voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Header"), "The request header is missing or invalid", True)
                    End If
                End If
            Else
                ' The trailing comma leaves the optional last argument of AsetaVirhe at its
                ' default.
                voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST, "Missing assembly template list", New XmlQualifiedName("Client.RequestParameter"), "One or more request parameters are missing or have invalid values", )
            End If

        Catch ex As Exception
            ' GetBaseException logs the innermost exception, so a wrapped failure is recorded by
            ' its root cause.
            voLogiWriter.WriteLog("addAssemblyTemplateList2 exception", ex.GetBaseException.ToString, "", "")
            ' Any exception is reported to the client as a generic server error code, whereas the
            ' other methods pass the exception itself to AsetaVirhe(ex).
            voSBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, "Server error", New XmlQualifiedName("Server"), "An unexpected exception occured on the server")
        Finally
            voAssembly = Nothing
            voLogiWriter = Nothing


            ' This is the same test and call that HandlePossibleError performs, written out inline
            ' here.
            If voSBErr.VirheNro <> 0 Then
                clsBSoapException.ThrowException(voSBErr.HeaderException,
                       voSBErr.SoapFaultString,
                       voSBErr.SoapFaultCode,
                       Me.Context.Request.Url.AbsoluteUri,
                       Me.GetType.Assembly.GetName.Version.Major,
                       Me.GetType.Assembly.GetName.Version.Minor,
                       Me.GetType.Assembly.GetName.Version.Build,
                       voSBErr.VirheNro,
                       voSBErr.Virheteksti)
            End If
            voSBErr = Nothing
        End Try

        ' On any early error voResp is still the empty response created at the top of the method.
        Return voResp

    End Function


    ''' <summary>
    ''' Deletes the assembly templates of the given type for the calculation named in the header.
    ''' The project must pass the modify permission and cost-estimate checks first.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub deleteAssemblyTemplates(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum)
        'Function: Deletes assembly templates of a project from TCM Server
        'Date 13.09.2023

        '1. Check permission for this project f(tc_project)
        '2. Check cost estimate ready f(tc_project)
        '3. Delete the templates

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog
        Try
            Dim vSessionID = SetHeader(voSBErr, True, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            ' AndAlso skips CheckHeader when the session check fails, so only the session error is
            ' reported. MODIFY is the only HeaderRequirement.MODIFY use in the file.
            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.MODIFY, voSBErr) Then

                ' SBFormat.RecoToBus_Int converts the header string to an integer project ID for
                ' the permission checks.
                Dim vnProjectId = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                '1.
                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectId, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    '2.
                    If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(vSessionID), vnProjectId, voSBErr) Then
                        '3.
                        Dim vnProjectCalculationID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.ProjectCalculation)
                        ' This is a shared method on clsBAssembly that receives voSBErr, so its
                        ' outcome reaches the client only through that error object.
                        Call clsBAssembly.deleteAssemblyTemplates(puoSessions.pucSessions.Item(vSessionID), vnProjectCalculationID, AssemblyType, voSBErr)
                    End If
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If
        Catch ex As Exception
            voLogiWriter.WriteLog("deleteAssemblyTemplates", ex.GetBaseException.ToString, "", "")
            ' This overload takes the exception itself rather than a fixed error code and text.
            voSBErr.AsetaVirhe(ex)
        Finally

            ' The error is logged together with its text, number and the current time before
            ' HandlePossibleError may raise the fault.
            If voSBErr.HasError Then
                voLogiWriter.WriteLog("deleteAssemblyTemplates virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If


            voLogiWriter = Nothing

            ' Raises the SOAP fault when voSBErr carries a nonzero error number.
            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the total and used activation counts. These are not read separately but come from
    ''' the ByRef outputs of CheckExecutingConditions.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getNrOfActiveProjects() As TCMXMLResponse.getNrOfActiveProjectsResponse

        'Function gets the total and used amount of projects of each kind
        'Date 18.09.2023

        Dim voResp As New TCMXMLResponse.getNrOfActiveProjectsResponse
        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            ' No CheckHeader call follows, so this method needs no project in the header.
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            Dim vnTotal As Integer
            Dim vnUsed As Integer

            ' When the database version is below 400000, CheckExecutingConditions returns True
            ' without reading activations, so the response is Total 0 and Used 0.
            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter, vnTotal, vnUsed) Then
                voResp.Total = vnTotal
                voResp.Used = vnUsed
            End If
        Catch ex As Exception
            voLogiWriter.WriteLog("getNrOfActiveProjects", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally

            If voSBErr.HasError Then
                voLogiWriter.WriteLog("getNrOfActiveProjects virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If

            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

        Return voResp

    End Function

    ''' <summary>
    ''' Activates or deactivates the header's project, given modify permission. The activation
    ''' counts read during session validation are forwarded to clsBProjectData.SetProjectActive.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub setProjectActive(ByVal IsActive As Boolean)

        'Function activates / deactivates a project
        'Date 18.09.2023

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, True, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            Dim vnCurrentlyTotalImports As Integer
            Dim vnCurrentlyUsedImports As Integer

            ' Only HeaderRequirement.READ is required of the header, while the permission check
            ' below demands MYSA_PROJECTMODIFY on the project.
            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter, vnCurrentlyTotalImports, vnCurrentlyUsedImports) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    ' Both counts are 0 here when the database version is below 400000, because
                    ' CheckExecutingConditions resets them and skips the activation read.
                    clsBProjectData.SetProjectActive(puoSessions.pucSessions.Item(vSessionID),
                                                     vnProjectID,
                                                     IsActive,
                                                     vnCurrentlyTotalImports,
                                                     vnCurrentlyUsedImports,
                                                     voLogiWriter,
                                                     voSBErr)
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If

        Catch ex As Exception
            voLogiWriter.WriteLog("setProjectActive", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally
            ' This end-of-call line is written on every path, success or failure, before the error
            ' log and HandlePossibleError.
            voLogiWriter.WriteLog("setProjectActive loppuu " & Now.ToString(), "", "", "")

            If voSBErr.HasError Then
                voLogiWriter.WriteLog("setProjectActive virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If

            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Returns the project's tag names for the given assembly type. This is the only method here
    ''' that requires just MYSA_PROJECTVIEW.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getProjectTagNames(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum) As TCMXMLResponse.ProjectTagNamesResponse

        'Function gets the projects tags / tag names
        'Date 19.02.2024

        Dim voResp As New TCMXMLResponse.ProjectTagNamesResponse
        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW) Then
                    ' The response is replaced only on the permission-granted path; otherwise the
                    ' empty response created at the top is returned unless a fault is raised.
                    voResp = clsBProjectData.GetProjectTagNames(puoSessions.pucSessions.Item(vSessionID), vnProjectID, AssemblyType, voLogiWriter, voSBErr)
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If

        Catch ex As Exception
            voLogiWriter.WriteLog("getProjectTagNames", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally
            If voSBErr.HasError Then
                voLogiWriter.WriteLog("getProjectTagNames virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If

            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

        Return voResp

    End Function

    ''' <summary>
    ''' Adds the given tag names to the header's project for one assembly type, using the same
    ''' session, header and modify-permission gate as the delete methods.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub addProjectTagNames(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum, ByVal ProjectTagNames As TCMXMLResponse.ProjectTagNames)

        'Function adds tags / tag names for a project
        'Date 19.02.2024

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    ' The tag names object is passed as received and is not checked for Nothing in
                    ' this method.
                    clsBProjectData.AddProjectTagNames(puoSessions.pucSessions.Item(vSessionID), vnProjectID, AssemblyType, ProjectTagNames, voLogiWriter, voSBErr)
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If

        Catch ex As Exception
            voLogiWriter.WriteLog("addProjectTagNames", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally
            If voSBErr.HasError Then
                voLogiWriter.WriteLog("addProjectTagNames virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If

            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the header's project tag names for one assembly type after the modify permission
    ''' check. There is no cost-estimate check here.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub deleteProjectTagNames(ByVal AssemblyType As TCMXMLResponse.AssemblyTypeEnum)

        'Function deletes tags / tag names of a project
        'Date 20.02.2024

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    clsBProjectData.DeleteProjectTagNames(puoSessions.pucSessions.Item(vSessionID), vnProjectID, AssemblyType, voLogiWriter, voSBErr)
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If

        Catch ex As Exception
            voLogiWriter.WriteLog("deleteProjectTagNames", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally
            If voSBErr.HasError Then
                voLogiWriter.WriteLog("deleteProjectTagNames virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If

            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Creates a project from a group, number and name. Only HeaderRequirement.CREATE is checked,
    ''' and no per-project permission, since the header names no existing project to check.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function addProject(ByVal ProjectGroup As String, ByVal Number As String, ByVal Name As String) As TCMXMLResponse.AddProjectResponse
        'Function adds a project to TCM Server
        'Date 10.04.2024

        Dim Resp As New TCMXMLResponse.AddProjectResponse

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.CREATE, voSBErr) Then
                ' clsBProject.addProject receives the three strings as given and builds the
                ' response, reporting problems through voSBErr.
                Resp = clsBProject.addProject(puoSessions.pucSessions.Item(vSessionID), ProjectGroup, Number, Name, voSBErr)


            End If
        Catch ex As Exception
            voLogiWriter.WriteLog("addProject", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally

            If voSBErr.HasError Then
                voLogiWriter.WriteLog("addProject virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If


            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

        Return Resp
    End Function

    ''' <summary>
    ''' Deletes the header's project after the modify permission and cost-estimate checks. Steps 3
    ''' to 7 of the list above are all carried out by the single clsBProject.DeleteProject call.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub deleteProject()
        'Function deletes a project
        'Date 10.04.2024

        '1. Check permission f(tc_project) MYSA_PROJECTMODIFY
        '2. Check cost estimate ready
        '3. Delete assemblies
        '4. Delete locations
        '5. Delete project groups
        '6. Delete project
        '7. Delete project calculations

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                ' The project ID comes from the header rather than from a parameter, so the header
                ' must name the project to delete.
                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                '1.
                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    '2.
                    If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(vSessionID), vnProjectID, voSBErr) Then
                        '3.,4.,5.,6.,7.
                        clsBProject.DeleteProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, voSBErr)
                    End If
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If
        Catch ex As Exception
            voLogiWriter.WriteLog("deleteProject", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally

            If voSBErr.HasError Then
                voLogiWriter.WriteLog("deleteProject virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If


            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Deletes only the locations of the header's project, behind the same permission and
    ''' cost-estimate gate as deleteProject.
    ''' </summary>
    <WebMethod(EnableSession:=True)>
    <SoapDocumentMethod()>
    <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Sub deleteLocations()
        'Function deletes projecs locations
        'Date 10.04.2024

        '1. Check permission f(tc_project) MYSA_PROJECTMODIFY
        '2. Check cost estimate ready
        '3. Delete locations

        Dim voSBErr As New SBWebErr
        Dim voLogiWriter As New clsBWriteLog

        Try
            Dim vSessionID = SetHeader(voSBErr, False, Me.Context.Request.Url.AbsoluteUri, voLogiWriter)

            If CheckExecutingConditions(voSBErr, vSessionID, voLogiWriter) AndAlso CheckHeader(HeaderRequirement.READ, voSBErr) Then

                Dim vnProjectID = SBFormat.RecoToBus_Int(Me.tcmXMLHeaderRequest.Project)

                '1.
                If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions.Item(vSessionID), vnProjectID, clsBProject.pnuProjectPermission.MYSA_PROJECTMODIFY) Then
                    '2.
                    If clsBProject.CheckWriteAccessIfCostEstimateReady(puoSessions.pucSessions.Item(vSessionID), vnProjectID, voSBErr) Then
                        '3.
                        clsBProject.deleteProjectLocations(puoSessions.pucSessions.Item(vSessionID), vnProjectID, voSBErr)
                    End If
                Else
                    voSBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                End If

            End If
        Catch ex As Exception
            voLogiWriter.WriteLog("deleteLocations", ex.GetBaseException.ToString, "", "")
            voSBErr.AsetaVirhe(ex)
        Finally

            If voSBErr.HasError Then
                voLogiWriter.WriteLog("deleteLocations virhe " & voSBErr.Virheteksti & " " & CStr(voSBErr.VirheNro) & Now.ToString(), "", "", "")
            End If


            voLogiWriter = Nothing

            HandlePossibleError(voSBErr)

            voSBErr = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Raises a SOAP fault when the error number is nonzero. The fault carries the header-exception
    ''' flag, fault string and code, the request URL, the assembly's major, minor and build numbers,
    ''' and the error number and text.
    ''' </summary>
    Private Sub HandlePossibleError(ByVal voSBErr As SBWebErr)
        'Function handles possible SBWebErr and throws an exception if there are any errors
        'Date 19.01.2017 

        If voSBErr.VirheNro <> 0 Then
            ' The test uses VirheNro rather than the HasError property checked by the callers'
            ' logging.
            clsBSoapException.ThrowException(voSBErr.HeaderException,
                                             voSBErr.SoapFaultString,
                                             voSBErr.SoapFaultCode,
                                             Me.Context.Request.Url.AbsoluteUri,
                                             Me.GetType.Assembly.GetName.Version.Major,
                                             Me.GetType.Assembly.GetName.Version.Minor,
                                             Me.GetType.Assembly.GetName.Version.Build,
                                             voSBErr.VirheNro,
                                             voSBErr.Virheteksti)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the session exists and, on databases at version 400000 or later, the
    ''' express activation check succeeds. The ByRef outputs return the total and used activation
    ''' counts.
    ''' </summary>
    Private Function CheckExecutingConditions(ByRef voSBErr As SBWebErr,
                                              ByVal vSessionID As String,
                                              ByVal voLogiWriter As clsBWriteLog,
                                              Optional ByRef vTotalActivations As Integer = 0,
                                              Optional ByRef vUsedActivations As Integer = 0) As Boolean

        'Function checks common conditions: session exists and express project activation
        'Date: 06.07.2018

        CheckExecutingConditions = False

        ' The counts are reset first, so callers see 0 whenever the session is invalid or the
        ' database version is below 400000. For example, version 399999 returns True with both
        ' counts 0, while version 400000 fills them from CheckExpressActivation.
        vTotalActivations = 0
        vUsedActivations = 0

        If puoSessions.IsSession(vSessionID, voLogiWriter) Then
            'Check express project activation
            If puoSessions.pucSessions.Item(vSessionID).puoDBSettings.DatabaseVersion >= 400000 Then
                ' The check reads the activation data through the session's connection string and
                ' writes the counts into the two ByRef variables.
                Dim VoFR As SBFunctionResult(Of Boolean) = CheckExpressActivation(puoSessions.pucSessions.Item(vSessionID).puoDBSettings.ConnectionString, vTotalActivations, vUsedActivations)

                If Not VoFR.HasError Then
                    CheckExecutingConditions = True
                Else
                    Dim vException = New XmlQualifiedName("Client.Unexpected")
                    ' The activation error number is converted to Long with RecoToBus_Long, and
                    ' the fault is given the Client.Unexpected code.
                    voSBErr.AsetaVirhe(SBFormat.RecoToBus_Long(VoFR.SBErr.ErrorNumber), VoFR.SBErr.ErrorText, vException, "Invalid Express Project Activation")
                    CheckExecutingConditions = False

                    ' The log entry is labelled CheckServerInformation, not with this method's
                    ' name.
                    voLogiWriter.WriteLog("CheckServerInformation", voSBErr.Virheteksti)
                End If
                VoFR = Nothing
            Else
                'In previous DB versions there were multiple projects. This is used to distinquish the customer version from Altalin versions.

                CheckExecutingConditions = True
            End If

        Else
            ' Logs the rejected session ID before the session store's own error is copied into
            ' voSBErr.
            voLogiWriter.WriteLog("Invalid session", vSessionID.ToString)
            voSBErr.AsetaVirheO(puoSessions.SBErr)
            CheckExecutingConditions = False
        End If

    End Function

End Class
End Namespace
