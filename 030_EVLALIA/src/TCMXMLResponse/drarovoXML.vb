' Defines the XML-serializable reply and data types for a SOAP web service, plus shared helpers of
' the partial service class drarovoXML that check licence activations, assembly types and the
' request header. Each response class names its root element through XmlRoot, and its public
' fields become child elements unless marked XmlAttribute. Project, Location, AssemblyInstance and
' the other data classes nest inside those replies. CheckHeader and SetHeader both read the
' incoming header drarovoXMLHeaderRequest and report failures by writing into an SBWebErr passed
' by reference. SetHeader can also write a looked-up project ID back into that header.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Reflection
Imports talnotec.CommonLib
Imports talnotec.CommonLib.CLVerify

Imports nsSBCommonLib
Imports System.Data.OleDb
Imports System.Configuration
Imports TalnotecCommonLib.net4
Imports nsCL
Imports EVLALIA.BuildingDEX
Imports EVLALIA.TCMXMLResponse
Imports System.ComponentModel
Imports nsTCMDB
Imports System.Security.Cryptography
Imports talnotec.Common.Bus
Imports talnotec.CommonLib.DateHelper
Imports System.Web.Caching
Imports System.Web.Util
Imports TalnotecCommonLib.net4.Models
Imports TalnotecCommonLib.net4.Schemas.BuildingDEX
Imports nsLicenses
Imports nsNextpertTreeLibrary
Imports talnotec.Common.Data
Imports talnotec.db
Imports talnotec.Common.Help

