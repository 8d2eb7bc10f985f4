''' <summary>
''' Holds the navigation vocabulary the app shares: string keys for parameters, grouped by area, and
''' relative URL templates whose numbered placeholders are filled by composite formatting. The parse
''' helpers read those same keys back from a string-to-string parameter dictionary, so the page that
''' builds a URL and the page that receives it agree on key names. Each helper trims spaces and
''' slashes from the raw value and parses it. It reports success through its Boolean result and
''' hands the parsed value back by reference.
''' </summary>
Public NotInheritable Class NavigationConsts

    ''' <summary>
    ''' Parameter keys for the quantity browser pages; this group has constants only and no parse
    ''' helpers.
    ''' </summary>
    Public Class QBParams
        Public Const PARAM_BUILDING_ELEMENT_ID As String = "elementid"
        Public Const PARAM_VIEWOWNER As String = "viewowner"
        Public Const PARAM_USER_ID As String = "userid"
        Public Const PARAM_SELECTEDVIEW As String = "view"
        Public Const PARAM_ERROR As String = "error"
        Public Const PARAM_ERROR_GOTOURL As String = "errorgotourl"

    End Class

    Public Class CommonParams
        Public Const PARAM_PROJECT_ID As String = "id"
        Public Const PARAM_USERID_DISPLAY_KEY As String = "useriddisplay"
        Public Const PARAM_USERID_DISPLAY_PAGEKEY As String = "useriddisplaypagekey"

        ''' <summary>
        ''' Leading and trailing spaces and slashes are removed before parsing, so "/42/" yields 42
        ''' and True, while "4a" yields False. If the value is present but not a number,
        ''' Integer.TryParse still writes 0 into vrProjectID. If the value is Nothing, vrProjectID
        ''' is left as it was.
        ''' </summary>
        Public Shared Function TryParseProjectID(ByVal voParams As IDictionary(Of String, String), ByRef vrProjectID As Integer) As Boolean
            Dim rbSuccess As Boolean = False

            If (voParams(PARAM_PROJECT_ID) IsNot Nothing) AndAlso Integer.TryParse(voParams(PARAM_PROJECT_ID).Trim(" "c, "/"c), vrProjectID) Then
                rbSuccess = True
            End If

            Return rbSuccess
        End Function
    End Class

    Public Class ProductionParams
        Public Const PARAM_PROJECT_LETTER_LIBRARY_ID As String = "projectletterlibraryid"
        Public Const PARAM_LIBRARY_TYPE As String = "librarytype"

        ''' <summary>
        ''' Works like TryParseProjectID but reads the project letter library key, so " 7/" gives 7
        ''' and True.
        ''' </summary>
        Public Shared Function TryParseProjectLetterLibraryID(ByVal voParams As IDictionary(Of String, String), ByRef vrProjectLetterLibraryID As Integer) As Boolean
            Dim rbSuccess As Boolean = False

            If (voParams(PARAM_PROJECT_LETTER_LIBRARY_ID) IsNot Nothing) AndAlso Integer.TryParse(voParams(PARAM_PROJECT_LETTER_LIBRARY_ID).Trim(" "c, "/"c), vrProjectLetterLibraryID) Then
                rbSuccess = True
            End If

            Return rbSuccess
        End Function

        ''' <summary>
        ''' Same rules for the library type key, which holds the type's number (as the navigator
        ''' writes it); a number that is no LetterLibraryType member fails.
        ''' </summary>
        Public Shared Function TryParseLibraryType(ByVal voParams As IDictionary(Of String, String), ByRef vrLibraryType As Server.RIA.LetterLibraryType) As Boolean
            Dim rbSuccess As Boolean = False
            Dim viValue As Short

            ' AndAlso short-circuits, so IsDefined only sees a value that already parsed as a
            ' Short.
            If (voParams(PARAM_LIBRARY_TYPE) IsNot Nothing) AndAlso Short.TryParse(voParams(PARAM_LIBRARY_TYPE).Trim(" "c, "/"c), viValue) _
               AndAlso [Enum].IsDefined(GetType(Server.RIA.LetterLibraryType), viValue) Then
                ' vrLibraryType is assigned only here, so on any failure the caller's value is
                ' kept. This differs from the Integer helpers, where TryParse overwrites the value
                ' with 0.
                vrLibraryType = CType(viValue, Server.RIA.LetterLibraryType)
                rbSuccess = True
            End If

            Return rbSuccess
        End Function
    End Class

    ''' <summary>
    ''' Relative templates: the first format argument fills the slot after Projects/ or Views/, and
    ''' URL_PROJECT_ELEMENT and URL_PROJECT_SPECIFIC_USERS_EDIT also need a second argument.
    ''' </summary>
    Public Class QBPages
        Public Const URL_QB_PROJECT As String = "Projects/{0}"
        Public Const URL_PROJECT_RESOURCES As String = "Projects/{0}/Resources"
        Public Const URL_PROJECT_ELEMENTS As String = "Projects/{0}/Elements"
        Public Const URL_PROJECT_ELEMENT As String = "Projects/{0}/Elements/{1}"
        Public Const URL_PROJECT_COMPONENTS As String = "Projects/{0}/Components"

        Public Const URL_PROJECT_SPECIFIC_USERS As String = "Projects/{0}/Users"
        Public Const URL_PROJECT_SPECIFIC_USERS_ADD As String = "Projects/{0}/Users/Add"
        Public Const URL_PROJECT_SPECIFIC_USERS_EDIT As String = "Projects/{0}/Users/{1}/Edit"
        Public Const URL_USER_DELETE As String = "Users/Delete"

        Public Const URL_RESOURCE_VIEWSETTINGS As String = "Resources/Views/{0}"
        Public Const URL_COMPONENT_VIEWSETTINGS As String = "Components/Views/{0}"
        Public Const URL_BUILDINGELEMENT_VIEWSETTINGS As String = "Elements/Views/{0}"


    End Class

    ''' <summary>
    ''' Fixed routes with no placeholders, usable without formatting.
    ''' </summary>
    Public Class CommonPages
        Public Const URL_LOGIN As String = "Login"

        Public Const URL_PROJECTS As String = "Projects"
        Public Const URL_USERS As String = "Users"
        Public Const URL_ERROR As String = "Error"
    End Class

    ''' <summary>
    ''' Every production template starts with Prod/Projects/{0} and most add {1}. The copy, apply,
    ''' location-update and snapshot templates have three slots, and formatting them with fewer
    ''' arguments makes String.Format throw a FormatException.
    ''' </summary>
    Public Class ProductionPages
        Public Const URL_PROD_PROJECT As String = "Prod/Projects/{0}"
        Public Const URL_LETTER_LIBRARY_SELECTION As String = "Prod/Projects/{0}/SelectLibrary/{1}"
        Public Const URL_SCHEDULE_MANAGEMENT As String = "Prod/Projects/{0}/Schedule/{1}"
        Public Const URL_SCHEDULE_CONNECT As String = "Prod/Projects/{0}/Schedule/{1}/Connect"
        Public Const URL_PROCUREMENT_MANAGEMENT As String = "Prod/Projects/{0}/Procurement/{1}"
        Public Const URL_PROCUREMENT_CONNECT As String = "Prod/Projects/{0}/Procurement/{1}/Connect"
        Public Const URL_BUDGET_MANAGEMENT As String = "Prod/Projects/{0}/Budget/{1}"
        Public Const URL_BUDGET_CONNECT As String = "Prod/Projects/{0}/Budget/{1}/Connect"
        Public Const URL_OTHER_MANAGEMENT As String = "Prod/Projects/{0}/Other/{1}"
        Public Const URL_OTHER_CONNECT As String = "Prod/Projects/{0}/Other/{1}/Connect"

        Public Const URL_COMPARE_MANAGEMENT As String = "Prod/Projects/{0}/Compare/{1}"

        Public Const URL_COPY_LETTER_CONNECTIONS As String = "Prod/Projects/{0}/Connect/{1}/CopyLetterConnections/{2}"
        Public Const URL_APPLY_LETTER_CONNECT_RULES As String = "Prod/Projects/{0}/Connect/{1}/ApplyLetterConnectRules/{2}"

        Public Const URL_UPDATE_PROJECT_LOCATION As String = "Prod/Projects/{0}/Management/{1}/UpdateProjectLocation/{2}"
        Public Const URL_PROJECT_LOCATION_SNAPSHOT_CHANGED As String = "Prod/Projects/{0}/Management/{1}/ProjectLocationSnapshotChanged/{2}"
        Public Const URL_PROCUREMENT_UPKEEP As String = "Prod/Projects/{0}/Procurement/{1}/Upkeep"
    End Class

End Class
