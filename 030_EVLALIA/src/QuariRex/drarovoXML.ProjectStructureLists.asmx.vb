' Serves read-only SOAP web methods that return a project's units, calculation list, cost groups,
' locations and spaces, each built from database rows by a proBXML fill routine. Every method
' follows the same path: SetHeader resolves the session key from the incoming request,
' CheckExecutingConditions gates the work, the tcmXMLHeaderRequest header and its Project are
' checked, a database port is built from that session's connection string, and
' CheckUserPermissionForProject must grant project view rights before any query runs. Problems are
' not thrown where they occur but collected in a per-call SBWebErr. In the Finally block that
' error becomes a SOAP exception through clsBSoapException.ThrowException, after local references
' are released. ElementFilter arguments are bit flags that pick query variants and are also passed
' whole to the fill routines.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Web

Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
Imports EVLALIA.QuariRex.tcmXML
Imports EVLALIA.TCMXMLResponse
Imports EVLALIA.TCMXMLResponse.ProccessStageResponse

Imports TalnotecCommonLib.net4
Imports TalnotecCommonLib.net4.SBWebYle
Imports talnotec.db.net4
Imports selranix.common
Imports EVLALIA.TCMXMLPojot
Imports EVLALIA.TCMXMLResponse.ProjectStructureCatalogsResponse
Imports EVLALIA.TCMDefaults


