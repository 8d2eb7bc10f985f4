' Serves four SOAP web methods that read a project's group list and its assembly quantity template
' or instance lists, and return each as a typed response object. Every method follows one
' pipeline. SetHeader yields a session ID from the incoming tcmXMLHeaderRequest, and
' CheckExecutingConditions gates the call. The session's connection string then builds one
' SBWebDBPort shared by the business objects created on it, and the user's project permission is
' checked. Bit flags in the integer filter arguments are split into Booleans for the data query,
' and proBXML turns the returned DataSet into the response. Failures at any step are recorded in a
' per-call SBWebErr instead of being thrown, and the Finally block hands any recorded error to
' clsBSoapException.ThrowException.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports talnotec.core.db
Imports talnotec.common.data
Imports System.Xml
Imports EVLALIA.TCMXMLResponse
Imports EVLALIA.QuariRex.tcmXML
Imports EVLALIA.EVLALIA.AssemblyEditManager
Imports EVLALIA.TCMXMLResponse.CommonNativeTypes

Namespace QuariRex
Partial Public Class drarovoXML
    Inherits WebService

    ''' <summary>
    ''' Returns the groups of the project named in the Project header value, which is not a method
    ''' parameter, and needs only view permission on that project. Only bit 1 of ElementFilter
    ''' affects what GetGroupList fetches. The whole ElementFilter and GroupCategory are applied
    ''' only when FillGroupListResponse builds the response.
    ''' </summary>
    <WebMethod(EnableSession:=True)> <SoapDocumentMethod> <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getGroupList(ByVal GroupCategory As String, ByVal ElementFilter As Integer) As TCMXMLResponse.GroupListResponse
        ' Created up front, so a non-null empty response is what the method returns if an error is
        ' recorded and ThrowException does not raise.
        Dim outgroupListResponse As New TCMXMLResponse.GroupListResponse
        ' Starts as an empty DataSet, so the dispose check at the end of the Try has an object to
        ' dispose even when the query never runs.
        Dim outDS As New DataSet
        Dim prBProject As clsBProject
        Dim strSessionID As String
        ' In this method lngStartTime holds the integer project ID taken from the header, not a
        ' time.
        Dim lngStartTime As Integer
        Dim nuProjectPermission As clsBProject.pnuProjectPermission
        Dim blnGroups As Boolean

        Dim tcmLog As New clsBWriteLog
        Dim ogDBPort As SBWebDBPort
        ' Collects the error of whichever step fails; the body never throws it, and the Finally
        ' block decides on a fault from its VirheNro.
        Dim errWeb As New SBWebErr

        Try
            ' SetHeader must come first: it returns the session ID used as the key into
            ' puoSessions.pucSessions for every later lookup, and it shares errWeb with the checks
            ' that follow.
            strSessionID = SetHeader(errWeb, True, Context.Request.Url.AbsoluteUri, tcmLog)
            ' When this returns False there is no else branch; any error it recorded in errWeb is
            ' left for the Finally block to turn into a fault.
            If CheckExecutingConditions(errWeb, strSessionID, tcmLog, 0, 0) Then
                If Not IsNothing(tcmXMLHeaderRequest) Then
                    If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                        ' The connection string comes from the caller's own session settings, and
                        ' this one port is the only database access object passed to the
                        ' clsBProject created next.
                        ogDBPort = New SBWebDBPort(puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString())
                        prBProject = New clsBProject(ogDBPort)

                        ' YLEFormatN converts the Project header value to an Integer; that single
                        ' value feeds both the permission check and the query, so both always
                        ' refer to the same project.
                        lngStartTime = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        nuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        ' A False result, whatever its cause, is reported as an invalid project
                        ' ID.
                        If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSessionID), lngStartTime, nuProjectPermission, False) Then
                            ' The Integer result of And is converted to Boolean, so any nonzero
                            ' value counts as set: ElementFilter 3 gives 3 And 1 = 1 and groups
                            ' are loaded, while ElementFilter 2 gives 0 and they are not.
                            If ElementFilter And 1 Then
                                blnGroups = True
                            Else
                                blnGroups = False
                            End If
                            ' A Nothing result marks a failed query; the error details are then
                            ' read from prBProject.SBErr, not from an exception.
                            outDS = prBProject.GetGroupList(puoSessions.pucSessions(strSessionID), lngStartTime, blnGroups, "")
                            If Not IsNothing(outDS) Then
                                outgroupListResponse = proBXML.FillGroupListResponse(outDS, ElementFilter, GroupCategory)
                            Else
                                tcmLog.WriteLog("getGroupList", prBProject.SBErr.VirheNro.ToString, prBProject.SBErr.Virheteksti.ToString, "")
                                ' Passes the business object's error to errWeb, which the Finally
                                ' block examines to raise the fault.
                                errWeb.AsetaVirheO(prBProject.SBErr)
                            End If
                        Else
                            errWeb.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT,
                                        "Invalid project ID",
                                        New XmlQualifiedName("Client.Context"),
                                        "The request context is invalid", False)
                        End If

                        ogDBPort = Nothing
                    Else
                        errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT,
                                                "Missing project",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)
                    End If
                Else
                    ' Reached when CheckExecutingConditions passed but no tcmXMLHeaderRequest is
                    ' bound. The header is tested for Nothing only after SetHeader and
                    ' CheckExecutingConditions have run.
                    errWeb.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT,
                            "Missing context",
                            New XmlQualifiedName("Client.Context"),
                            "The request context is invalid", False)

                End If
            End If

            ' Disposal happens only when the Try body finishes normally. On an exception the Catch
            ' records the error, and Finally only drops the reference.
            If YLEIsObjValid(outDS) Then
                outDS.Dispose()
            End If

        Catch ex As Exception
            ' GetBaseException logs the innermost exception, while the client fault carries only
            ' the outer ex.Message under Client.Unexpected.
            tcmLog.WriteLog("getGroupList exception", ex.GetBaseException.ToString, "", "")
            errWeb.AsetaVirhe(MY_DETAILERR_SERVERERROR,
                              ex.Message,
                              New XmlQualifiedName("Client.Unexpected"),
                              "An unexpected exception occured on the server", False)

        Finally
            outDS = Nothing
            prBProject = Nothing
            tcmLog = Nothing
            ' VirheNro is used as a condition, so any nonzero error number leads to the fault
            ' call, and zero means no step recorded an error.
            If errWeb.VirheNro Then
                ' The fault is built from the request URL, the Major, Minor and Build parts of
                ' this assembly's version, and the error number and text. If this call raises, the
                ' result assignment after End Try is never reached.
                clsBSoapException.ThrowException(errWeb.HeaderException,
                                                errWeb.SoapFaultString,
                                                errWeb.SoapFaultCode,
                                                Context.Request.Url.AbsoluteUri,
                                                Me.GetType().Assembly.GetName.Version.Major,
                                                Me.GetType().Assembly.GetName.Version.Minor,
                                                Me.GetType().Assembly.GetName.Version.Build,
                                                errWeb.VirheNro,
                                                errWeb.Virheteksti)
            End If
            errWeb = Nothing
        End Try

        ' Returns either the filled response or the empty one created at the start, depending on
        ' which branch ran.
        getGroupList = outgroupListResponse

    End Function

    ''' <summary>
    ''' Returns the assembly quantity templates of one AssemblyTemplateType for the project and
    ''' calculation in the header. ElementFilter is a bit mask. Bits 1, 2, 4, 8, 128 and 256 map to
    ''' blnAssembly, blnGroups, blnCost, blnSnapshot, blnSetting and blnattachment. Bits 16, 32 and
    ''' 64 map to blnTemplateValues, blnUnregularType and blnQuantityType, but also depend on user
    ''' rights. The template type is validated before the header is processed, so an invalid type
    ''' gets its own fault without SetHeader ever running.
    ''' </summary>
    <WebMethod(EnableSession:=True)> <SoapDocumentMethod> <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getAssemblyQuantityTemplateList(ByVal AssemblyTemplateType As AssemblyQuantityTemplateTypeEnum, ByVal ElementFilter As Integer) As TCMXMLResponse.AssemblyQuantityTemplateListResponse
        Dim outAssemblyQuantityTemplateListResponse As New TCMXMLResponse.AssemblyQuantityTemplateListResponse
        Dim outDS As New DataSet
        Dim prBAssembly As clsBAssembly
        Dim strSessionID As String
        Dim blnAssembly As Boolean
        Dim blnGroups As Boolean
        Dim blnCost As Boolean
        Dim blnSnapshot As Boolean
        Dim blnUnregularType As Boolean
        Dim blnQuantityType As Boolean
        Dim lngStartTime As Integer
        Dim blnTemplateValues As Boolean
        Dim nuProjectPermission As clsBProject.pnuProjectPermission
        Dim blnSetting As Boolean
        Dim tcmLog As New clsBWriteLog
        Dim ogDBPort As SBWebDBPort
        Dim yleBase As clsBYle
        Dim errWeb As New SBWebErr

        Try
            If CheckAssemblyTemplateType(AssemblyTemplateType) Then
                strSessionID = SetHeader(errWeb, True, Context.Request.Url.AbsoluteUri, tcmLog)
                If CheckExecutingConditions(errWeb, strSessionID, tcmLog, 0, 0) Then
                    If Not IsNothing(tcmXMLHeaderRequest) Then
                        If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                            ' yleBase is created before the business objects because clsBAssembly
                            ' receives it together with the same shared port, so both read through
                            ' the caller's session connection.
                            ogDBPort = New SBWebDBPort(puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString())
                            yleBase = New clsBYle(ogDBPort)

                            Dim prBProject = New clsBProject(ogDBPort)
                            prBAssembly = New clsBAssembly(ogDBPort, yleBase)

                            ' Here too lngStartTime holds the project ID parsed from the Project
                            ' header.
                            lngStartTime = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            nuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSessionID), lngStartTime, nuProjectPermission, False) Then
                                ' The calculation header must be present, but it is passed to
                                ' GetAssemblyTemplateList as received and not converted with
                                ' YLEFormatN as the project value is.
                                If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then
                                    ' IIf returns an Object that is converted to Boolean. For
                                    ' example, ElementFilter 13 = 8 + 4 + 1 sets blnAssembly,
                                    ' blnCost and blnSnapshot and leaves blnGroups and blnSetting
                                    ' False.
                                    blnAssembly = IIf(ElementFilter And 1, True, False)
                                    blnGroups = IIf(ElementFilter And 2, True, False)
                                    blnCost = IIf(ElementFilter And 4, True, False)
                                    blnSnapshot = IIf(ElementFilter And 8, True, False)
                                    blnSetting = IIf(ElementFilter And 128, True, False)

                                    ' These three flags need both the bit and a user right: bits
                                    ' 16 and 32 need COSTIFORMATION, and bit 64 needs
                                    ' LABORINFORMATION. A set bit without the right just gives
                                    ' False and raises no fault. IIf evaluates all its arguments,
                                    ' so CheckUserRights runs even when the bit is clear.
                                    blnTemplateValues = IIf(ElementFilter And 16, yleBase.CheckUserRights(puoSessions.pucSessions(strSessionID), pnuUserRights.COSTIFORMATION, tcmLog), False)
                                    blnUnregularType = IIf(ElementFilter And 32, yleBase.CheckUserRights(puoSessions.pucSessions(strSessionID), pnuUserRights.COSTIFORMATION, tcmLog), False)
                                    blnQuantityType = IIf(ElementFilter And 64, yleBase.CheckUserRights(puoSessions.pucSessions(strSessionID), pnuUserRights.LABORINFORMATION, tcmLog), False)
                                    ' Bit 256 is the highest flag read and, like bits 1 to 8 and
                                    ' 128, needs no user right.
                                    Dim blnattachment = IIf(ElementFilter And 256, True, False)
                                    outDS = prBAssembly.GetAssemblyTemplateList(puoSessions.pucSessions(strSessionID), lngStartTime, tcmXMLHeaderRequest.ProjectCalculation,
                                                                                AssemblyTemplateType,
                                                                                blnAssembly,
                                                                                blnGroups,
                                                                                blnCost,
                                                                                blnSnapshot,
                                                                                blnTemplateValues,
                                                                                blnUnregularType,
                                                                                blnQuantityType,
                                                                                blnSetting,
                                                                                blnattachment)

                                    If Not IsNothing(outDS) Then
                                        ' Resets proBXML's error state, so the check after the
                                        ' fill reflects only this fill and not an earlier call on
                                        ' the same object.
                                        proBXML.SBErr.ClearError()
                                        ' The filler receives both the raw ElementFilter and the
                                        ' three rights-adjusted flags. When they disagree, for
                                        ' example bit 16 set without COSTIFORMATION, only
                                        ' blnTemplateValues carries the denial.
                                        outAssemblyQuantityTemplateListResponse = proBXML.FillAssemblyQuantityTemplateListResponse(outDS, AssemblyTemplateType, ElementFilter, blnTemplateValues, blnUnregularType, blnQuantityType)
                                        ' A fault is raised only when the response is Nothing and
                                        ' an error number is set; a Nothing response with VirheNro
                                        ' 0 is returned to the client as Nothing.
                                        If IsNothing(outAssemblyQuantityTemplateListResponse) AndAlso proBXML.SBErr.VirheNro <> 0 Then
                                            tcmLog.WriteLog("getAssemblyQuantityTemplateList", "Virhe vastauksen muodostamisessa.", proBXML.SBErr.VirheNro.ToString, proBXML.SBErr.Virheteksti.ToString)
                                            errWeb.AsetaVirheO(proBXML.SBErr)
                                        End If
                                    Else
                                        ' Fetch failures are logged with prBAssembly's error
                                        ' number and text before being passed to errWeb.
                                        tcmLog.WriteLog("getAssemblyQuantityTemplateList", "Virhe tietojen haussa", prBAssembly.SBErr.VirheNro.ToString, prBAssembly.SBErr.Virheteksti.ToString)
                                        errWeb.AsetaVirheO(prBAssembly.SBErr)
                                    End If
                                Else
                                    ' Checked only after the permission test, so a user without
                                    ' view rights gets the invalid project fault even when the
                                    ' calculation header is missing too.
                                    errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION,
                                                    "Missing project calculation",
                                                    New XmlQualifiedName("Client.Context"),
                                                    "The request context is invalid", False)
                                End If
                            Else
                                errWeb.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT,
                                                "Invalid project ID",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)
                            End If

                            ogDBPort = Nothing
                            yleBase = Nothing
                        Else
                            errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT,
                                   "Missing project",
                                   New XmlQualifiedName("Client.Context"),
                                   "The request context is invalid", False)
                        End If
                    Else
                        errWeb.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT,
                         "Missing context",
                         New XmlQualifiedName("Client.Context"),
                         "The request context is invalid", False)
                    End If
                End If
            Else
                ' Reported from the outermost branch, before any session, header or database work.
                errWeb.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTEMPLATETYPE,
                                  "Invalid assembly template type",
                                  New XmlQualifiedName("Client.Context"),
                                  "The request context is invalid", False)
            End If
            ' As in getGroupList, the DataSet is disposed only on the normal path through the Try
            ' body.
            If YLEIsObjValid(outDS) Then
                outDS.Dispose()
            End If

        Catch ex As Exception
            tcmLog.WriteLog("getAssemblyQuantityTemplateList exception", ex.GetBaseException.ToString, "", "")
            errWeb.AsetaVirhe(MY_DETAILERR_SERVERERROR,
                              ex.Message,
                              New XmlQualifiedName("Client.Unexpected"),
                              "An unexpected exception occured on the server", False)
        Finally
            outDS = Nothing
            prBAssembly = Nothing
            tcmLog = Nothing
            If errWeb.VirheNro Then
                clsBSoapException.ThrowException(errWeb.HeaderException,
                                                errWeb.SoapFaultString,
                                                errWeb.SoapFaultCode,
                                                Context.Request.Url.AbsoluteUri,
                                                Me.GetType().Assembly.GetName.Version.Major,
                                                Me.GetType().Assembly.GetName.Version.Minor,
                                                Me.GetType().Assembly.GetName.Version.Build,
                                                errWeb.VirheNro,
                                                errWeb.Virheteksti)
            End If
            errWeb = Nothing
        End Try

        ' Returns the filled response, Nothing from the filler, or the empty response created at
        ' the start.
        getAssemblyQuantityTemplateList = outAssemblyQuantityTemplateListResponse
    End Function

    ''' <summary>
    ''' Returns the child assembly templates under one parent, identified by
    ''' ParentAssemblyTemplateType and ParentAssemblyTemplateID, within the header's project and
    ''' calculation. Both header values are converted to integers with YLEFormatN. ElementFilter
    ''' bits 1, 2, 4, 8 and 128 map to blnChild, blnSnapshot, blnQuantityInstance,
    ''' blnQuantityTemplate and blnSetting. Unlike the template list, no bit here depends on a user
    ''' right.
    ''' </summary>
    <WebMethod(EnableSession:=True)> <SoapDocumentMethod> <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getChildAssemblyQuantityTemplateList(ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum,
                                                         ByVal ParentAssemblyTemplateID As String, ByVal ElementFilter As Integer) As TCMXMLResponse.ChildAssemblyQuantityTemplateListResponse
        Dim outChildAssemblyQuantityTemplateListResponse As New TCMXMLResponse.ChildAssemblyQuantityTemplateListResponse
        Dim outDS As New DataSet
        Dim prBAssembly As clsBAssembly
        Dim strSessionID As String
        Dim lngStartTime As Integer
        Dim lngCalculationID As Integer
        Dim blnChild As Boolean
        Dim blnSnapshot As Boolean
        Dim blnQuantityInstance As Boolean
        Dim blnQuantityTemplate As Boolean
        Dim blnTemplateValues As Boolean
        Dim nuProjectPermission As clsBProject.pnuProjectPermission
        Dim blnSetting As Boolean
        Dim tcmLog As New clsBWriteLog
        Dim ogDBPort As SBWebDBPort
        Dim yleBase As clsBYle
        Dim errWeb As New SBWebErr

        Try
            ' A failed parent type check is reported with the same invalid assembly template type
            ' fault used for template types.
            If CheckParentAssemblyType(ParentAssemblyTemplateType) Then
                strSessionID = SetHeader(errWeb, True, Context.Request.Url.AbsoluteUri, tcmLog)
                If CheckExecutingConditions(errWeb, strSessionID, tcmLog, 0, 0) Then
                    If Not IsNothing(tcmXMLHeaderRequest) Then
                        If Not IsNothing(tcmXMLHeaderRequest.Project) Then

                            ogDBPort = New SBWebDBPort(puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString())
                            yleBase = New clsBYle(ogDBPort)

                            Dim prBProject = New clsBProject(ogDBPort)
                            prBAssembly = New clsBAssembly(ogDBPort, yleBase)

                            lngStartTime = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                            nuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSessionID), lngStartTime, nuProjectPermission, False) Then
                                If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then
                                    ' This method converts the calculation header to an Integer
                                    ' before the query, where getAssemblyQuantityTemplateList
                                    ' passes it as received.
                                    lngCalculationID = YLEFormatN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)

                                    ' For example, ElementFilter 130 = 128 + 2 gives blnSnapshot
                                    ' and blnSetting True and the other three False. Bits 16, 32,
                                    ' 64 and 256 are not read for the query, though the whole
                                    ' value still reaches the filler.
                                    blnChild = IIf(ElementFilter And 1, True, False)
                                    blnSnapshot = IIf(ElementFilter And 2, True, False)
                                    blnQuantityInstance = IIf(ElementFilter And 4, True, False)
                                    blnQuantityTemplate = IIf(ElementFilter And 8, True, False)
                                    blnSetting = IIf(ElementFilter And 128, True, False)

                                    ' ParentAssemblyTemplateID is passed as received, with no
                                    ' IsValidAssembly check like the one in
                                    ' getChildAssemblyQuantityList.
                                    outDS = prBAssembly.GetChildAssemblyTemplateList(puoSessions.pucSessions(strSessionID), lngStartTime, lngCalculationID,
                                                                                     ParentAssemblyTemplateType, ParentAssemblyTemplateID,
                                                                                     blnChild, blnSnapshot, blnQuantityInstance, blnQuantityTemplate, blnSetting)

                                    If Not IsNothing(outDS) Then
                                        ' No error check follows this fill; whatever the filler
                                        ' returns becomes the response.
                                        outChildAssemblyQuantityTemplateListResponse = proBXML.FillChildAssemblyQuantityTemplateListResponse(outDS, ParentAssemblyTemplateType, ElementFilter)
                                    Else
                                        tcmLog.WriteLog("getChildAssemblyQuantityTemplateList", "Virhe tietojen haussa", prBAssembly.SBErr.VirheNro.ToString, prBAssembly.SBErr.Virheteksti.ToString)
                                        errWeb.AsetaVirheO(prBAssembly.SBErr)
                                    End If
                                Else
                                    errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION,
                                         "Missing project calculation",
                                         New XmlQualifiedName("Client.Context"),
                                         "The request context is invalid", False)
                                End If
                            Else
                                errWeb.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT,
                                                "Invalid project ID",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)
                            End If
                            ogDBPort = Nothing
                            yleBase = Nothing
                        Else
                            errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT,
                                              "Missing project",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)

                        End If
                    Else
                        errWeb.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT,
                                                "Missing context",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)
                    End If
                End If
            Else
                errWeb.AsetaVirhe(MY_DETAILERR_INVALIDASSEMBLYTEMPLATETYPE,
                                          "Invalid assembly template type",
                                          New XmlQualifiedName("Client.Context"),
                                          "The request context is invalid", False)
            End If
            ' Tests for Nothing directly, where the other methods use YLEIsObjValid before
            ' disposing.
            If Not IsNothing(outDS) Then
                outDS.Dispose()
            End If

        Catch ex As Exception
            tcmLog.WriteLog("getChildAssemblyQuantityTemplateList exception", ex.GetBaseException.ToString, "", "")
            errWeb.AsetaVirhe(MY_DETAILERR_SERVERERROR,
                              ex.Message,
                              New XmlQualifiedName("Client.Unexpected"),
                              "An unexpected exception occured on the server", False)
        Finally
            outDS = Nothing
            prBAssembly = Nothing
            ' This method also logs the final error number and text before the fault call, so
            ' failures from every branch, including header and type checks, reach the log.
            If errWeb.VirheNro Then
                tcmLog.WriteLog("getChildAssemblyQuantityTemplateList", "Virhe", errWeb.VirheNro.ToString, errWeb.Virheteksti.ToString)
                clsBSoapException.ThrowException(errWeb.HeaderException,
                                                errWeb.SoapFaultString,
                                                errWeb.SoapFaultCode,
                                                Context.Request.Url.AbsoluteUri,
                                                Me.GetType().Assembly.GetName.Version.Major,
                                                Me.GetType().Assembly.GetName.Version.Minor,
                                                Me.GetType().Assembly.GetName.Version.Build,
                                                errWeb.VirheNro,
                                                errWeb.Virheteksti)
            End If
            ' tcmLog is cleared only after the fault call because the log entry is written inside
            ' the same block.
            tcmLog = Nothing
            errWeb = Nothing
        End Try

        getChildAssemblyQuantityTemplateList = outChildAssemblyQuantityTemplateListResponse
    End Function

    ''' <summary>
    ''' Returns the actual child assemblies under a parent. TemplateElementFilter has the same bit
    ''' meaning as in getChildAssemblyQuantityTemplateList, and InstanceElementFilter adds bit 1 for
    ''' optional items. Its checks run in a different order: header presence before SetHeader,
    ''' calculation before project, and the parent type only after the permission check. The parent
    ''' is also validated against the calculation with IsValidAssembly before the list is read.
    ''' </summary>
    <WebMethod(EnableSession:=True)> <SoapDocumentMethod> <SoapHeader("tcmXMLHeaderRequest", Direction:=SoapHeaderDirection.In)>
    Public Function getChildAssemblyQuantityList(ByVal ParentAssemblyTemplateType As ParentAssemblyTypeEnum,
                                                 ByVal ParentAssemblyTemplateID As String, ByVal TemplateElementFilter As Integer,
                                                 ByVal InstanceElementFilter As Integer) As TCMXMLResponse.ChildAssemblyQuantityListResponse
        Dim outChildAssemblyQuantityListResponse As New TCMXMLResponse.ChildAssemblyQuantityListResponse
        Dim outDS As New DataSet
        Dim prBAssembly As clsBAssembly
        Dim strSessionID As String
        Dim lngProjectID As Integer
        Dim lngStartTime As Integer
        Dim blnChild As Boolean
        Dim blnSnapshot As Boolean
        Dim blnQuantityInstance As Boolean
        Dim blnQuantityTemplate As Boolean
        Dim blnSetting As Boolean
        Dim blnTemplateValues As Boolean
        Dim blnOptional As Boolean
        Dim nuProjectPermission As clsBProject.pnuProjectPermission
        Dim prBProject As clsBProject
        Dim tcmLog As New clsBWriteLog

        Dim yleBase As clsBYle
        Dim ogDBPort As SBWebDBPort
        Dim errWeb As New SBWebErr

        Try
            ' A missing header is detected before SetHeader runs and is reported as a
            ' Client.Header fault with True as the last argument, where every other branch passes
            ' False.
            If Not IsNothing(tcmXMLHeaderRequest) Then
                strSessionID = SetHeader(errWeb, True, Context.Request.Url.AbsoluteUri, tcmLog)


                If CheckExecutingConditions(errWeb, strSessionID, tcmLog, 0, 0) Then
                    If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then
                        ' In this method lngStartTime holds the project calculation ID, while the
                        ' project ID goes to lngProjectID.
                        lngStartTime = YLEFormatN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)
                        If Not IsNothing(tcmXMLHeaderRequest.Project) Then
                            ogDBPort = New SBWebDBPort(puoSessions.pucSessions(strSessionID).puoDBSettings.ConnectionString())
                            yleBase = New clsBYle(ogDBPort)

                            prBProject = New clsBProject(ogDBPort)
                            prBAssembly = New clsBAssembly(ogDBPort, yleBase)

                            lngProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)

                            nuProjectPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                            ''Tarvitaan kirjoitusoikeus projektiin, koska alakohteita haetaan
                            ''työkappaleille vain kun projektikalk on editointitilassa!!!
                            If clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(strSessionID), lngProjectID, nuProjectPermission, True) Then
                                ''Alakohteen saa hakea eri projektikalkin kautta!!!
                                If CheckParentAssemblyType(ParentAssemblyTemplateType) Then
                                    ' The extra condition text compares Alakohde_ID with the
                                    ' calculation ID. For calculation 57 it is "Alakohde_ID = "
                                    ' followed by YLEFormatSQLN's rendering of 57, tying the
                                    ' parent lookup to the header's calculation.
                                    If prBAssembly.IsValidAssembly(puoSessions.pucSessions(strSessionID), ParentAssemblyTemplateID,
                                                               ParentAssemblyTemplateType, True, "Alakohde_ID = " & YLEFormatSQLN(lngStartTime, enuBDataType.pnuInteger, Nothing, False), True) Then
                                        ' Same bit layout as the template child list:
                                        ' TemplateElementFilter 9 = 8 + 1 turns on blnChild and
                                        ' blnQuantityTemplate only.
                                        blnChild = IIf(TemplateElementFilter And 1, True, False)
                                        blnSnapshot = IIf(TemplateElementFilter And 2, True, False)
                                        blnQuantityInstance = IIf(TemplateElementFilter And 4, True, False)
                                        blnQuantityTemplate = IIf(TemplateElementFilter And 8, True, False)
                                        blnSetting = IIf(TemplateElementFilter And 128, True, False)
                                        ' Only bit 1 of InstanceElementFilter reaches the query: a
                                        ' value of 3 still just sets blnOptional, and bit 2 is
                                        ' seen only by the filler.
                                        blnOptional = IIf(InstanceElementFilter And 1, True, False)

                                        ' Unlike the template queries this takes both the project
                                        ' ID and the calculation ID, with blnOptional placed
                                        ' between blnQuantityTemplate and blnSetting.
                                        outDS = prBAssembly.GetChildAssemblyList(puoSessions.pucSessions(strSessionID), lngProjectID, lngStartTime,
                                                                                 ParentAssemblyTemplateType, ParentAssemblyTemplateID,
                                                                                 blnChild, blnSnapshot, blnQuantityInstance, blnQuantityTemplate, blnOptional, blnSetting)

                                        If Not IsNothing(outDS) Then
                                            outChildAssemblyQuantityListResponse = proBXML.FillChildAssemblyQuantityListResponse(outDS, ParentAssemblyTemplateType, TemplateElementFilter, InstanceElementFilter)
                                        Else
                                            tcmLog.WriteLog("GetChildAssemblyQuantityList", "Virhe tietojen haussa", prBAssembly.SBErr.Virheteksti, "")
                                            errWeb.AsetaVirheO(prBAssembly.SBErr)
                                        End If
                                    Else
                                        ' A failed validity check is passed on from
                                        ' prBAssembly.SBErr without a log entry, unlike the failed
                                        ' query above.
                                        errWeb.AsetaVirheO(prBAssembly.SBErr)
                                    End If
                                Else
                                    ' Classified under Client.RequestParameter, where the other
                                    ' methods report a bad type under Client.Context.
                                    errWeb.AsetaVirhe(MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATETYPE,
                                                    "Invalid parent assembly template type",
                                                    New XmlQualifiedName("Client.RequestParameter"),
                                                    "One or more request parameters are missing or have invalid values", False)
                                End If
                            ElseIf prBProject.CheckProjectCalculationID(puoSessions.pucSessions(strSessionID), lngStartTime) Then
                                '' Project calculation exists, user doesn't have writing permission (access denied)
                                errWeb.AsetaVirhe(MY_DETAILERR_NOWRITEACCESS,
                                                    "No write access",
                                                    New XmlQualifiedName("Client.Permission"),
                                                    "The user has insufficient rights for the operation", False)
                            Else
                                ' Reached when the permission check fails and
                                ' CheckProjectCalculationID also rejects the calculation,
                                ' separating an unknown calculation from the no write access case
                                ' above.
                                errWeb.AsetaVirhe(MY_DETAILERR_INVALIDPROJECTCALCULATION,
                                                "Invalid project calculation ID",
                                                New XmlQualifiedName("Client.Context"),
                                                "The request context is invalid", False)
                            End If
                            ogDBPort = Nothing
                            yleBase = Nothing
                            prBProject = Nothing
                            prBAssembly = Nothing
                        Else
                            errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT,
                                                  "Missing project",
                                                  New XmlQualifiedName("Client.Context"),
                                                  "The request context is invalid", False)
                        End If
                    Else
                        ' Checked before the project header, so a request missing both values
                        ' reports the missing calculation.
                        errWeb.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION,
                                            "Missing project calculation",
                                            New XmlQualifiedName("Client.Context"),
                                            "The request context is invalid", False)
                    End If
                End If

            Else
                errWeb.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT,
                                        "Missing context",
                                        New XmlQualifiedName("Client.Header"),
                                        "The request header is missing or invalid", True)
            End If

        Catch ex As Exception
            tcmLog.WriteLog("getChildAssemblyQuantityList exception", ex.GetBaseException.ToString, "", "")
            errWeb.AsetaVirhe(MY_DETAILERR_SERVERERROR,
                              ex.Message,
                              New XmlQualifiedName("Client.Unexpected"),
                              "An unexpected exception occured on the server", False)

        Finally
            tcmLog = Nothing
            ' Same fault hand-off as the other methods, but no log entry is written here, so
            ' header and permission failures in this method reach only the client.
            If errWeb.VirheNro Then
                clsBSoapException.ThrowException(errWeb.HeaderException,
                                                errWeb.SoapFaultString,
                                                errWeb.SoapFaultCode,
                                                Context.Request.Url.AbsoluteUri,
                                                Me.GetType().Assembly.GetName.Version.Major,
                                                Me.GetType().Assembly.GetName.Version.Minor,
                                                Me.GetType().Assembly.GetName.Version.Build,
                                                errWeb.VirheNro,
                                                errWeb.Virheteksti)
            End If

            errWeb = Nothing

        End Try

        ' Returns the filled response or the empty one created at the start.
        getChildAssemblyQuantityList = outChildAssemblyQuantityListResponse
    End Function

End Class
End Namespace
