' Holds the shared constants that the service code uses to build its replies: standard fault
' messages, SOAP-style fault codes, numbered detail errors with their texts, response type tags
' and "UNKNOWN" placeholder values. It also creates one sessions object and one app settings
' object as public module fields, so every caller in the project reads and changes the same two
' instances. Module fields are set up when the module is first used, so these objects exist before
' any member of the module is read. Option Strict On forbids implicit narrowing, so the Long
' detail codes need an explicit conversion wherever an Integer is expected.
Option Explicit On
Option Strict On

Namespace QuariRex
''' <summary>
''' Being a Public Module, all members are Shared and can be used without the module name by any
''' code where the QuariRex namespace is in scope.
''' </summary>
Public Module modtcmXML
    ''' <summary>
    ''' Same text as the namespace name, "QuariRex".
    ''' </summary>
    Public Const MY_APPLICATIONID As String = "QuariRex"
    ' Standard faults (codes+error msg)
    Public Const MY_EXCEPTIONMESSAGE_AUTHENTICATION As String = "Authentication failed"
    ''' <summary>
    ''' The messages below go with the fault codes further down by meaning, for example
    ''' INVALIDCONTEXT with Client.Context and SERVERTIMEOUT with Server.Timeout. The activation
    ''' message has no fault code of its own here.
    ''' </summary>
    Public Const MY_EXCEPTIONMESSAGE_INVALIDCONTEXT As String = "The request context is invalid"
    Public Const MY_EXCEPTIONMESSAGE_HEADER As String = "The request header is missing or invalid"
    Public Const MY_EXCEPTIONMESSAGE_INVALIDREQUEST As String = "The request is invalid"
    Public Const MY_EXCEPTIONMESSAGE_VERSIONMISMATCH As String = "Request version doesn't match server version"
    Public Const MY_EXCEPTIONMESSAGE_PERMISSION As String = "The user has insufficient rights for the operation"
    Public Const MY_EXCEPTIONMESSAGE_REQUESTPARAMETER As String = "One or more request parameters are missing or have invalid values"
    Public Const MY_EXCEPTIONMESSAGE_UNEXPECTED As String = "An unexpected exception occured on the server"
    Public Const MY_EXCEPTIONMESSAGE_SERVERTIMEOUT As String = "The server is busy"
    Public Const MY_EXCEPTIONMESSAGE_INVALIDACTIVATION As String = "Invalid Express Project Activation"
    ' Faults ids
    Public Const MY_FAULTCODE_ClientRequest As String = "Client.Request"
    ''' <summary>
    ''' The codes use the dotted Client./Server. form of SOAP 1.1 fault codes, which fits the ASMX
    ''' endpoint name below. The prefix tells the caller which side the fault is blamed on.
    ''' </summary>
    Public Const MY_FAULTCODE_ClientVersionMismatch As String = "Client.VersionMismatch"
    Public Const MY_FAULTCODE_ClientHeader As String = "Client.Header"
    Public Const MY_FAULTCODE_ClientAuthentication As String = "Client.Authentication"
    Public Const MY_FAULTCODE_ClientPermission As String = "Client.Permission"
    Public Const MY_FAULTCODE_ClientContext As String = "Client.Context"
    Public Const MY_FAULTCODE_ClientRequestParameter As String = "Client.RequestParameter"
    Public Const MY_FAULTCODE_ClientUnexpected As String = "Client.Unexpected"
    ''' <summary>
    ''' This is the one code under the Server class, and it pairs with the "server is busy" message.
    ''' </summary>
    Public Const MY_FAULTCODE_ServerTimeOut As String = "Server.Timeout"

    ' Custom exceptions error code and text
    Public Const MY_DETAILERR_AUTHENTICATION_USER As Long = -100000
    ''' <summary>
    ''' Each detail error is a pair: a Long code named MY_DETAILERR_x and a text named
    ''' MY_DETAILERROR_x with the same suffix. Codes count down by one from -100000 with no gaps, so
    ''' the code is -100000 minus its place in the list, for example MISSINGSESSIONID is 16th after
    ''' the first, giving -100016.
    ''' </summary>
    Public Const MY_DETAILERROR_AUTHENTICATION_USER As String = "Invalid username or password"
    Public Const MY_DETAILERR_SERVERERROR As Long = -100001
    Public Const MY_DETAILERROR_SERVERERROR As String = "Server error"
    Public Const MY_DETAILERR_INVALIDSESSION As Long = -100002
    Public Const MY_DETAILERROR_INVALIDSESSION As String = "Invalid session ID"
    Public Const MY_DETAILERR_SESSIONEXPIRED As Long = -100003
    Public Const MY_DETAILERROR_SESSIONEXPIRED As String = "Session expired"
    Public Const MY_DETAILERR_MISSINGPROJECT As Long = -100004
    Public Const MY_DETAILERROR_MISSINGPROJECT As String = "Missing project"
    Public Const MY_DETAILERR_MISSINGPROJECTCALCULATION As Long = -100005
    Public Const MY_DETAILERROR_MISSINGPROJECTCALCULATION As String = "Missing project calculation"
    Public Const MY_DETAILERR_INVALIDPROJECT As Long = -100006
    Public Const MY_DETAILERROR_INVALIDPROJECT As String = "Invalid project ID"
    Public Const MY_DETAILERR_INVALIDPROJECTCALCULATION As Long = -100007
    Public Const MY_DETAILERROR_INVALIDPROJECTCALCULATION As String = "Invalid project calculation ID"
    Public Const MY_DETAILERR_INVALIDASSEMBLYTEMPLATE As Long = -100008
    Public Const MY_DETAILERROR_INVALIDASSEMBLYTEMPLATE As String = "Invalid assembly template"
    Public Const MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATE As Long = -100009
    Public Const MY_DETAILERROR_INVALIDPARENTASSEMBLYTEMPLATE As String = "Invalid parent assembly template ID"
    Public Const MY_DETAILERR_INVALIDASSEMBLYTYPE As Long = -100010
    Public Const MY_DETAILERROR_INVALIDASSEMBLYTYPE As String = "Invalid assembly type"
    Public Const MY_DETAILERR_INVALIDASSEMBLYTEMPLATETYPE As Long = -100011
    Public Const MY_DETAILERROR_INVALIDASSEMBLYTEMPLATETYPE As String = "Invalid assembly template type"
    Public Const MY_DETAILERR_LOCATIONSOLVE As Long = -100012
    Public Const MY_DETAILERROR_LOCATIONSOLVE As String = "Error in solving locations"
    Public Const MY_DETAILERR_INVALIDDATABASEVERSION As Long = -100013
    Public Const MY_DETAILERROR_INVALIDDATABASEVERSION As String = "Invalid database version"
    Public Const MY_DETAILERR_INVALIDLOCATION As Long = -100014
    Public Const MY_DETAILERROR_INVALIDLOCATION As String = "Invalid location"
    Public Const MY_DETAILERR_INVALIDCHILDASSEMBLY As Long = -100015
    Public Const MY_DETAILERROR_INVALIDCHILDASSEMBLY As String = "Trying to specify child assemblies for components"
    ''' <summary>
    ''' The session and header detail errors (-100016 to -100019) sit apart from the earlier session
    ''' codes (-100002, -100003), because codes are added in sequence rather than grouped by topic.
    ''' </summary>
    Public Const MY_DETAILERR_MISSINGSESSIONID As Long = -100016
    Public Const MY_DETAILERROR_MISSINGSESSIONID As String = "Missing session ID"
    Public Const MY_DETAILERR_MISSINGHEADER As Long = -100017
    Public Const MY_DETAILERROR_MISSINGHEADER As String = "Missing header"
    Public Const MY_DETAILERR_MISSINGASSEMBLYTEMPLATELIST As Long = -100018
    Public Const MY_DETAILERROR_MISSINGASSEMBLYTEMPLATELIST As String = "Missing assembly template list"
    Public Const MY_DETAILERR_MISSINGCONTEXT As Long = -100019
    Public Const MY_DETAILERROR_MISSINGCONTEXT As String = "Missing context"
    Public Const MY_DETAILERR_NOWRITEACCESS As Long = -100020
    Public Const MY_DETAILERROR_NOWRITEACCESS As String = "No write access"
    Public Const MY_DETAILERR_INVALIDPARENTASSEMBLYTEMPLATETYPE As Long = -100021
    Public Const MY_DETAILERROR_INVALIDPARENTASSEMBLYTEMPLATETYPE As String = "Invalid parent assembly template type"
    Public Const MY_DETAILERR_MISSINGCHILDASSEMBLYTEMPLATELIST As Long = -100022
    Public Const MY_DETAILERROR_MISSINGCHILDASSEMBLYTEMPLATELIST As String = "Missing child assembly template list"
    Public Const MY_DETAILERR_EMPTYCHILDASSEMBLYTEMPLATELIST As Long = -100023
    Public Const MY_DETAILERROR_EMPTYCHILDASSEMBLYTEMPLATELIST As String = "Empty child assembly template list"
    ''' <summary>
    ''' The two Express activation details (-100024, -100025) go with the Invalid Express Project
    ''' Activation message above, not with any single fault code.
    ''' </summary>
    Public Const MY_DETAILERR_EXPRESSACTIVATION_INVALIDSERVERINFO As Long = -100024
    Public Const MY_DETAILERROR_EXPRESSACTIVATION_INVALIDSERVERINFO As String = "Invalid Server Information"
    Public Const MY_DETAILERR_EXPRESSACTIVATION_INVALIDACTIVATIONCOUNT As Long = -100025
    Public Const MY_DETAILERROR_EXPRESSACTIVATION_INVALIDACTIVATIONCOUNT As String = "Too many activated Express projects"
    Public Const MY_DETAILERR_INVALIDPARENTTYPE As Long = -100026
    Public Const MY_DETAILERROR_INVALIDPARENTTYPE As String = "Invalid parent type"
    Public Const MY_DETAILERR_INVALIDPARENT As Long = -100027
    Public Const MY_DETAILERROR_INVALIDPARENT As String = "Invalid parent ID"
    Public Const MY_DETAILERR_INVALIDEXTERNALDATAPROPERTYNAME As Long = -100028
    Public Const MY_DETAILERROR_INVALIDEXTERNALDATAPROPERTYNAME As String = "Invalid name"
    Public Const MY_DETAILERR_INVALIDTASKTYPE As Long = -100029
    Public Const MY_DETAILERROR_INVALIDTASKTYPE As String = "Invalid task type"
    Public Const MY_DETAILERR_UNABLETOLOCK As Long = -100030
    Public Const MY_DETAILERROR_UNABLETOLOCK As String = "Unable to unlock"
    Public Const MY_DETAILERR_INCORRECTLOCK As Long = -100031
    Public Const MY_DETAILERROR_INCORRECTLOCK As String = "Incorrect lock"
    Public Const MY_DETAILERR_INCORRECTCHECKOUT As Long = -100032
    Public Const MY_DETAILERROR_INCORRECTCHECKOUT As String = "Incorrect checkout"
    Public Const MY_DETAILERR_INVALIDTASKCOMPOSITE As Long = -100033
    Public Const MY_DETAILERROR_INVALIDTASKCOMPOSITE As String = "Invalid taskcomposite"
    ''' <summary>
    ''' The text adds a reason to the plain "No write access" of -100020, so callers can tell the
    ''' two cases apart by code alone.
    ''' </summary>
    Public Const MY_DETAILERR_NOACCESS_COSTESTIMATEREADY As Long = -100034
    Public Const MY_DETAILERROR_NOACCESS_COSTESTIMATEREADY As String = "No write access, cost estimate ready"
    Public Const MY_DETAILERR_NOTENOUGHFREELICENSES As Long = -100035
    Public Const MY_DETAILERROR_NOTENOUGHFREELICENSES As String = "Not enough free licenses for project activation"
    Public Const MY_DETAILERR_INVALIDPROJECTNUMBER As Long = -100036
    Public Const MY_DETAILERROR_INVALIDPROJECTNUMBER As String = "Invalid project number"
    ''' <summary>
    ''' The last code in use is -100037, so a new detail error would take -100038 to keep the
    ''' sequence unique and gap-free.
    ''' </summary>
    Public Const MY_DETAILERR_INVALIDPROJECTGROUP As Long = -100037
    Public Const MY_DETAILERROR_INVALIDPROJECTGROUP As String = "Invalid project group"

    ' TCMResponse
    Public Const TCMRESPONSETYPE_DATA As String = "DATA"
    ''' <summary>
    ''' Code that compares response types must match the values, not the names:
    ''' TCMRESPONSETYPE_TCMERROR holds "ERROR".
    ''' </summary>
    Public Const TCMRESPONSETYPE_OK As String = "OK"
    Public Const TCMRESPONSETYPE_TCMERROR As String = "ERROR"
    Public Const TCMRESPONSETYPE_EMPTY As String = "EMPTY"

    ''' <summary>
    ''' Two group kinds, written in upper case like the response tags.
    ''' </summary>
    Public Const TCMRESPONSE_GROUPTYPE_ITEMCLASS As String = "ITEMCLASS"
    Public Const TCMRESPONSE_GROUPTYPE_ITEMGROUP As String = "ITEMGROUP"

    ''' <summary>
    ''' These placeholders, and the ones for cost, labor and unit definitions below, all hold the
    ''' same string "UNKNOWN". A received value therefore cannot show which constant produced it.
    ''' </summary>
    Public Const TCMRESPONSE_QUANTITYTEMPLATE_UNITTYPE_UNKNOWN As String = "UNKNOWN"
    Public Const TCMRESPONSE_QUANTITY_UNITTYPE_UNKNOWN As String = "UNKNOWN"
    Public Const TCMRESPONSE_QUANTITY_NAME_UNKNOWN As String = "UNKNOWN"

    ''' <summary>
    ''' An Integer count of decimal places, 3, kept apart from the unit type strings that follow.
    ''' </summary>
    Public Const TCMRESPONSE_SIMPLECOSTTEMPLATE_COSTPERUNIT_DECIMALS As Integer = 3
    Public Const TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_UNKNOWN As String = "UNKNOWN"
    ''' <summary>
    ''' The constant's name and its value differ: the value sent or compared is "TIME".
    ''' </summary>
    Public Const TCMRESPONSE_SIMPLECOSTTEMPLATE_UNITTYPE_WORKTREATMENT As String = "TIME"
    ''' <summary>
    ''' The two value types tell whether a simple cost amount is per unit ("UNIT") or the whole sum
    ''' ("TOTAL").
    ''' </summary>
    Public Const TCMRESPONSE_SIMPLECOST_VALUETYPE_UNIT As String = "UNIT"
    Public Const TCMRESPONSE_SIMPLECOST_VALUETYPE_TOTAL As String = "TOTAL"

    Public Const TCMRESPONSE_LABORTEMPLATE_UNITTYPE_UNKNOWN As String = "UNKNOWN"

    ''' <summary>
    ''' Unit type and unit name both fall back to the same "UNKNOWN" text, so a missing type and a
    ''' missing name look alike.
    ''' </summary>
    Public Const TCMRESPONSE_UNITDEFINITION_UNITTYPE_UNKNOWN As String = "UNKNOWN"
    Public Const TCMRESPONSE_UNITDEFINITION_UNITNAME_UNKNOWN As String = "UNKNOWN"

    ' Predefined value names prefixes
    Public Const GROUPCATEGORY_USERDEFINED As String = "UserDefined"

    ' Endpoint names
    Public Const QUANTITYSERVICE_ASMX As String = "QuantityService.asmx"

    ' Sessions
    Public puoSessions As New clsBSessions
    ' App settings
    Public puoAppSettings As New clsBAppSettings

    ''' <summary>
    ''' The members are 1 and 2 and there is no member for 0. A pnuUserRights variable that was
    ''' never assigned holds 0, which matches neither right.
    ''' </summary>
    Public Enum pnuUserRights
        COSTIFORMATION = 1
        LABORINFORMATION = 2
    End Enum

End Module
End Namespace