Namespace TCMXMLResponse
    ''' <summary>
    ''' Public fields with no attribute serialize as child elements, so SessionID appears as an
    ''' element inside the createSessionResult root.
    ''' </summary>
    <XmlRoot("createSessionResult")> Public Class CreateSessionResponse
        Public SessionID As String
    End Class
    <XmlRoot("getVersionResult")> Public Class VersionResponse
        ''' <summary>
        ''' Three integers declared in one statement; each serializes as its own element, and an
        ''' unset one is written as 0 because value types are always emitted.
        ''' </summary>
        Public [Major], Minor, Patch As Integer
    End Class
    ''' <summary>
    ''' Only the Name is echoed back; a bare XmlElement attribute maps the same way as the default
    ''' field mapping.
    ''' </summary>
    <XmlRoot("setExternalDataResult")> Public Class setExternalDataResponse
        <XmlElement()>
        Public Name As String
    End Class
    <XmlRoot("deleteExternalDataResult")> Public Class deleteExternalDataResponse
        <XmlElement()>
        Public Name As String
    End Class
    <XmlRoot("getExternalDataResult")> Public Class getExternalDataResponse
        <XmlElement()>
        Public ExternalData As ExternalData
    End Class
    <XmlRoot("getExternalDataListResult")> Public Class getExternalDataListResponse
        ''' <summary>
        ''' An array field serializes as a wrapper element named ExternalDataList with one
        ''' ExternalData child per entry; a Nothing array omits the wrapper, while an empty array
        ''' writes it with no children.
        ''' </summary>
        Public ExternalDataList As ExternalData()
    End Class
    ''' <summary>
    ''' ProjectListResponse and ProjectList2Response have the same shape and differ only in root
    ''' element name, so each operation gets its own distinct result element.
    ''' </summary>
    <XmlRoot("getProjectListResult")> Public Class ProjectListResponse
        Public Projects() As Project
    End Class
    <XmlRoot("getProjectList2Result")> Public Class ProjectList2Response
        Public Projects() As Project
    End Class
    ''' <summary>
    ''' Same role as the two classes above, but it carries the richer Project2 type.
    ''' </summary>
    <XmlRoot("getProjectList3Result")> Public Class ProjectList3Response
        Public Projects() As Project2
    End Class
    <XmlRoot("getSourceListResult")> Public Class SourceListResponse
        Public Sources() As Source
    End Class
    <XmlRoot("getLocationListResult")> Public Class LocationListResponse
        Public Locations() As Location
    End Class
    ''' <summary>
    ''' Identical in content to LocationListResponse; only the root name differs.
    ''' </summary>
    <XmlRoot("getLocationList2Result")> Public Class LocationList2Response
        Public Locations() As Location
    End Class
    <XmlRoot("getSpaceListResult")> Public Class SpaceListResponse
        Public Spaces() As SpaceIdentification
    End Class
    <XmlRoot("getGroupListResult")> Public Class GroupListResponse
        Public Groups() As Group
    End Class
    ''' <summary>
    ''' Despite its root name, the payload is an array of Location; each Location can in turn hold
    ''' assembly instances.
    ''' </summary>
    <XmlRoot("getAssemblyInstanceListResult")> Public Class AssemblyInstanceListResponse
        Public Locations() As Location
    End Class
    <XmlRoot("getProjectUnitsResult")> Public Class ProjectUnitsResponse
        Public UnitDefinitions() As UnitDefinition
    End Class
    <XmlRoot("getProjectCalculationListResult")> Public Class ProjectCalculationListResponse
        Public Calculations() As Calculation
    End Class
    <XmlRoot("getAssemblyInstanceResult")> Public Class AssemblyResponse
        Public AssemblyInstance As AssemblyInstance
    End Class
    <XmlRoot("getBuildingElementAssemblyInstanceResult")> Public Class BuildingElementAssemblyResponse
        Public AssemblyInstance As AssemblyInstance
    End Class
    <XmlRoot("getFunctionAssemblyInstanceResult")> Public Class FunctionAssemblyResponse
        Public AssemblyInstance As AssemblyInstance
    End Class
    ''' <summary>
    ''' Lists the instances reported back as rejected; an empty array still writes an empty wrapper
    ''' element.
    ''' </summary>
    <XmlRoot("setAssemblyQuantityListByLocationResult")> Public Class SetAssemblyQuantityListByLocationResponse
        Public RejectedAssemblyInstanceList() As AssemblyInstance
    End Class
    <XmlRoot("setAssemblyQuantityListResult")> Public Class SetAssemblyQuantityListResponse
        Public RejectedAssemblyInstanceList() As AssemblyInstance
    End Class
    <XmlRoot("getCostGroupListResult")> Public Class CostGroupListResponse
        Public CostGroups() As CostGroup
    End Class
    <XmlRoot("getChildAssemblyQuantityTemplateListResult")> Public Class ChildAssemblyQuantityTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("getAssemblyQuantityTemplateListResult")> Public Class AssemblyQuantityTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("getAssemblyListResult")> Public Class AssemblyListResponse
        Public AssemblyComposites() As AssemblyComposite
    End Class
    <XmlRoot("getAssemblyQuantityListResult")> Public Class AssemblyQuantityListResponse
        Public AssemblyComposites() As AssemblyComposite
    End Class
    <XmlRoot("getChildAssemblyQuantityListResult")> Public Class ChildAssemblyQuantityListResponse
        Public AssemblyComposites() As AssemblyComposite
    End Class
    <XmlRoot("getAssemblyTemplateListResult")> Public Class AssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("getChildAssemblyTemplateListResult")> Public Class ChildAssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("addChildAssemblyTemplateListResult")> Public Class AddChildAssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("setChildAssemblyTemplateListResult")> Public Class SetChildAssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("addAssemblyTemplateListResult")> Public Class AddAssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("addProjectResult")> Public Class AddProjectResponse
        Public Project2 As Project2
    End Class
    <XmlRoot("setAssemblyTemplateListResult")> Public Class SetAssemblyTemplateListResponse
        Public AssemblyTemplates() As AssemblyTemplate
    End Class
    <XmlRoot("getChildItemQuantityListResult")> Public Class ChildItemQuantityListResponse
        Public ItemComposites() As ItemComposite
    End Class
    <XmlRoot("getItemListResult")> Public Class ItemListResponse
        Public ItemComposites() As ItemComposite
    End Class
    <XmlRoot("getChildItemQuantityTemplateListResult")> Public Class ChildItemQuantityTemplateListResponse
        Public ItemTemplates() As ItemTemplate
    End Class
    <XmlRoot("getItemQuantityTemplateListResult")> Public Class ItemQuantityTemplateListResponse
        Public ItemTemplates() As ItemTemplate
    End Class
    <XmlRoot("getTaskListByLocationResult")> Public Class TaskListByLocationResponse
        Public TaskCompositeList As TaskCompositeList
    End Class
    <XmlRoot("getScheduleLockListResult")> Public Class ScheduleLockListResponse
        Public ScheduleLocks() As ScheduleLock
    End Class
    <XmlRoot("getTaskTemplateLibraryListResult")> Public Class TaskTemplateLibraryListResponse
        Public TaskTemplates() As TaskTemplate
    End Class
    <XmlRoot("getScheduleResourceLibraryListResult")> Public Class ScheduleResourceLibraryListResponse
        Public Resources() As Resource
    End Class
    ''' <summary>
    ''' Two plain integer counts written as elements, each defaulting to 0 when not set.
    ''' </summary>
    <XmlRoot("getNrOfActiveProjectsResult")> Public Class getNrOfActiveProjectsResponse
        Public Total As Integer
        Public Used As Integer
    End Class


    ''' <summary>
    ''' AllowEmptyGroup is written as an attribute on the result root itself, next to the
    ''' ProjectGroups array element.
    ''' </summary>
    <XmlRoot("getProjectGroupListResult")> Public Class ProjectGroupListResponse
        <XmlAttribute()>
        Public AllowEmptyGroup As Boolean
        Public ProjectGroups() As ProjectGroup
    End Class
    <XmlRoot("getProjectTagNamesResult")> Public Class ProjectTagNamesResponse
        Public ProjectTagNames As ProjectTagNames
    End Class
    ''' <summary>
    ''' Metadata travels as attributes while Data is a child element; XmlSerializer escapes any
    ''' markup characters in Data, so it round-trips as text.
    ''' </summary>
    Public Class ExternalData
        <XmlAttribute()>
        Public Name As String
        <XmlAttribute()>
        Public Source As String
        <XmlAttribute()>
        Public User As String
        ''' <summary>
        ''' A non-nullable DateTime is always written in xs:dateTime form; when unset, it appears as
        ''' DateTime.MinValue.
        ''' </summary>
        <XmlAttribute()>
        Public CreationTime As DateTime
        <XmlElement()>
        Public Data As String
    End Class
    Public Class Project
        ''' <summary>
        ''' DataType "long" matches the default XSD type of a VB Long, so the value is written as a
        ''' plain integer attribute.
        ''' </summary>
        <XmlAttribute(DataType:="long")>
        Public ID As Long
        <XmlAttribute()>
        Public Name As String
        <XmlAttribute()>
        Public ProjectNumber As String
        <XmlAttribute()>
        Public Version As String
        <XmlAttribute>
        Public CreationDate As DateTime
        <XmlAttribute>
        Public ClassificationSystem As String
        <XmlAttribute()>
        Public ProjectType As String
        <XmlAttribute()>
        Public BuildingType As String
        <XmlAttribute()>
        Public AccessRights As String
        ''' <summary>
        ''' Boolean attributes are always present and serialize as "true" or "false".
        ''' </summary>
        <XmlAttribute()>
        Public IsActive As Boolean
        <XmlAttribute()>
        Public UniqueCodes As Boolean
        <XmlAttribute()>
        Public ProjectGroup As String
        <XmlAttribute()>
        Public BuildingElementCount As Long
        <XmlAttribute()>
        Public ComponentCount As Long
        <XmlAttribute()>
        Public ItemCount As Long

        ''' <summary>
        ''' Description, Summary, PostalAddress and MapCoordinates are elements; the object-typed
        ''' ones are omitted when Nothing.
        ''' </summary>
        <XmlElement()>
        Public Description As String
        <XmlElement()>
        Public Summary As Summary
        <XmlElement()>
        Public PostalAddress As PostalAddress
        <XmlElement()>
        Public MapCoordinates As MapCoordinates

    End Class
    ''' <summary>
    ''' Moves number, version, name and creation date into a nested Identification element, and adds
    ''' a default location code, a schedule and status values.
    ''' </summary>
    Public Class Project2
        <XmlAttribute(DataType:="long")>
        Public ID As Long
        <XmlElement()>
        Public Identification As ProjectIdentification
        <XmlElement()>
        Public Description As String

        <XmlAttribute()>
        Public ProjectGroup As String
        <XmlAttribute()>
        Public ClassificationSystem As String
        <XmlAttribute()>
        Public ProjectType As String
        <XmlAttribute()>
        Public BuildingType As String
        <XmlAttribute()>
        Public IsActive As Boolean
        <XmlAttribute()>
        Public AccessRights As String
        <XmlAttribute()>
        Public BuildingElementCount As Long
        <XmlAttribute()>
        Public ComponentCount As Long
        <XmlAttribute()>
        Public ItemCount As Long
        <XmlAttribute>
        Public DefaultLocationCode As String
        <XmlAttribute>
        Public UniqueCodes As Boolean
        <XmlElement()>
        Public PostalAddress As PostalAddress
        <XmlElement()>
        Public MapCoordinates As MapCoordinates
        <XmlElement()>
        Public Schedule As ProjectSchedule
        ''' <summary>
        ''' With no attribute, the array serializes as a wrapper element named Status containing
        ''' Status children.
        ''' </summary>
        Public Status() As Status

    End Class
    Public Class ProjectIdentification
        <XmlAttribute()>
        Public Number As String
        <XmlAttribute()>
        Public Version As String
        <XmlAttribute()>
        Public Name As String
        <XmlAttribute>
        Public CreationDate As DateTime
    End Class
    ''' <summary>
    ''' All three dates are always written; a missing date shows up as DateTime.MinValue rather than
    ''' as an absent attribute.
    ''' </summary>
    Public Class Summary
        <XmlAttribute()>
        Public TenderDate As DateTime
        <XmlAttribute()>
        Public ConstructionStartDate As DateTime
        <XmlAttribute()>
        Public ConstructionEndDate As DateTime
    End Class
    Public Class PostalAddress
        <XmlAttribute()>
        Public Address As String
        <XmlAttribute()>
        Public Town As String
        <XmlAttribute()>
        Public PostalCode As String
        <XmlAttribute()>
        Public Country As String
    End Class
    Public Class MapCoordinates
        <XmlAttribute()>
        Public Longitude As String
        <XmlAttribute()>
        Public Latitude As String
    End Class
    Public Class Status
        <XmlAttribute>
        Public Value As String
    End Class
    ''' <summary>
    ''' Repeats the three project dates and adds lock and checkout fields; the lock and checkout
    ''' dates follow the same MinValue rule when unset.
    ''' </summary>
    Public Class ProjectSchedule
        <XmlAttribute()>
        Public TenderDate As DateTime
        <XmlAttribute()>
        Public ConstructionStartDate As DateTime
        <XmlAttribute()>
        Public ConstructionEndDate As DateTime
        <XmlAttribute>
        Public ConstructionScheduled As Boolean
        <XmlAttribute>
        Public LockedDate As DateTime
        <XmlAttribute>
        Public LockedBy As String
        <XmlAttribute>
        Public CheckoutDate As DateTime
        <XmlAttribute>
        Public CheckoutBy As String
    End Class
    Public Class Source
        <XmlAttribute()>
        Public Name As String
    End Class
    ''' <summary>
    ''' Location and AssemblyInstance refer to each other (Location.AssemblyInstanceList,
    ''' AssemblyInstance.Locations), so trees can nest to any depth; an object that refers back to
    ''' one of its ancestors makes XmlSerializer fail with a circular reference error.
    ''' </summary>
    Public Class Location
        <XmlAttribute()>
        Public Code As String
        <XmlElement()>
        Public Description As String
        ''' <summary>
        ''' Order is an integer attribute that is always written, as 0 when unset.
        ''' </summary>
        <XmlAttribute>
        Public Order As Integer
        <XmlElement()>
        Public AssemblyInstance As AssemblyInstance
        <XmlElement()>
        Public Quantity As Quantity
        ''' <summary>
        ''' A wrapper element named AssemblyInstanceList with AssemblyInstance children, alongside
        ''' the single AssemblyInstance element above.
        ''' </summary>
        Public AssemblyInstanceList() As AssemblyInstance
        <XmlElement()>
        Public SpaceIdentification As SpaceIdentification
    End Class
    Public Class Group
        <XmlAttribute()>
        Public Category As String
        <XmlAttribute()>
        Public Code As String
        <XmlAttribute()>
        Public Name As String
        <XmlElement()>
        Public Description As String
    End Class
    Public Class UnitDefinition
        <XmlAttribute()>
        Public UnitCode As String
        <XmlAttribute()>
        Public UnitType As String
        <XmlAttribute()>
        Public UnitName As String
    End Class
    Public Class Calculation
        <XmlAttribute(DataType:="long")>
        Public ID As Long
        <XmlAttribute>
        Public Name As String
        <XmlAttribute>
        Public Code As String
        <XmlElement>
        Public Description As String
    End Class
    ''' <summary>
    ''' CheckChildAssembliesForComponent reads the nested AssemblyInstanceList of these instances to
    ''' decide whether a component list is acceptable.
    ''' </summary>
    Public Class AssemblyInstance
        <XmlAttribute()>
        Public AssemblyType As String
        <XmlAttribute()>
        Public TemplateID As String
        <XmlElement()>
        Public Quantity As Quantity
        Public Locations As Location()
        Public AssemblyInstanceList() As AssemblyInstance
    End Class
    Public Class Quantity
        <XmlAttribute>
        Public Name As String
        <XmlAttribute()>
        Public UnitCode As String
        <XmlAttribute()>
        Public UnitType As String
        ''' <summary>
        ''' Serialized with the XSD double format.
        ''' </summary>
        <XmlAttribute(DataType:="double")>
        Public Value As Double
    End Class
    Public Class Cost
        <XmlElement>
        Public SimpleCost As SimpleCost
    End Class
    Public Class ComplexCostTemplate
        Public ComplexCostItemTemplates() As ComplexCostItemTemplate
    End Class
