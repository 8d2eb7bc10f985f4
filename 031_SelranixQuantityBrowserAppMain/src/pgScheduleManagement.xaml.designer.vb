Imports System.Windows
Imports System.Windows.Controls
Imports Talnotec.Silverlight.ui
Imports System.Windows.Controls.Primitives
Imports Talnotec.Silverlight.ui.Toolkit
Imports Infragistics.Controls.Interactions

Partial Public Class pgScheduleManagement
    Inherits ProdManagementPage

    Friend WithEvents pgScheduleManagement As ProdManagementPage
    Friend WithEvents busyIndicator1 As Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator
    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid
    Friend WithEvents ctlHeader1 As Selranix.QuantityBrowser.AppMain.ctlHeader
    Friend WithEvents Accordion1 As System.Windows.Controls.Accordion
    Friend WithEvents AccordionItem1 As Selranix.QuantityBrowser.AppMain.QBAccordionItem
    Friend WithEvents cmdAdd As Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdDelete As Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdConnect As Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdReports As Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdMoreActions As System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents popupMoreActions As System.Windows.Controls.Primitives.Popup
    Friend WithEvents panMoreActions As System.Windows.Controls.StackPanel
    Friend WithEvents cmdLocations As System.Windows.Controls.Button
    Friend WithEvents cmdPublish As System.Windows.Controls.Button
    Friend WithEvents cmdCancelPublish As System.Windows.Controls.Button
    Friend WithEvents cmdDeletePlanner As System.Windows.Controls.Button
    Friend WithEvents cmdPlannerDate As System.Windows.Controls.Button
    Friend WithEvents cmdChangeLibrary As System.Windows.Controls.Button
    Friend WithEvents cmdUseCostEstimateHoursForSelected As System.Windows.Controls.Button
    Friend WithEvents cmdUseCostEstimateHoursForAll As System.Windows.Controls.Button
    Friend WithEvents gridScheduleManagement As Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid
    Friend WithEvents GridSplitter1 As Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter
    Friend WithEvents tabCtrlScheduleLetterProperties As System.Windows.Controls.TabControl
    Friend WithEvents tabCostItems As System.Windows.Controls.TabItem
    Friend WithEvents gridScheduleCostItem As Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid
    Friend WithEvents tabMemo As System.Windows.Controls.TabItem
    Friend WithEvents txtMemo As Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox
    Friend WithEvents tabWorkGroup As System.Windows.Controls.TabItem
    Friend WithEvents gridScheduleWorkingGroupResource As Selranix.QuantityBrowser.AppMain.QBXamGrid
    Friend WithEvents winUseCostEstimateConfirm As Infragistics.Controls.Interactions.XamDialogWindow
    Friend WithEvents winUseCostEstimateMessage As Infragistics.Controls.Interactions.XamDialogWindow
    Friend WithEvents txtWinUseCostEstimateMessage As System.Windows.Controls.TextBox
    Friend WithEvents btnWinUseCostEstimateMessageOK As Selranix.QuantityBrowser.AppMain.ImageButton1

#Region "InitializeComponent"

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/Production/pgScheduleManagement.xaml", System.UriKind.Relative))

            Me.pgScheduleManagement = CType(Me.FindName("pgScheduleManagement"), Selranix.QuantityBrowser.AppMain.ProdManagementPage)
            Me.busyIndicator1 = CType(Me.FindName("busyIndicator1"), Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator)
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
            Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Selranix.QuantityBrowser.AppMain.ctlHeader)
            Me.Accordion1 = CType(Me.FindName("Accordion1"), System.Windows.Controls.Accordion)
            Me.AccordionItem1 = CType(Me.FindName("AccordionItem1"), Selranix.QuantityBrowser.AppMain.QBAccordionItem)
            Me.cmdAdd = CType(Me.FindName("cmdAdd"), Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdDelete = CType(Me.FindName("cmdDelete"), Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdConnect = CType(Me.FindName("cmdConnect"), Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdReports = CType(Me.FindName("cmdReports"), Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdMoreActions = CType(Me.FindName("cmdMoreActions"), System.Windows.Controls.Primitives.ToggleButton)
            Me.popupMoreActions = CType(Me.FindName("popupMoreActions"), System.Windows.Controls.Primitives.Popup)
            Me.panMoreActions = CType(Me.FindName("panMoreActions"), System.Windows.Controls.StackPanel)
            Me.cmdLocations = CType(Me.FindName("cmdLocations"), System.Windows.Controls.Button)
            Me.cmdPublish = CType(Me.FindName("cmdPublish"), System.Windows.Controls.Button)
            Me.cmdCancelPublish = CType(Me.FindName("cmdCancelPublish"), System.Windows.Controls.Button)
            Me.cmdDeletePlanner = CType(Me.FindName("cmdDeletePlanner"), System.Windows.Controls.Button)
            Me.cmdPlannerDate = CType(Me.FindName("cmdPlannerDate"), System.Windows.Controls.Button)
            Me.cmdChangeLibrary = CType(Me.FindName("cmdChangeLibrary"), System.Windows.Controls.Button)
            Me.cmdUseCostEstimateHoursForSelected = CType(Me.FindName("cmdUseCostEstimateHoursForSelected"), System.Windows.Controls.Button)
            Me.cmdUseCostEstimateHoursForAll = CType(Me.FindName("cmdUseCostEstimateHoursForAll"), System.Windows.Controls.Button)
            Me.gridScheduleManagement = CType(Me.FindName("gridScheduleManagement"), Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid)
            Me.GridSplitter1 = CType(Me.FindName("GridSplitter1"), Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter)
            Me.tabCtrlScheduleLetterProperties = CType(Me.FindName("tabCtrlScheduleLetterProperties"), System.Windows.Controls.TabControl)
            Me.tabCostItems = CType(Me.FindName("tabCostItems"), System.Windows.Controls.TabItem)
            Me.gridScheduleCostItem = CType(Me.FindName("gridScheduleCostItem"), Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
            Me.tabMemo = CType(Me.FindName("tabMemo"), System.Windows.Controls.TabItem)
            Me.txtMemo = CType(Me.FindName("txtMemo"), Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox)
            Me.tabWorkGroup = CType(Me.FindName("tabWorkGroup"), System.Windows.Controls.TabItem)
            Me.gridScheduleWorkingGroupResource = CType(Me.FindName("gridScheduleWorkingGroupResource"), Selranix.QuantityBrowser.AppMain.QBXamGrid)
            Me.winUseCostEstimateConfirm = CType(Me.FindName("winUseCostEstimateConfirm"), Infragistics.Controls.Interactions.XamDialogWindow)
            Me.winUseCostEstimateMessage = CType(Me.FindName("winUseCostEstimateMessage"), Infragistics.Controls.Interactions.XamDialogWindow)
            Me.txtWinUseCostEstimateMessage = CType(Me.FindName("txtWinUseCostEstimateMessage"), System.Windows.Controls.TextBox)
            Me.btnWinUseCostEstimateMessageOK = CType(Me.FindName("btnWinUseCostEstimateMessageOK"), Selranix.QuantityBrowser.AppMain.ImageButton1)
        End If
    End Sub
    ''' <summary>
    ''' Is content loaded
    ''' </summary>
    Private _contentLoaded As Boolean
#End Region
End Class
