' Turns the events raised by the QBNavigator taken from the app server into UI actions: most
' handlers build a relative route string and pass it to GoToURL, which URL-encodes it and sets it
' as the Source of the Main page's ContentFrame, while the rest show message boxes, error windows
' or a help window. Several routes check the current user role from the app bus first and silently
' do nothing when the role does not allow them. Handlers that need data on the target page store
' it in the SessionCache through AddPageParameter, keyed by a page key and a parameter name,
' before they navigate, so the value is in place when the page loads. Disposing clears the
' navigator field, which detaches every Handles subscription, and drops the Main reference.
Imports System.Windows.Markup
Imports System.Windows.Browser
Imports Talnotec.AppFramework.Silverlight
Imports Talnotec.Common
Imports Talnotec.Common.Bus
Imports Talnotec.Silverlight.MVVM
Imports Selranix.QuantityBrowser.Bus
Imports Selranix.QuantityBrowser.Server
Imports Selranix.QuantityBrowser.Server.RIA
Imports System.Windows
Imports System.Windows.Controls
Public Class QBUIApp
    Implements IDisposable

    ''' <summary>
    ''' Because the field is WithEvents, the Handles clauses below subscribe to whatever navigator
    ''' it holds, and assigning Nothing to it removes all those subscriptions at once.
    ''' </summary>
    Private WithEvents _EServer_Navigation As QBNavigator
    ''' <summary>
    ''' Page whose ContentFrame receives every navigation and whose frame history serves the Back
    ''' event.
    ''' </summary>
    Private _Main As Main
    ''' <summary>
    ''' Only stored and returned through PreviousPageUrl; no code in this class reads it.
    ''' </summary>
    Private _PreviousPageUrl As Uri
    ''' <summary>
    ''' Created once per instance and exposed read-only, so every caller shares the same cache of
    ''' page parameters.
    ''' </summary>
    Private _SessionCache As SessionCache

#Region " Constructors "
    ''' <summary>
    ''' Only the server's Navigator is kept; its events reach the handlers below as soon as the
    ''' field is assigned.
    ''' </summary>
    Public Sub New(ByVal voMain As Main, ByVal voEServer As QBAppEServer(Of QBNavigator))
        _EServer_Navigation = voEServer.Navigator
        _Main = voMain

        _SessionCache = New SessionCache()
    End Sub
#End Region

#Region " Properties "
    Public Property PreviousPageUrl As Uri
        Get
            Return Me._PreviousPageUrl
        End Get
        Set(value As Uri)
            Me._PreviousPageUrl = value
        End Set
    End Property

    Public ReadOnly Property SessionCache As SessionCache
        Get
            Return Me._SessionCache
        End Get
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Clearing the WithEvents field detaches all handlers, so no further event can reach the
    ''' cleared _Main.
    ''' </summary>
    Private Sub [Terminate]()
        _EServer_Navigation = Nothing
        _Main = Nothing
    End Sub

    Private Sub GoToURL(ByVal vURL As String)
        Dim lNavigationURL As String
        ' The whole route string, separators and any embedded user ID included, is encoded before
        ' it becomes a relative Uri, so the frame receives the encoded form.
        lNavigationURL = HttpUtility.UrlEncode(vURL)
        _Main.ContentFrame.Source = New Uri(lNavigationURL, UriKind.Relative)
    End Sub
    '
    ' EServer Events
    '

#Region " Navigation "
    Private Sub _EServer_Navigation_Back() Handles _EServer_Navigation.Back
        _Main.ContentFrame.GoBack()
    End Sub

    Private Sub _EServer_Navigation_ShowMessage(ByVal vMessageBoxText As String, ByVal vCaption As String, ByVal vButton As MessageBoxButton) Handles _EServer_Navigation.ShowMessage
        MessageBox.Show(vMessageBoxText, vCaption, vButton)
    End Sub

    ''' <summary>
    ''' The navigator gets the pressed button back through the ByRef argument once the modal box
    ''' closes.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowMessageWithResult(ByVal vMessageBoxText As String, ByVal vCaption As String, ByVal vButton As MessageBoxButton, ByRef vMessageBoxResult As MessageBoxResult) Handles _EServer_Navigation.ShowMessageWithResult
        vMessageBoxResult = MessageBox.Show(vMessageBoxText, vCaption, vButton)
    End Sub
