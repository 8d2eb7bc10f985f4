Imports System.Windows.Navigation

''' <summary>
''' The addresses QBUIApp navigates to (see NavigationConsts), each mapped to its page and the
''' page parameters the view models read (NavigationConsts keys).
''' </summary>
Public NotInheritable Class QBUriMapper

    ''' <summary>
    ''' Each row pairs an address pattern (column 0) with the page address it maps to (column 1). A
    ''' braced name in the pattern takes that part of the address and is put into the same braced
    ''' name in the mapped address. For example, "Projects/12/Elements/7" becomes
    ''' "/pgProjectElement.xaml?id=12&amp;elementid=7". The three Views rows all lead to one page
    ''' and differ only in the fixed owner value 0, 1 or 2. Create adds the rows to the mapper in
    ''' this order.
    ''' </summary>
    Private Shared ReadOnly Routes As String(,) = {
        {"Login", "/pgLogin.xaml"},
        {"Error", "/ErrorPage.xaml"},
        {"Projects", "/pgProjects.xaml"},
        {"Projects/{id}", "/pgProject.xaml?id={id}"},
        {"Projects/{id}/Resources", "/pgProjectResources.xaml?id={id}"},
        {"Projects/{id}/Elements", "/pgProjectElements.xaml?id={id}"},
        {"Projects/{id}/Elements/{elementid}", "/pgProjectElement.xaml?id={id}&elementid={elementid}"},
        {"Projects/{id}/Components", "/pgProjectComponents.xaml?id={id}"},
        {"Projects/{id}/Users", "/pgProjectSpecificUsers.xaml?id={id}"},
        {"Projects/{id}/Users/Add", "/pgProjectSpecificUsersAdd.xaml?id={id}"},
        {"Projects/{id}/Users/{userid}/Edit", "/pgProjectSpecificUsersEdit.xaml?id={id}&userid={userid}"},
        {"Users", "/pgNormalUsers.xaml"},
        {"Users/Delete", "/pgDeleteNormalUser.xaml"},
        {"Elements/Views/{id}", "/pgViewSettings.xaml?id={id}&owner=0"},
        {"Components/Views/{id}", "/pgViewSettings.xaml?id={id}&owner=1"},
        {"Resources/Views/{id}", "/pgViewSettings.xaml?id={id}&owner=2"},
        {"Prod/Projects/{id}", "/pgProductionProject.xaml?id={id}"},
        {"Prod/Projects/{id}/SelectLibrary/{librarytype}", "/pgLetterLibrarySelection.xaml?id={id}&librarytype={librarytype}"},
        {"Prod/Projects/{id}/Schedule/{projectletterlibraryid}", "/pgScheduleManagement.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Schedule/{projectletterlibraryid}/Connect", "/pgScheduleConnectPage.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Procurement/{projectletterlibraryid}", "/pgProcurementManagement.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Procurement/{projectletterlibraryid}/Connect", "/pgProcurementConnect.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Procurement/{projectletterlibraryid}/Upkeep", "/pgProcurementUpkeep.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Budget/{projectletterlibraryid}", "/pgBudgetManagement.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Budget/{projectletterlibraryid}/Connect", "/pgBudgetConnect.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Other/{projectletterlibraryid}", "/pgOtherManagement.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Other/{projectletterlibraryid}/Connect", "/pgOtherConnect.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}"},
        {"Prod/Projects/{id}/Connect/{projectletterlibraryid}/CopyLetterConnections/{librarytype}", "/pgCopyLetterConnections.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}&librarytype={librarytype}"},
        {"Prod/Projects/{id}/Connect/{projectletterlibraryid}/ApplyLetterConnectRules/{librarytype}", "/pgApplyLetterConnectRules.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}&librarytype={librarytype}"},
        {"Prod/Projects/{id}/Management/{projectletterlibraryid}/UpdateProjectLocation/{librarytype}", "/pgUpdateProjectLocation.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}&librarytype={librarytype}"},
        {"Prod/Projects/{id}/Management/{projectletterlibraryid}/ProjectLocationSnapshotChanged/{librarytype}", "/pgProjectLocationSnapshotChanged.xaml?id={id}&projectletterlibraryid={projectletterlibraryid}&librarytype={librarytype}"}
    }

    ''' <summary>
    ''' Every member is shared, so the private constructor keeps the class from being created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Builds a new UriMapper on each call, with one mapping per row of Routes. App gives it to the
    ''' content frame at start-up.
    ''' </summary>
    Public Shared Function Create() As UriMapper
        Dim loMapper As New UriMapper
        ' GetLength(0) is the number of rows. Every row has exactly two columns: the pattern and
        ' its mapped address.
        For i As Integer = 0 To Routes.GetLength(0) - 1
            ' Both sides are relative, like the addresses the frame is asked to navigate to. A row
            ' that is not a valid relative URI would throw here, at start-up.
            loMapper.UriMappings.Add(New UriMapping With {.Uri = New Uri(Routes(i, 0), UriKind.Relative),
                                                          .MappedUri = New Uri(Routes(i, 1), UriKind.Relative)})
        Next
        Return loMapper
    End Function

    ''' <summary>
    ''' The page class of a mapped address's file name (e.g. "pgProject" for "/pgProject.xaml").
    ''' </summary>
    Public Shared Function ResolvePageType(ByVal vPageName As String) As Type
        ' Joins the namespace of QBUriMapper and the page name, then looks the type up in the
        ' assembly that holds QBUriMapper. So a page is found only if its class lives in that same
        ' namespace and assembly. Assembly.GetType returns Nothing when no type has that name.
        Return GetType(QBUriMapper).Assembly.GetType(GetType(QBUriMapper).Namespace & "." & vPageName)
    End Function
End Class
