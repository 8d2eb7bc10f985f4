' Contract for a page that hosts reports: it exposes the management view model, the report viewer
' and parameter selection windows, the save addon confirmation popup and the report button.
Imports System.Windows

Public Interface IReportContainer
    ReadOnly Property ManagementVM() As vmManagementBase
    ReadOnly Property ReportWindow() As winReportViewerAR12
    ReadOnly Property ReportParameterSelectionWindow() As winReportParameterSelection
    ReadOnly Property PopupSaveAddonDataConfirm() As FrameworkElement
    ReadOnly Property ReportButton() As System.Windows.Controls.Button
    ReadOnly Property ContainerUIElement() As QBPage
End Interface