#End Region

#Region "Project"
    Private Sub _EServer_Navigation_ShowProject(vProjectID As Integer) Handles _EServer_Navigation.ShowProject
        Dim lURL As String


        ' The clsApp.TEMPPI_TUOTANTO flag chooses between two route families, e.g. project 42
        ' gives "Prod/Projects/42" when set and "Projects/42" otherwise.
        If clsApp.TEMPPI_TUOTANTO Then
            lURL = String.Format("Prod/Projects/{0}", vProjectID.ToString)
        Else
            lURL = String.Format("Projects/{0}", vProjectID.ToString)
        End If
        Me.GoToURL(lURL)
    End Sub
#End Region

#Region " Unhandled errors "
    ''' <summary>
    ''' This handler and ShowError pass the additional info as the window's first argument and the
    ''' error text as its second.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowSBError(ByVal voSBErr As SBErr, ByVal vAdditionalInfo As String) Handles _EServer_Navigation.ShowSBError
        Dim lErrorWindow = New ErrorWindow(vAdditionalInfo, voSBErr.ToString())
        lErrorWindow.Show()
    End Sub

    Private Sub _EServer_Navigation_ShowError(voException As System.Exception, vAdditionalInfo As String) Handles _EServer_Navigation.ShowError
        Dim lErrorWindow = New ErrorWindow(vAdditionalInfo, voException.ToString())
        lErrorWindow.Show()
    End Sub

    ''' <summary>
    ''' Here the message goes first and the additional info second, the reverse of the two handlers
    ''' above.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowErrorMessage(vMessage As String, vAdditionalInfo As String) Handles _EServer_Navigation.ShowErrorMessage
        Dim lErrorWindow = New ErrorWindow(vMessage, vAdditionalInfo)
        lErrorWindow.Show()
    End Sub
#End Region

#Region " Help "
    Private Sub _EServer_Navigation_ShowHelp(ByVal title As String, ByVal introductoryText As String, ByVal helpContent As String) Handles _EServer_Navigation.ShowHelp
        Dim lHelpWindow = New HelpWindow(title, introductoryText, helpContent)
        lHelpWindow.Show()
    End Sub