Namespace QuariRex
    Partial Public Class drarovoXML
        Inherits System.Web.Services.WebService

        ''' <summary>The tcmXML methods name their SOAP header this way; it is the same header SetHeader reads.</summary>
        Public Property tcmXMLHeaderRequest As RequestContext
            Get
                ' The property keeps no value of its own; it reads the drarovoXMLHeaderRequest
                ' field, so a header stored under either name is the same object for the whole
                ' partial class.
                Return drarovoXMLHeaderRequest
            End Get
            Set(value As RequestContext)
                ' ASP.NET assigns the deserialized SOAP header through this setter before a web
                ' method body runs, because each method's SoapHeaderAttribute names this property
                ' with Direction In.
                drarovoXMLHeaderRequest = value
            End Set
        End Property

        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of project units
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getProjectUnits() As EVLALIA.TCMXMLResponse.ProjectUnitsResponse
            ' Starts as an empty response, so if CheckExecutingConditions returns False and SBErr
            ' has no error number, the caller still gets an empty object rather than Nothing.
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.ProjectUnitsResponse
            ' Left unassigned until the query runs; Finally tests it with IsNothing, so a failure
            ' before the query never touches a reader that was never created.
            Dim rst As SqlDataReader
            Dim projectBTCM As clsBProject
            Dim iProjectID As Integer
            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            ' Shows whether this method still holds an open connection, so Finally closes it only
            ' when the normal path has not already done so.
            Dim bConnectionOpen As Boolean = False
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim sessionID As String
            Try
                ' The returned session key is used for every later lookup in
                ' puoSessions.pucSessions; SBErr and Logi are handed in so SetHeader can record
                ' its own problems in the same error object.
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                ' Nothing below runs unless this check passes; each later check only records an
                ' error in SBErr and leaves turning it into a fault to Finally.
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        ' The header is tested before its Project member, so a missing header
                        ' gives the missing-context fault instead of a NullReferenceException
                        ' reaching the generic catch.
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        ' The connection string comes from the session's own database settings, so
                        ' each session queries the database set up for it.
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        projectBTCM = New clsBProject(DBTCMPort)
                        ' The header's Project value is converted to an Integer by YLEFormatN, and
                        ' that one ID is used for both the permission check and the query.
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        ' Project view rights are required here; a False result stops the call
                        ' with the invalid-project fault and no query is run.
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            Logi.WriteLog("getProjectUnits", "Ei katseluoikeuksia projektille tai projektia ei ole olemassa")
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            ' The connection is opened here before the query because
                            ' GetProjectUnits hands back a SqlDataReader, and a data reader reads
                            ' through a connection that is open.
                            bConnectionOpen = DBTCMPort.OpenConnection()
                            'Haetaan tietokannasta
                            rst = projectBTCM.GetProjectUnits(iProjectID)
                            If IsNothing(rst) Then
                                ' A Nothing reader is the failure signal; the VB Err object is
                                ' logged, and projectBTCM's own SBErr is copied so the data
                                ' layer's error number and text become the fault.
                                Logi.WriteLog("getProjectUnits", "Virhe tietojen haussa", Err.Number.ToString, Err.Description.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            Else
                                ' The reader has to stay open while FillProjectUnitResponse walks
                                ' its rows, which is why it is closed only after this call.
                                localResultTCMResult = proBXML.FillProjectUnitResponse(rst)
                            End If
                            If Not IsNothing(rst) Then
                                ' The reader is closed before the connection, since a
                                ' SqlDataReader keeps its connection busy until it is closed.
                                rst.Close()
                            End If
                            DBTCMPort.CloseConnection()
                            ' Cleared so the Finally block does not close the connection a second
                            ' time.
                            bConnectionOpen = False
                        End If
                        DBTCMPort = Nothing
                    End If
                End If
            Catch ex As Exception
                ' The full base exception goes to the log, while only ex.Message goes into the
                ' fault under the Client.Unexpected code.
                Logi.WriteLog("getProjectUnits exception", ex.GetBaseException.ToString)
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                ' Covers an exception raised after the reader was created but before the normal
                ' close; the IsClosed test keeps an already closed reader from being closed again.
                If Not IsNothing(rst) AndAlso Not rst.IsClosed Then
                    rst.Close()
                End If
                ' Both tests are needed: the flag shows the connection is still open, and
                ' DBTCMPort is Nothing when the exception came before the port was built.
                If bConnectionOpen AndAlso Not IsNothing(DBTCMPort) Then
                    DBTCMPort.CloseConnection()
                End If
                rst = Nothing
                projectBTCM = Nothing
                Logi = Nothing
                ' Any recorded error number is passed to clsBSoapException.ThrowException together
                ' with the request URL and this assembly's major, minor and build numbers, so the
                ' fault identifies the server build.
                If SBErr.VirheNro <> 0 Then
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            ' Hands back the filled response, or the empty one created at the start when no fill
            ' ran.
            Return localResultTCMResult
        End Function


        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of ProjectCalculation
        ' *   Elementteihin linkitetyt alakohteet
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getProjectCalculationList(ElementFilter As Integer) As EVLALIA.TCMXMLResponse.ProjectCalculationListResponse
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.ProjectCalculationListResponse
            ' A new DataSet, not Nothing, so the YLEIsObjValid check after the query has an object
            ' to test even when the query never ran.
            Dim rst As New DataSet
            Dim projectBTCM As clsBProject
            Dim iProjectID As Integer

            Dim sWhere As String
            Dim bGroupByElements As Boolean
            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            Dim sessionID As String
            Try
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        ' Each failure is logged with the GPCL prefix before the fault is
                        ' recorded, so the log shows which check stopped the call.
                        Logi.WriteLog("GPCL VIRHE tcmXMLHeaderRequest täytyy saada")
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        Logi.WriteLog("GPCL VIRHE projekti täytyy saada")
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        projectBTCM = New clsBProject(DBTCMPort)
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            Logi.WriteLog("GPCL VIRHE ei oikeuksia projektille")
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            ' An empty string is what goes to the query when the header names no
                            ' ProjectCalculation; when it does, the fragment limits rows to that
                            ' Alakohde.ID, with the value formatted as an SQL integer by
                            ' YLEFormatSQLN.
                            sWhere = ""
                            If Not IsNothing(tcmXMLHeaderRequest.ProjectCalculation) Then
                                sWhere = "Alakohde.ID = " & YLEFormatSQLN(tcmXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, Nothing, False)
                            End If
                            ' Bit 1 of ElementFilter turns on grouping by elements: for
                            ' ElementFilter 3, 3 And 1 = 1 gives True; for 2, 2 And 1 = 0 gives
                            ' False.
                            If (ElementFilter And 1) > 0 Then
                                bGroupByElements = True
                            Else
                                bGroupByElements = False
                            End If

                            'Haetaan tietokannasta
                            rst = projectBTCM.GetProjectCalculationList(puoSessions.pucSessions(sessionID), iProjectID, bGroupByElements, sWhere)
                            If Not IsNothing(rst) Then
                                ' The whole ElementFilter is passed, not just bit 1, so the fill
                                ' routine reads the same flags the query was built with.
                                localResultTCMResult = proBXML.FillProjectCalculationListResponse(rst, ElementFilter)
                            Else
                                ' The VB Err object is logged here, but the fault itself takes its
                                ' number and text from projectBTCM.SBErr.
                                Logi.WriteLog("GPCL VIRHE tietojen haussa", Err.Number.ToString, Err.Description.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            End If
                        End If
                        ' Only the method's reference to the port is dropped; the port was passed
                        ' to projectBTCM when it was built.
                        DBTCMPort = Nothing
                    End If
                End If
                ' This dispose is inside Try, so it is skipped when an exception is caught;
                ' Finally only drops the reference.
                If YLEIsObjValid(rst) Then
                    rst.Dispose()
                End If
            Catch ex As Exception
                Logi.WriteLog("getProjectCalculationList exception", ex.GetBaseException.ToString)
                ' Unexpected exceptions share one fault code, MY_DETAILERR_SERVERERROR, whatever
                ' step raised them.
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                rst = Nothing
                projectBTCM = Nothing
                Logi = Nothing
                If SBErr.VirheNro <> 0 Then
                    ' Same fault path as getProjectUnits: a nonzero VirheNro becomes a SOAP
                    ' exception that carries the request URL and assembly version parts.
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            Return localResultTCMResult
        End Function


        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of cost groups
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getCostGroupList() As EVLALIA.TCMXMLResponse.CostGroupListResponse
            ' Same request path as getProjectCalculationList, but this query takes no filter flags
            ' or WHERE fragment.
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.CostGroupListResponse
            Dim rst As New DataSet
            Dim projectBTCM As clsBProject
            Dim iProjectID As Integer

            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            Dim sessionID As String
            Try
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        ' The log prefix names this method, so its entries can be told apart from
                        ' the other list methods.
                        Logi.WriteLog("getCostGroupList VIRHE tcmXMLHeaderRequest täytyy saada")
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        Logi.WriteLog("getCostGroupList VIRHE projekti täytyy saada")
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        projectBTCM = New clsBProject(DBTCMPort)
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            Logi.WriteLog("getCostGroupList VIRHE ei oikeuksia projektille")
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            'Haetaan tietokannasta
                            rst = projectBTCM.GetCostGroupList(puoSessions.pucSessions(sessionID), iProjectID)
                            ' GetCostGroupList gets only the session object and project ID; a
                            ' Nothing result is the failure signal and sends projectBTCM's error
                            ' on to the client.
                            If Not IsNothing(rst) Then
                                ' The fill routine receives only the DataSet, since this method
                                ' has no flag argument to pass on.
                                localResultTCMResult = proBXML.FillCostGroupListResponse(rst)
                            Else
                                Logi.WriteLog("getCostGroupList VIRHE tietojen haussa", Err.Number.ToString, Err.Description.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            End If
                        End If
                        DBTCMPort = Nothing
                    End If
                End If
                ' As in getProjectCalculationList, the DataSet is disposed only on the normal path
                ' inside Try.
                If YLEIsObjValid(rst) Then
                    rst.Dispose()
                End If
            Catch ex As Exception
                ' The base exception is logged, so an exception that wraps another shows its
                ' innermost cause in the log.
                Logi.WriteLog("getCostGroupList exception", ex.GetBaseException.ToString)
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                rst = Nothing
                projectBTCM = Nothing
                Logi = Nothing
                If SBErr.VirheNro <> 0 Then
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            Return localResultTCMResult
        End Function

        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of locations
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getLocationList(ElementFilter As Integer) As EVLALIA.TCMXMLResponse.LocationListResponse
            ' Follows the same validation path; the query result is a DataTable declared inside
            ' the successful branch, not a method-level variable.
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.LocationListResponse
            Dim projectBTCM As clsBProject
            Dim iProjectID As Integer
            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim listLong As Boolean
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            Dim sessionID As String
            Try
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        ' Unlike the calculation and cost group methods, the validation failures
                        ' here write no log entry of their own.
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        projectBTCM = New clsBProject(DBTCMPort)
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            ' Bit 1 of ElementFilter picks the long list format passed to
                            ' GetLocationList: ElementFilter 1 or 3 gives True, while 0 or 2 gives
                            ' False.
                            If (ElementFilter And 1) > 0 Then
                                listLong = True
                            Else
                                listLong = False
                            End If

                            'Haetaan tietokannasta
                            Dim rst As System.Data.DataTable = projectBTCM.GetLocationList(puoSessions.pucSessions(sessionID), iProjectID, listLong, "Code")
                            ' A Nothing DataTable is the failure signal; here the data layer's own
                            ' error number and text are logged instead of the VB Err object.
                            If Not IsNothing(rst) Then
                                ' ElementFilter is passed whole, so the fill routine can use the
                                ' same flags the query was built with.
                                localResultTCMResult = proBXML.FillLocationListResponse(rst, ElementFilter)
                            Else
                                Logi.WriteLog("GetLocationList", projectBTCM.SBErr.VirheNro.ToString, projectBTCM.SBErr.Virheteksti.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            End If
                        End If
                        DBTCMPort = Nothing
                    End If
                End If
            Catch ex As Exception
                Logi.WriteLog("getLocationList exception", ex.GetBaseException.ToString)
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                ' rst lives only inside the Else branch, so Finally has just the business object
                ' reference to release.
                projectBTCM = Nothing
                Logi = Nothing
                If SBErr.VirheNro <> 0 Then
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            Return localResultTCMResult
        End Function

        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of locations
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getLocationList2() As EVLALIA.TCMXMLResponse.LocationList2Response
            ' Returns a different response type from getLocationList, built from the same kind of
            ' query.
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.LocationList2Response
            Dim iProjectID As Integer
            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            Dim sessionID As String
            Try
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        ' projectBTCM is declared inside this branch, so Finally has no reference
                        ' to clear for it.
                        Dim projectBTCM As clsBProject = New clsBProject(DBTCMPort)
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            'Haetaan tietokannasta
                            Dim rst As System.Data.DataTable = projectBTCM.GetLocationList(puoSessions.pucSessions(sessionID), iProjectID, True, "Code")
                            ' The list format is fixed to True with the same "Code" argument
                            ' getLocationList uses, matching getLocationList with bit 1 set, but
                            ' the rows go to FillLocationList2Response and produce a
                            ' LocationList2Response.
                            If Not IsNothing(rst) Then
                                localResultTCMResult = proBXML.FillLocationList2Response(rst)
                            Else
                                ' The log tag is the same as getLocationList's, so entries from
                                ' the two methods look alike in the log.
                                Logi.WriteLog("GetLocationList", projectBTCM.SBErr.VirheNro.ToString, projectBTCM.SBErr.Virheteksti.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            End If
                        End If
                        DBTCMPort = Nothing
                    End If
                End If
            Catch ex As Exception
                ' This exception log line also uses the getLocationList tag.
                Logi.WriteLog("getLocationList exception", ex.GetBaseException.ToString)
                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                Logi = Nothing
                If SBErr.VirheNro <> 0 Then
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            Return localResultTCMResult
        End Function

        '*********************************************************************************
        '*
        '*   Process
        '*   Project id
        '*   List of space
        '*********************************************************************************
        <System.Web.Services.Protocols.SoapHeaderAttribute("tcmXMLHeaderRequest", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.In),
            System.Web.Services.Protocols.SoapDocumentMethodAttribute(),
            System.Web.Services.WebMethodAttribute(EnableSession:=True)>
        Public Function getSpaceList(ElementFilter As Integer) As EVLALIA.TCMXMLResponse.SpaceListResponse
            ' Same validation and fault path as the other methods, but this query takes two flags
            ' from ElementFilter instead of one.
            Dim localResultTCMResult As New EVLALIA.TCMXMLResponse.SpaceListResponse
            Dim projectBTCM As clsBProject = Nothing
            Dim SBErr As New SBWebErr 'Oma virheluokka
            Dim sessionID As String
            Dim Logi As New clsBWriteLog
            Dim DBTCMPort As SBWebDBPort
            Dim iProjectID As Integer
            Dim rekPermission As clsBProject.pnuProjectPermission
            Dim bListLongFormat As Boolean
            Dim bGroupByAreas As Boolean
            ' The fresh DataSet is replaced by GetSpaceList's result; when that call returns
            ' Nothing, the check below sees Nothing and not this empty DataSet.
            Dim loDataset As New DataSet
            Try
                sessionID = SetHeader(SBErr, True, Context.Request.Url.AbsoluteUri, Logi)
                If CheckExecutingConditions(SBErr, sessionID, Logi) Then

                    'Muuttujien tarkastukset
                    If IsNothing(tcmXMLHeaderRequest) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, "Missing context", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    ElseIf IsNothing(tcmXMLHeaderRequest.Project) Then
                        SBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT, "Missing project", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                    Else
                        DBTCMPort = New SBWebDBPort(puoSessions.pucSessions(sessionID).puoDBSettings.ConnectionString)
                        projectBTCM = New clsBProject(DBTCMPort)
                        iProjectID = YLEFormatN(tcmXMLHeaderRequest.Project, enuBDataType.pnuInteger, 0, 0)
                        rekPermission = clsBProject.pnuProjectPermission.MYSA_PROJECTVIEW
                        If Not clsBProject.CheckUserPermissionForProject(puoSessions.pucSessions(sessionID), iProjectID, rekPermission) Then
                            ' Logit kirjoitettu CheckUserPermissionForProjectissa
                            SBErr.AsetaVirhe(MY_DETAILERR_INVALIDPROJECT, "Invalid project ID", New XmlQualifiedName("Client.Context"), "The request context is invalid")
                        Else
                            ' ElementFilter carries two independent flags: bit 1 picks long format
                            ' and bit 2 grouping by areas. For 3 both are True; for 2, 2 And 1 = 0
                            ' and 2 And 2 = 2, so only grouping is on.
                            If (ElementFilter And 1) > 0 Then
                                bListLongFormat = True
                            Else
                                bListLongFormat = False
                            End If
                            If (ElementFilter And 2) > 0 Then
                                bGroupByAreas = True
                            Else
                                bGroupByAreas = False
                            End If

                            'Haetaan tietokannasta
                            loDataset = projectBTCM.GetSpaceList(puoSessions.pucSessions(sessionID), iProjectID, bListLongFormat, bGroupByAreas)
                            ' A Nothing DataSet is the failure signal; the data layer's error
                            ' number and text are logged and copied into this method's SBErr.
                            If Not IsNothing(loDataset) Then
                                ' The full ElementFilter goes to FillSpaceListResponse, so the
                                ' response is built with the same two flags the query used.
                                localResultTCMResult = proBXML.FillSpaceListResponse(loDataset, ElementFilter)
                            Else
                                Logi.WriteLog("getSpaceList", projectBTCM.SBErr.VirheNro.ToString, projectBTCM.SBErr.Virheteksti.ToString)
                                SBErr.AsetaVirheO(projectBTCM.SBErr)
                            End If
                        End If
                        DBTCMPort = Nothing
                    End If
                End If
            Catch ex As Exception
                Logi.WriteLog("getSpaceList exception", ex.GetBaseException.ToString)

                SBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, ex.Message, New XmlQualifiedName("Client.Unexpected"), "An unexpected exception occured on the server")
            Finally
                ' Only references are dropped here; unlike the calculation and cost group methods,
                ' this DataSet is not disposed.
                loDataset = Nothing
                projectBTCM = Nothing
                Logi = Nothing

                ' A nonzero error number from any step above ends the call with a SOAP exception
                ' instead of the empty response.
                If SBErr.VirheNro <> 0 Then
                    clsBSoapException.ThrowException(SBErr.HeaderException, SBErr.SoapFaultString, SBErr.SoapFaultCode, Context.Request.Url.AbsoluteUri, Me.GetType.Assembly.GetName.Version.Major, Me.GetType.Assembly.GetName.Version.Minor, Me.GetType.Assembly.GetName.Version.Build, SBErr.VirheNro, SBErr.Virheteksti)
                End If
                SBErr = Nothing
            End Try

            ' Holds the filled space list, or the empty response created at the start when no fill
            ' ran.
            Return localResultTCMResult
        End Function


    End Class
End Namespace