End Namespace

Namespace QuariRex

    Partial Public Class drarovoXML
        Inherits System.Web.Services.WebService

        ''' <summary>
        ''' Values are bit flags meant to be combined: eniNone is implicitly 0, and a
        ''' required-options value of 3 asks CheckHeader for both project and calculation.
        ''' </summary>
        Private Enum pniHeaderRequiredOptions
            eniNone
            eniProject = 1
            eniCalculation = 2
        End Enum

        ''' <summary>
        ''' Setting up the result of expressLicense activations
        ''' </summary>
        ''' <param name="vTotalActivations">Total number of activations license has</param>
        ''' <param name="vUsedActivations">Number of currently activated Express projects</param>
        Private Function CheckExpressActivation(ByVal vConnectionString As String, ByRef vTotalActivations As Integer, ByRef vUsedActivations As Integer) As SBFunctionResult(Of Boolean)
            ' The result starts with no error and a False ReturnValue. Each later stage runs only
            ' while no error is set, so the first failure's code and text are what the caller
            ' receives.
            Dim loResult As New SBFunctionResult(Of Boolean)()
            'Server infos
            Dim loInfos As New clsBLicenses.ciServerInfo()
            Dim lnTotalActivations As Integer
            Dim lnUsedActivations As Integer

            Using loConn As New SqlConnection()
                ' A failed open is reported as -100001 carrying the database layer's error text,
                ' and every query stage below is skipped.
                Dim loDBResult As SBFunctionResult(Of Boolean) = talnotec.db.SBDB.OpenConnection(loConn, vConnectionString)
                If loDBResult.HasError Then
                    loResult.SBErr.SetError(-100001, loDBResult.SBErr.ErrorText)
                End If
                loDBResult = Nothing

                If Not loResult.HasError Then
                    Dim loGeneralGeneric As SBFunctionResult(Of clsBLicenses.ciServerInfo) = clsBLicenses.ReturnDBAndServerInfo(loConn)
                    If Not loGeneralGeneric.HasError Then
                        loInfos = loGeneralGeneric.ReturnValue
                        ' Trim$ and Len treat Nothing as an empty string, so a Nothing server or
                        ' database name also fails here with -100024.
                        If Len(Trim$(loInfos.Server)) = 0 Or Len(Trim$(loInfos.DataBase)) = 0 Then
                            loResult.SBErr.SetError(-100024, "Invalid Server Information")
                        End If
                    Else
                        loResult.SBErr.SetError(-100001, loGeneralGeneric.SBErr.ErrorText)
                    End If
                    loGeneralGeneric = Nothing
                End If

                If Not (loResult.HasError) Then
                    Dim loGeneric As SBFunctionResult(Of Integer?) = clsBLicenses.ReturniLinkActivationQuantityFromDB(loInfos.Server, loInfos.DataBase, loConn)
                    If Not loGeneric.HasError Then


                        ' A Nothing activation quantity is not treated as zero; it is reported as
                        ' invalid server information with -100024.
                        If loGeneric.ReturnValue.HasValue Then
                            ' The nullable value is converted to Integer here, which is valid only
                            ' because HasValue was checked first.
                            lnTotalActivations = loGeneric.ReturnValue
                            Dim loUsedGeneric As SBFunctionResult(Of Integer) = clsBLicenses.ReturnActivatedExpressProjectCount(loConn)
                            If Not loUsedGeneric.HasError Then
                                lnUsedActivations = loUsedGeneric.ReturnValue

                                ' The limit is inclusive: with total 5, used 5 returns True, while
                                ' used 6 returns -100025 and leaves ReturnValue False.
                                If lnUsedActivations <= lnTotalActivations Then
                                    loResult.ReturnValue = True
                                Else
                                    loResult.SBErr.SetError(-100025, "Too many activated Express projects")
                                End If
                            Else
                                loResult.SBErr.SetError(-100001, loUsedGeneric.SBErr.ErrorText)
                            End If
                            loUsedGeneric = Nothing
                        Else
                            loResult.SBErr.SetError(-100024, "Invalid Server Information")
                        End If
                    Else
                        loResult.SBErr.SetError(-100001, loGeneric.SBErr.ErrorText)
                    End If

                    loGeneric = Nothing
                End If

                ' Closed explicitly on every path, including after errors, before the Using block
                ' disposes the connection.
                talnotec.db.SBDB.CloseConnection(loConn)
            End Using
            loInfos = Nothing
            ' The ByRef outputs are written even when an error was set. For example, with total 5
            ' and used 6 the caller sees both counts next to error -100025, while an earlier
            ' failure leaves them at 0.
            vTotalActivations = lnTotalActivations
            vUsedActivations = lnUsedActivations
            Return loResult
        End Function

        ''' <summary>
        ''' Returns False only for a COMPONENT where any instance carries a non-empty child list.
        ''' All other types, an empty list and a Nothing child list return True.
        ''' AssemblyInstanceList itself must not be Nothing, since .Length is read without a guard.
        ''' </summary>
        Private Function CheckChildAssembliesForComponent(ByVal AssemblyType As AssemblyTypeEnum, ByVal AssemblyInstanceList() As AssemblyInstance) As Boolean
            'Tehdään tarkistus, että mikäli kyseessä on komponentti ja lista assemblyjä sallitaan se vain jos ne ovat componentteja
            CheckChildAssembliesForComponent = True

            If AssemblyType = AssemblyTypeEnum.COMPONENT Then
                If AssemblyInstanceList.Length > 0 Then
                    ' Every instance in the list is examined.
                    For Each loInstance As AssemblyInstance In AssemblyInstanceList
                        If SBWebYle.YLEIsObjValid(loInstance.AssemblyInstanceList) Then
                            If loInstance.AssemblyInstanceList.Length > 0 Then
                                ' The flag is only ever lowered and the loop does not exit early,
                                ' so a single offending instance anywhere in the list decides the
                                ' result.
                                CheckChildAssembliesForComponent = False
                            End If
                        End If
                    Next
                End If
            End If
        End Function

        ''' <summary>
        ''' Only BUILDINGELEMENT and COMPONENT pass; every other value, including integers outside
        ''' the enum, returns False.
        ''' </summary>
        Private Function CheckChildItemAssemblyTemplateType(ByVal AssemblyType As ChildItemAssemblyTemplateTypeEnum) As Boolean

            Select Case AssemblyType
                Case ChildItemAssemblyTemplateTypeEnum.BUILDINGELEMENT, ChildItemAssemblyTemplateTypeEnum.COMPONENT
                    Return True
                Case Else
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' The same two-value rule as above, applied to assembly template types.
        ''' </summary>
        Private Function CheckAssemblyTemplateType(ByVal AssemblyTemplateType As AssemblyTemplateTypeEnum) As Boolean

            Select Case AssemblyTemplateType
                Case AssemblyTemplateTypeEnum.BUILDINGELEMENT, AssemblyTemplateTypeEnum.COMPONENT
                    Return True
                Case Else
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' Narrower than its siblings: only BUILDINGELEMENT is accepted as a parent type.
        ''' </summary>
        Private Function CheckParentAssemblyType(ByVal AssemblyTemplateType As ParentAssemblyTypeEnum) As Boolean

            Select Case AssemblyTemplateType
                Case ParentAssemblyTypeEnum.BUILDINGELEMENT
                    Return True
                Case Else
                    Return False
            End Select

        End Function

        Private Function CheckAssemblyType(ByVal AssemblyType As AssemblyTypeEnum) As Boolean

            Select Case AssemblyType
                Case AssemblyTypeEnum.BUILDINGELEMENT, AssemblyTypeEnum.COMPONENT
                    Return True
                Case Else
                    Return False
            End Select

        End Function

        ''' <summary>
        ''' Returns True with no checks when vRequiredOptions is 0. Otherwise a missing header fails
        ''' with MISSINGCONTEXT, and at most one error is recorded per call.
        ''' </summary>
        Private Function CheckHeader(ByVal vRequiredOptions As Integer, ByRef voSBErr As SBWebErr) As Boolean
            CheckHeader = True
            If vRequiredOptions <> pniHeaderRequiredOptions.eniNone Then
                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    ' The bitwise And yields an integer that VB treats as True when nonzero. For
                    ' example, options 2 gives 2 And 1 = 0, so the project check is skipped.
                    If vRequiredOptions And pniHeaderRequiredOptions.eniProject Then
                        If IsNothing(drarovoXMLHeaderRequest.Project) Then
                            CheckHeader = False
                            voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECT,
                                               "Missing project", _
                                               New XmlQualifiedName("Client.Context"), _
                                               "The request context is invalid", _
                                               False)
                        End If
                    End If

                    ' Runs only if the project check passed, so with options 3 and both fields
                    ' missing only "Missing project" is reported.
                    If CheckHeader And (vRequiredOptions And pniHeaderRequiredOptions.eniCalculation) Then
                        If IsNothing(drarovoXMLHeaderRequest.ProjectCalculation) Then
                            CheckHeader = False
                            voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION,
                                               "Missing project calculation", _
                                               New XmlQualifiedName("Client.Context"), _
                                               "The request context is invalid", _
                                               False)
                        End If

                    End If
                Else
                    CheckHeader = False
                    voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, _
                                       "Missing context", _
                                       New XmlQualifiedName("Client.Context"), _
                                       "The request context is invalid", _
                                       False)
                End If
            End If

        End Function

        ''' <summary>
        ''' SOAP header carrying the caller's context; any of the three strings may be absent.
        ''' ProjectCalculation is parsed as an integer in SetHeader when Project is missing.
        ''' </summary>
        Public Class RequestContext
            Inherits SoapHeader

            Public SessionID As String
            Public Project As String
            Public ProjectCalculation As String

        End Class

        ''' <summary>
        ''' Returns the session ID to use for the request, or "" when none can be found or an
        ''' exception occurs. When vSetProjectID is True, it may also fill in
        ''' drarovoXMLHeaderRequest.Project.
        ''' </summary>
        Private Function SetHeader(ByRef voSBErr As SBWebErr, _
                                   ByVal vSetProjectID As Boolean, ByVal vActor As String, ByVal voLogiWriter As clsBWriteLog) As String

            Dim loSolutionID As String
            Dim lcSessionID As String
            Try
                If Not IsNothing(drarovoXMLHeaderRequest) Then
                    If Not IsNothing(drarovoXMLHeaderRequest.SessionID) Then
                        lcSessionID = drarovoXMLHeaderRequest.SessionID
                    Else
                        lcSessionID = ""
                        voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGSESSIONID, _
                                           "Missing session ID", _
                                           New XmlQualifiedName("Client.Context"), _
                                           "The request context is invalid", _
                                           False)
                    End If
                Else
                    lcSessionID = ""
                    voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, _
                                       "Missing context", _
                                       New XmlQualifiedName("Client.Context"), _
                                       "The request context is invalid", _
                                       False)
                End If

                'Header ei ollut mukana
                If Len(Trim$(lcSessionID)) = 0 Then
                    ' Fallback to the ASP.NET session state. When that holds an ID, the
                    ' missing-header error recorded just above is cleared and the stored ID is
                    ' used.
                    loSolutionID = Session("SessionID")
                    ' A header SessionID of only whitespace also reaches this fallback. If the
                    ' session has no value, the method returns "" without recording any error,
                    ' because the header field itself was not Nothing.
                    If SBWebYle.YLEFormatS(loSolutionID) <> "" Then
                        lcSessionID = loSolutionID
                        voSBErr.ClearError()
                    Else
                        lcSessionID = ""
                    End If
                End If

                If lcSessionID <> "" Then

                    If vSetProjectID Then
                        If Not IsNothing(drarovoXMLHeaderRequest) Then
                            ' The lookup runs only when Project is absent; a Project already in
                            ' the header is kept as sent and is not compared with
                            ' ProjectCalculation.
                            If IsNothing(drarovoXMLHeaderRequest.Project) Then
                                If Not IsNothing(drarovoXMLHeaderRequest.ProjectCalculation) Then

                                    If SBWebYle.YLEIsObjValid(puoSessions.pucSessions) Then

                                        ' The session must be known to the shared session manager
                                        ' before its database settings are used; an unknown ID
                                        ' returns "" and copies the manager's error.
                                        If puoSessions.IsSession(lcSessionID, voLogiWriter) Then
                                            Dim loDBPort As New SBWebDBPort(puoSessions.pucSessions(lcSessionID).puoDBSettings.ConnectionString)

                                            Dim loProject As New clsBProject(loDBPort)
                                            ' ProjectCalculation is converted to an integer,
                                            ' resolved to its project through the session's
                                            ' database connection, and written back into the
                                            ' header, so later reads of
                                            ' drarovoXMLHeaderRequest.Project see the looked-up
                                            ' ID.
                                            drarovoXMLHeaderRequest.Project = loProject.GetProjectID(puoSessions.pucSessions(lcSessionID), SBWebYle.YLEFormatN(drarovoXMLHeaderRequest.ProjectCalculation, enuBDataType.pnuInteger, 0, 0)).ToString

                                            loDBPort = Nothing
                                        Else
                                            lcSessionID = ""
                                            voSBErr.AsetaVirheO(puoSessions.SBErr)
                                        End If
                                    Else
                                        ' An invalid session table is reported as a server error
                                        ' rather than a context error, and the session ID is
                                        ' dropped.
                                        lcSessionID = ""
                                        voSBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, _
                                                           "Server error", _
                                                           New XmlQualifiedName("Client.Unexpected"), _
                                                           "An unexpected exception occured on the server", _
                                                           False)

                                    End If

                                Else
                                    ' When both Project and ProjectCalculation are missing, the
                                    ' error is recorded but the session ID is still returned.
                                    voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGPROJECTCALCULATION, _
                                                       "Missing project calculation", _
                                                       New XmlQualifiedName("Client.Context"), _
                                                       "The request context is invalid", _
                                                       False)
                                End If
                            End If
                        Else
                            ' Reached when the header is absent but the ID came from session
                            ' state. A missing-context error is recorded while the session ID is
                            ' still returned.
                            voSBErr.AsetaVirhe(MY_DETAILERR_MISSINGCONTEXT, _
                                               "Missing context", _
                                               New XmlQualifiedName("Client.Context"), _
                                               "The request context is invalid", _
                                               False)
                        End If
                    End If

                End If
            Catch ex As Exception
                ' Any exception, including one from the project lookup, discards the session ID
                ' and is reported as a generic server error.
                lcSessionID = ""
                voSBErr.AsetaVirhe(MY_DETAILERR_SERVERERROR, _
                                   "Server error", _
                                   New XmlQualifiedName("Client.Unexpected"), _
                                   "An unexpected exception occured on the server", _
                                   False)

            End Try

            ' Some paths return a non-empty ID while still recording an error, so callers need to
            ' check both the return value and voSBErr.
            Return lcSessionID
        End Function

    End Class

End Namespace