#End Region

    Private Sub _EServer_Navigation_ShowElements(vProjectID As Integer) Handles _EServer_Navigation.ShowElements
        Dim lURL As String
        lURL = String.Format("Projects/{0}/Elements", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub
    ''' <summary>
    ''' View-settings routes start with the area name and put the project ID last, e.g. project 7
    ''' gives "Elements/Views/7", unlike the project-scoped "Projects/7/Elements".
    ''' </summary>
    Private Sub _EServer_Navigation_ShowBuildingElementViewSettings(vProjectID As Integer) Handles _EServer_Navigation.ShowBuildingElementViewSettings
        Dim lURL As String
        lURL = String.Format("Elements/Views/{0}", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowComponents(vProjectID As Integer) Handles _EServer_Navigation.ShowComponents
        Dim lURL As String
        lURL = String.Format("Projects/{0}/Components", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowComponentViewSettings(vProjectID As Integer) Handles _EServer_Navigation.ShowComponentViewSettings
        Dim lURL As String
        lURL = String.Format("Components/Views/{0}", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowElement(vProjectID As Integer, vBuildingElementID As Integer) Handles _EServer_Navigation.ShowElement
        Dim lURL As String
        lURL = String.Format("Projects/{0}/Elements/{1}", vProjectID.ToString, vBuildingElementID.ToString)
        Me.GoToURL(lURL)
    End Sub

    ''' <summary>
    ''' Login is the one route with no role check.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowLogin() Handles _EServer_Navigation.ShowLogin
        Dim lURL As String
        lURL = "Login"
        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowNormalUsers() Handles _EServer_Navigation.ShowNormalUsers
        ' The user list is opened only for an Administrator; for any other role the request is
        ' ignored without a message.
        If clsApp.QBApp.QBAppBus.DataWS.UserRole = UserRoleEnum.Administrator Then
            Dim lURL As String
            lURL = "Users"
            Me.GoToURL(lURL)
        End If
    End Sub

    Private Sub _EServer_Navigation_ShowProjects() Handles _EServer_Navigation.ShowProjects
        Dim lURL As String
        lURL = "Projects"
        ' Any role except None may open the project list.
        If clsApp.QBApp.QBAppBus.DataWS.UserRole <> UserRoleEnum.None Then
            Me.GoToURL(lURL)
        End If
    End Sub
    Private Sub _EServer_Navigation_ShowProjectSpecificUsers(vProjectID As Integer) Handles _EServer_Navigation.ShowProjectSpecificUsers
        If clsApp.QBApp.QBAppBus.DataWS.UserRole <> UserRoleEnum.None Then
            Dim lURL As String
            lURL = String.Format("Projects/{0}/Users", vProjectID.ToString)
            Me.GoToURL(lURL)
        End If

    End Sub
    Private Sub _EServer_Navigation_ShowProjectSpecificUsersAdd(vProjectID As Integer) Handles _EServer_Navigation.ShowProjectSpecificUsersAdd
        If clsApp.QBApp.QBAppBus.DataWS.UserRole <> UserRoleEnum.None Then
            Dim lURL As String
            lURL = String.Format("Projects/{0}/Users/Add", vProjectID.ToString)
            Me.GoToURL(lURL)
        End If

    End Sub
    ''' <summary>
    ''' The user ID string is inserted as given; GoToURL escapes any characters it contains.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowProjectSpecificUsersEdit(vProjectID As Integer, vUserID As String) Handles _EServer_Navigation.ShowProjectSpecificUsersEdit
        If clsApp.QBApp.QBAppBus.DataWS.UserRole <> UserRoleEnum.None Then
            Dim lURL As String
            lURL = String.Format("Projects/{0}/Users/{1}/Edit", vProjectID.ToString, vUserID)
            Me.GoToURL(lURL)
        End If

    End Sub
    Private Sub _EServer_Navigation_ShowResources(vProjectID As Integer) Handles _EServer_Navigation.ShowResources
        Dim lURL As String
        lURL = String.Format("Projects/{0}/Resources", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowResourceViewSettings(vProjectID As Integer) Handles _EServer_Navigation.ShowResourceViewSettings
        Dim lURL As String
        lURL = String.Format("Resources/Views/{0}", vProjectID.ToString)
        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowLetterLibrarySelection(ByVal vProjectID As Integer, ByVal vLetterLibraryType As LetterLibraryType) Handles _EServer_Navigation.ShowLetterLibrarySelection
        Dim lURL As String
        ' The library type is written as its integer value, so a member with value 2 on project 42
        ' gives "Prod/Projects/42/SelectLibrary/2"; this route and those below always use the
        ' "Prod/" prefix, whatever TEMPPI_TUOTANTO holds.
        lURL = String.Format("Prod/Projects/{0}/SelectLibrary/{1}", vProjectID.ToString, CInt(vLetterLibraryType).ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowScheduleManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowScheduleManagement
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Schedule/{1}", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        ' The display user ID is stored under the page key "useriddisplaypagekey" before
        ' navigating so the schedule page can show it; the other five management and connect
        ' handlers store the same key the same way.
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowProcurementManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowProcurementManagement
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Procurement/{1}", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowBudgetManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowBudgetManagement
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Budget/{1}", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowScheduleConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowScheduleConnect
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Schedule/{1}/Connect", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowProcurementConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowProcurementConnect
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Procurement/{1}/Connect", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub

    Private Sub _EServer_Navigation_ShowBudgetConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowBudgetConnect
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Budget/{1}/Connect", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("useriddisplaypagekey", "useriddisplay", Me.GetDisplayUserIDText())

        Me.GoToURL(lURL)
    End Sub


    Private Sub _EServer_Navigation_ShowCopyLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType) Handles _EServer_Navigation.ShowCopyLetterConnections
        Dim lURL As String
        ' The route takes three values, e.g. project 42, library 5 and a type with value 1 give
        ' "Prod/Projects/42/Connect/5/CopyLetterConnections/1".
        lURL = String.Format("Prod/Projects/{0}/Connect/{1}/CopyLetterConnections/{2}", vProjectID.ToString, vProjectLetterLibraryID.ToString, CInt(vLetterLibraryType).ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowApplyLetterConnectRules(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType) Handles _EServer_Navigation.ShowApplyLetterConnectRules
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Connect/{1}/ApplyLetterConnectRules/{2}", vProjectID.ToString, vProjectLetterLibraryID.ToString, CInt(vLetterLibraryType).ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowUpdateProjectLocation(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType) Handles _EServer_Navigation.ShowUpdateProjectLocation
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Management/{1}/UpdateProjectLocation/{2}", vProjectID.ToString, vProjectLetterLibraryID.ToString, CInt(vLetterLibraryType).ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowProjectLocationSnapshotChanged(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType) Handles _EServer_Navigation.ShowProjectLocationSnapshotChanged
        Dim lURL As String
        lURL = String.Format("Prod/Projects/{0}/Management/{1}/ProjectLocationSnapshotChanged/{2}", vProjectID.ToString, vProjectLetterLibraryID.ToString, CInt(vLetterLibraryType).ToString)
        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowProcurementUpkeep(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer) Handles _EServer_Navigation.ShowProcurementUpkeep
        Dim lURL As String
        ' Unlike the other procurement routes, upkeep stores no display user ID before navigating.
        lURL = String.Format("Prod/Projects/{0}/Procurement/{1}/Upkeep", vProjectID.ToString, vProjectLetterLibraryID.ToString)

        Me.GoToURL(lURL)
    End Sub
    Private Sub _EServer_Navigation_ShowNormalUserDelete(ByVal vUserID As String) Handles _EServer_Navigation.ShowNormalUserDelete
        ' Deleting is limited to an Administrator, and the user ID travels through the
        ' SessionCache under page key "Users/Delete" instead of in the route.
        If clsApp.QBApp.QBAppBus.DataWS.UserRole = UserRoleEnum.Administrator Then
            Dim lURL As String
            lURL = "Users/Delete"
            clsApp.QBApp.UIApp.SessionCache.AddPageParameter("Users/Delete", "userid", vUserID)

            Me.GoToURL(lURL)
        End If
    End Sub

    ''' <summary>
    ''' Picks the Windows account ID when authentication uses the Windows account and the configured
    ''' user ID otherwise; Friend lets other code in the assembly use it.
    ''' </summary>
    Friend Function GetDisplayUserIDText() As String
        Dim lDisplayUserIDText As String
        If clsApp.QBApp.QBAppBus.WSAuthProperties.UseWindowsAccount Then
            lDisplayUserIDText = clsApp.WindowsUserAccountID
        Else
            lDisplayUserIDText = clsApp.QBApp.QBAppBus.WSAuthProperties.UserID
        End If

        Return lDisplayUserIDText
    End Function
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose call so that later calls do no further work.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Terminate runs only when disposing is True, and the flag is set in both cases, so a second
    ''' call does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                Terminate()
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Tells the garbage collector that the object needs no finalization once it is disposed.
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    ''' <summary>
    ''' The error object and the URL to go to afterwards are stored under page key "Error" with
    ''' names "error" and "errorgotourl" before navigating, so the error page finds both when it
    ''' loads.
    ''' </summary>
    Private Sub _EServer_Navigation_ShowErrorPage(voError As Talnotec.Common.Bus.SBErr, vNavigateToURL As String) Handles _EServer_Navigation.ShowErrorPage
        Dim lURL = "Error"
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("Error", "error", voError)
        clsApp.QBApp.UIApp.SessionCache.AddPageParameter("Error", "errorgotourl", vNavigateToURL)
        Me.GoToURL(lURL)
    End Sub

    ''' <summary>
    ''' A route supplied by the navigator goes through GoToURL as well, so it is encoded like every
    ''' built route.
    ''' </summary>
    Private Sub _EServer_Navigation_GotoURL(vUrl As String) Handles _EServer_Navigation.GotoURL
        Me.GoToURL(vUrl)
    End Sub

End Class
