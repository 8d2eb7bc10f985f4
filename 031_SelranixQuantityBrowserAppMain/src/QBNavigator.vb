' QBNavigator relays navigation requests: callers invoke an OnShow method, and it raises the
' matching event with the same IDs so that subscribers can open the requested view. The class
' keeps no state of its own beyond these event subscriptions. OnShowConnect is the only router; it
' picks one of three connect events from the letter library type. OnShowSaveFileDialog shows a
' save dialog and returns the chosen file name with an open stream, or Nothing when the user
' cancels or the file cannot be opened.
Imports System.IO
Imports System.Windows.Controls
Imports Selranix.QuantityBrowser.Server.RIA

Public Class QBNavigator
    Inherits CommonNavigator

    ''' <summary>
    ''' VB lets an event be raised only by the class that declares it, so every event here fires
    ''' solely through the methods of this class; project IDs are integers while user IDs are
    ''' strings.
    ''' </summary>
    Public Event ShowProject(ByVal vProjectID As Integer)
    Public Event ShowNormalUsers()
    Public Event ShowElements(ByVal vProjectID As Integer)
    Public Event ShowElement(ByVal vProjectID As Integer, ByVal vBuildingElementID As Integer)
    Public Event ShowComponents(ByVal vProjectID As Integer)
    Public Event ShowResources(ByVal vProjectID As Integer)
    Public Event ShowProjectSpecificUsers(ByVal vProjectID As Integer)
    Public Event ShowProjectSpecificUsersAdd(ByVal vProjectID As Integer)
    Public Event ShowProjectSpecificUsersEdit(ByVal vProjectID As Integer, ByVal vUserID As String)
    Public Event ShowNormalUserDelete(ByVal vUserID As String)
    Public Event ShowResourceViewSettings(ByVal vProjectID As Integer)
    Public Event ShowBuildingElementViewSettings(ByVal vProjectID As Integer)
    Public Event ShowComponentViewSettings(ByVal vProjectID As Integer)
    Public Event ShowScheduleManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    Public Event ShowProcurementManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    Public Event ShowBudgetManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    Public Event ShowOtherManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    ''' <summary>
    ''' Carries the library type rather than a project letter library ID, unlike the management
    ''' events above.
    ''' </summary>
    Public Event ShowLetterLibrarySelection(ByVal vProjectID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
    ''' <summary>
    ''' These three connect events have no OnShow method of their own; OnShowConnect raises them
    ''' according to the library type.
    ''' </summary>
    Public Event ShowScheduleConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    Public Event ShowProcurementConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    Public Event ShowBudgetConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
    ''' <summary>
    ''' These four events pass the library type together with the library ID, so one event serves
    ''' every library type instead of one event per type.
    ''' </summary>
    Public Event ShowCopyLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
    Public Event ShowApplyLetterConnectRules(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
    Public Event ShowUpdateProjectLocation(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
    Public Event ShowProjectLocationSnapshotChanged(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
    Public Event ShowProcurementUpkeep(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)

    ''' <summary>
    ''' RaiseEvent with no subscribers does nothing, so each OnShow method can be called even before
    ''' any view handler is attached.
    ''' </summary>
    Public Sub OnShowProject(ByVal vProjectID As Integer)
        RaiseEvent ShowProject(vProjectID)
    End Sub

    Public Sub OnShowNormalUsers()
        RaiseEvent ShowNormalUsers()
    End Sub

    Public Sub OnShowElements(ByVal vProjectID As Integer)
        RaiseEvent ShowElements(vProjectID)
    End Sub

    Public Sub OnShowElement(ByVal vProjectID As Integer, ByVal vBuildingElementID As Integer)
        RaiseEvent ShowElement(vProjectID, vBuildingElementID)
    End Sub

    Public Sub OnShowComponents(ByVal vProjectID As Integer)
        RaiseEvent ShowComponents(vProjectID)
    End Sub

    Public Sub OnShowResources(ByVal vProjectID As Integer)
        RaiseEvent ShowResources(vProjectID)
    End Sub

    Public Sub OnShowProjectSpecificUsers(ByVal vProjectID As Integer)
        RaiseEvent ShowProjectSpecificUsers(vProjectID)
    End Sub

    Public Sub OnShowProjectSpecificUsersAdd(ByVal vProjectID As Integer)
        RaiseEvent ShowProjectSpecificUsersAdd(vProjectID)
    End Sub

    Public Sub OnShowProjectSpecificUsersEdit(ByVal vProjectID As Integer, ByVal vUserID As String)
        RaiseEvent ShowProjectSpecificUsersEdit(vProjectID, vUserID)
    End Sub

    Public Sub OnShowNormalUserDelete(ByVal vUserID As String)
        RaiseEvent ShowNormalUserDelete(vUserID)
    End Sub

    Public Sub OnShowResourceViewSettings(ByVal vProjectID As Integer)
        RaiseEvent ShowResourceViewSettings(vProjectID)
    End Sub

    Public Sub OnShowBuildingElementViewSettings(ByVal vProjectID As Integer)
        RaiseEvent ShowBuildingElementViewSettings(vProjectID)
    End Sub

    Public Sub OnShowComponentViewSettings(ByVal vProjectID As Integer)
        RaiseEvent ShowComponentViewSettings(vProjectID)
    End Sub

    Public Sub OnShowScheduleManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        RaiseEvent ShowScheduleManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    Public Sub OnShowProcurementManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        RaiseEvent ShowProcurementManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    Public Sub OnShowBudgetManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        RaiseEvent ShowBudgetManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    Public Sub OnShowOtherManagement(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        RaiseEvent ShowOtherManagement(vProjectID, vProjectLetterLibraryID)
    End Sub

    Public Sub OnShowLetterLibrarySelection(ByVal vProjectID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        RaiseEvent ShowLetterLibrarySelection(vProjectID, vLetterLibraryType)
    End Sub

    ''' <summary>
    ''' Routes one generic connect request to the event for the given library type.
    ''' </summary>
    Public Sub OnShowConnect(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        ' For example, (5, 12, Procurement) raises ShowProcurementConnect(5, 12); a type not
        ' listed in the cases raises no event, and the call is silently ignored.
        Select Case vLetterLibraryType
            Case Server.RIA.LetterLibraryType.Scheduling
                RaiseEvent ShowScheduleConnect(vProjectID, vProjectLetterLibraryID)
            Case Server.RIA.LetterLibraryType.Procurement
                RaiseEvent ShowProcurementConnect(vProjectID, vProjectLetterLibraryID)
            Case Server.RIA.LetterLibraryType.Budget
                RaiseEvent ShowBudgetConnect(vProjectID, vProjectLetterLibraryID)
        End Select
    End Sub

    Public Sub OnShowCopyLetterConnections(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        RaiseEvent ShowCopyLetterConnections(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    Public Sub OnShowApplyLetterConnectRules(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        RaiseEvent ShowApplyLetterConnectRules(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    Public Sub OnShowUpdateProjectLocation(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        RaiseEvent ShowUpdateProjectLocation(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    Public Sub OnShowProjectLocationSnapshotChanged(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer, ByVal vLetterLibraryType As LetterLibraryType)
        RaiseEvent ShowProjectLocationSnapshotChanged(vProjectID, vProjectLetterLibraryID, vLetterLibraryType)
    End Sub

    Public Sub OnShowProcurementUpkeep(ByVal vProjectID As Integer, ByVal vProjectLetterLibraryID As Integer)
        RaiseEvent ShowProcurementUpkeep(vProjectID, vProjectLetterLibraryID)
    End Sub

    ''' <summary>
    ''' Returns Nothing both on cancel and on failure, so callers must test for Nothing before using
    ''' the result.
    ''' </summary>
    Public Function OnShowSaveFileDialog(ByVal defaultExt As String, ByVal defaultFileName As String, ByVal filter As String) As SaveFileDialogResult
        ' Initialisierung
        Dim saveFileDialogResult As SaveFileDialogResult = Nothing
        ' Stays Nothing unless OpenFile succeeds; the stream is not closed in this method.
        Dim savaFileStream As Stream = Nothing

        'Erzeugung und Anzeige des FileDialogs
        Dim fileDialog As New SaveFileDialog()
        fileDialog.DefaultExt = defaultExt
        fileDialog.DefaultFileName = defaultFileName
        ' The filter string is passed through unchanged; because these setters run outside the Try
        ' block, an exception from them reaches the caller instead of becoming a Nothing result.
        fileDialog.Filter = filter

        ' Die Abfrage ob eine Datei gespeichert werden soll
        If fileDialog.ShowDialog() = True Then
            Try
                ' Datei öffnen
                savaFileStream = fileDialog.OpenFile()
                ' SafeFileName holds only the file name without its directory. The open stream
                ' goes into the result, and the caller becomes responsible for writing to it and
                ' closing it.
                saveFileDialogResult = New SaveFileDialogResult(fileDialog.SafeFileName, savaFileStream)
            Catch ioException As IOException
                saveFileDialogResult = Nothing
            Catch ex As Exception
                saveFileDialogResult = Nothing
            End Try
        End If

        ' On success this is a new result object; on cancel or error it is Nothing.
        Return saveFileDialogResult
    End Function

End Class
