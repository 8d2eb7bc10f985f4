' Groups shared constants and enums inside clsBType: custom field library kinds, cost item kinds,
' program and tag codes, customer field keys and access-right strings. SBTemp adds two shared
' helpers, one resolving a path against the application's physical path and one building an Entity
' Framework connection string for SQL Server. Option Strict Off permits implicit narrowing
' conversions throughout.
Option Strict Off
Imports System.Data.EntityClient

Public Class clsBType
    ''' <summary>
    ''' Specify the type of the custom field from the library
    ''' </summary>
    Public Enum LetterLibraryType As Short
        Normal = 0
        Scheduling = 1
        Procurement = 2
        Budget = 3
        Other1 = 4
        Other2 = 5
        Other3 = 6
        Other4 = 7
        Other5 = 8
        Other6 = 9
        Other7 = 10
        Other8 = 11
        Other9 = 12
        Other10 = 13
    End Enum

    Public Enum CostItemType As Int16
        Resource = 0
        Component = 1
        BuildingElement = 2
        ComponentQuantity = 3
        ResourceQuantity = 4
    End Enum

    Public Class LetterExternalLockConst
        Public Const TCMPLANNER As String = "DRAROVOPlanner"
    End Class

    ''' <summary>
    ''' Production 4 and QBrowser 8 are separate bits, so both together give 12.
    ''' </summary>
    Public Enum ProjectProgramType As Integer
        Production = 4
        QBrowser = 8
    End Enum

    Public Enum ProjectTagType As Int16
        ComponentTag = 1
        BuildingElementTag = 2
    End Enum

    ''' <summary>
    ''' Prefixes differ in case between keys ('enuAKPROJ' and 'enuAKProj'), so each value must be
    ''' used exactly as written.
    ''' </summary>
    Public Class CustomerFieldType
        Public Const ActiveProject As String = "enuAKPROJLinked"
        Public Const UniqueCodesEnforced As String = "enuAKPROJEstaTuplakoodit"
        Public Const AddressCountry As String = "enuAKPROJHankkeenOsoiteMaa"
        Public Const Longitude As String = "enuAKPROJHankkeenItainenPituus"
        Public Const Latitude As String = "enuAKPROJHankkeenPohjoinenLeveys"
        Public Const PublishToPlanner As String = "enuAKPROJPublishedToPlanner"
        Public Const LockedInPlanner As String = "enuAKProjLockedInPlanner"
        Public Const LockedInPlannerBy As String = "enuAKProjLockedInPlannerBy"
        Public Const LockedInPlannerDate As String = "enuAKProjLockedInPlannerDate"
        Public Const ScheduleCheckOutDate As String = "enuAKProjScheduleCheckOutDate"
        Public Const ScheduleCheckOutBy As String = "enuAKProjScheduleCheckOutBy"
        Public Const DefaultLocationCode As String = "enuAKOletusSijaintiTunnus"
    End Class

    Public Class AccessRightsStringConst
        Public Const NOACCESS As String = ""
        Public Const VIEW As String = "ReadOnly"
        Public Const MODIFY As String = "ReadWrite"
    End Class

End Class

Public Class SBTemp

    ''' <summary>
    ''' Helper function to generate path to web..
    ''' </summary>
    Public Shared Function GeneratePath(vPhysicalApplicationPath As String, vPath As String) As String

        ' A path beginning with "." is appended to the physical path with no separator added, so
        ' "C:\site\" and ".\data" give "C:\site\.\data"; any other path returns unchanged. vPath
        ' must not be Nothing, or StartsWith throws.
        If vPath.StartsWith(".") Then
            GeneratePath = vPhysicalApplicationPath & vPath
        Else
            GeneratePath = vPath
        End If
    End Function

    ''' <summary>
    ''' Fixes the provider to System.Data.SqlClient and takes the model metadata locations from the
    ''' caller.
    ''' </summary>
    Public Shared Function ReturnEntityConnectionString(vSQLConnectionString As String, vMetadata As String) As String

        Dim oBuilder As New EntityConnectionStringBuilder()

        oBuilder.Provider = "System.Data.SqlClient"
        oBuilder.ProviderConnectionString = vSQLConnectionString
        oBuilder.Metadata = vMetadata

        ' The builder's ToString joins the provider, metadata and provider connection string
        ' keywords into one string, quoting the inner connection string where needed.
        Return oBuilder.ToString

    End Function

End Class
