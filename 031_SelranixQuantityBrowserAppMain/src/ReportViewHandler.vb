' Coordinates the report workflow for a container. The report button opens a parameter selection
' window, a finished print swaps it for the report window, and hiding the report window brings the
' parameter window back unless an export is finishing. The constructor hooks the container's
' events and closes both windows. Initialize must be called afterwards to hook ProjectLoaded,
' which binds the single view model to both windows and subscribes to its print, export and error
' events. Dispose removes the same handlers.
Imports System.Windows
Imports Infragistics.Controls.Interactions

Public Class ReportViewHandler
    Implements IDisposable

    Protected Property ReportContainer As IReportContainer
    Protected Property ReportViewModel As vmManagementReport = Nothing

    ''' <summary>
    ''' True except while an export closes both windows, so a Hidden state change raised during that
    ''' close does not reopen the parameter window.
    ''' </summary>
    Private _ReOpenParameterSelection As Boolean = True
    Private disposedValue As Boolean

#Region " Constructor "

    Public Sub New(ByVal reportContainer As IReportContainer)
        Me.ReportContainer = reportContainer

        ' One view model is created per handler and reused for every project load.
        ReportViewModel = New vmManagementReport(clsApp.QBApp.QBAppBus)

        AddHandler Me.ReportContainer.ReportButton.Click, AddressOf ReportButton_Click
        AddHandler Me.ReportContainer.ContainerUIElement.SizeChanged, AddressOf Page_SizeChanged
        AddHandler Me.ReportContainer.ReportWindow.WindowStateChanged, AddressOf ReportWindow_WindowStateChanged

        ' Both windows start closed, so the first visible window comes from ReportButton_Click.
        Me.ReportContainer.ReportParameterSelectionWindow.Close()
        Me.ReportContainer.ReportWindow.Close()
    End Sub

    Public Sub Initialize()
        AddHandler ReportContainer.ManagementVM.ProjectLoaded, AddressOf VM_ProjectLoaded
    End Sub

#End Region

#Region " Event handlers "

    Private Sub VM_ProjectLoaded(sender As Object, e As SBSingleValueEventArgs(Of Server.Model.BudgetProjectInfo))
        ' Each project load reinitialises the view model with the manager's project and letter
        ' library before both windows are bound to it and given its commands.
        ReportViewModel.Initialize(ReportContainer.ManagementVM.ProjectID, ReportContainer.ManagementVM.LetterLibraryType, ReportContainer.ManagementVM.ProjectLetterLibraryID)

        ReportContainer.ReportWindow.SetDataContext(ReportViewModel)
        ReportContainer.ReportWindow.ExportCommand = ReportViewModel.ExportCommand

        ReportContainer.ReportParameterSelectionWindow.SetDataContext(ReportViewModel)
        ReportContainer.ReportParameterSelectionWindow.PrintCommand = ReportViewModel.PrintCommand

        AddHandler ReportViewModel.ReportPrintCompleted, AddressOf ReportViewModel_ReportPrintCompleted
        AddHandler ReportViewModel.ReportExportCompleted, AddressOf ReportViewModel_ReportExportCompleted
        AddHandler ReportViewModel.ErrorOccurred, AddressOf ReportViewModel_ErrorOccurred
    End Sub

    Private Sub ReportButton_Click(sender As Object, e As RoutedEventArgs)
        ' Selected letter codes are captured at click time and the parameter controls are rebuilt
        ' before showing, so each opening reflects the current selection.
        ReportViewModel.SelectedLetterCodes = ReportContainer.ManagementVM.GetSelectedLetterCodes()
        ReportContainer.ReportParameterSelectionWindow.ctlReportParameterInput.RecreateControls()
        ReportContainer.ReportParameterSelectionWindow.Show()
    End Sub

    Private Sub ReportViewModel_ReportPrintCompleted(sender As Object, e As SBSingleValueEventArgs(Of Server.Report.GeneratedReport))
        ' Print completion swaps windows: the parameter window closes and the report window shows.
        ReportContainer.ReportParameterSelectionWindow.Close()
        ReportContainer.ReportWindow.Show()
    End Sub

    Private Sub ReportViewModel_ReportExportCompleted(sender As Object, e As SBSingleValueEventArgs(Of Server.Model.RemoteFileInfo))
        ' The flag is lowered around both Close calls and restored right after, so
        ' WindowStateChanged sees it False only during this export close.
        _ReOpenParameterSelection = False
        ReportContainer.ReportParameterSelectionWindow.Close()
        ReportContainer.ReportWindow.Close()
        _ReOpenParameterSelection = True

        ' The exported file info travels on the confirmation popup's Tag for whatever handles that
        ' popup.
        ReportContainer.PopupSaveAddonDataConfirm.Tag = e.Value
        ReportContainer.PopupSaveAddonDataConfirm.Visibility = Visibility.Visible
    End Sub

    Private Sub ReportViewModel_ErrorOccurred(sender As Object, e As EventArgs)
        ReportContainer.ReportParameterSelectionWindow.Close()
    End Sub

    Private Sub ReportWindow_WindowStateChanged(sender As Object, e As WindowStateChangedEventArgs)
        ' Reopens the parameter window only when the report window becomes Hidden and no export
        ' close is in progress.
        If e.NewWindowState = Infragistics.Controls.Interactions.WindowState.Hidden AndAlso _ReOpenParameterSelection Then
            ReportContainer.ReportParameterSelectionWindow.Show()
        End If
    End Sub

    Private Sub Page_SizeChanged(sender As Object, e As SizeChangedEventArgs)
        ' Keeps the report window the same size as the container element on every resize.
        ReportContainer.ReportWindow.Width = e.NewSize.Width
        ReportContainer.ReportWindow.Height = e.NewSize.Height
    End Sub

#End Region

#Region " Cleanup "

    ''' <summary>
    ''' disposedValue makes repeat calls no-ops; the ProjectLoaded handler is removed even if
    ''' Initialize never ran, and ReportContainer is cleared even when disposing is False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                RemoveHandler ReportContainer.ReportButton.Click, AddressOf ReportButton_Click
                RemoveHandler ReportContainer.ContainerUIElement.SizeChanged, AddressOf Page_SizeChanged
                RemoveHandler ReportContainer.ReportWindow.WindowStateChanged, AddressOf ReportWindow_WindowStateChanged
                RemoveHandler ReportContainer.ManagementVM.ProjectLoaded, AddressOf VM_ProjectLoaded

                RemoveHandler ReportViewModel.ReportPrintCompleted, AddressOf ReportViewModel_ReportPrintCompleted
                RemoveHandler ReportViewModel.ReportExportCompleted, AddressOf ReportViewModel_ReportExportCompleted
                RemoveHandler ReportViewModel.ErrorOccurred, AddressOf ReportViewModel_ErrorOccurred
            End If

            ReportContainer = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
