<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class pgProcurementManagement

    Inherits Global.Selranix.QuantityBrowser.AppMain.ProdManagementPage

    '''<summary>
    '''pgProcurementManagement control.
    '''</summary>
    Friend WithEvents pgProcurementManagement As Global.Selranix.QuantityBrowser.AppMain.ProdManagementPage

    '''<summary>
    '''busyIndicator1 control.
    '''</summary>
    Friend WithEvents busyIndicator1 As Global.Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''ctlHeader1 control.
    '''</summary>
    Friend WithEvents ctlHeader1 As Global.Selranix.QuantityBrowser.AppMain.ctlHeader

    '''<summary>
    '''Accordion1 control.
    '''</summary>
    Friend WithEvents Accordion1 As Global.System.Windows.Controls.Accordion

    '''<summary>
    '''AccordionItem1 control.
    '''</summary>
    Friend WithEvents AccordionItem1 As Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem

    '''<summary>
    '''cmdAdd control.
    '''</summary>
    Friend WithEvents cmdAdd As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdDelete control.
    '''</summary>
    Friend WithEvents cmdDelete As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdConnect control.
    '''</summary>
    Friend WithEvents cmdConnect As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdReports control.
    '''</summary>
    Friend WithEvents cmdReports As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdMoreActions control.
    '''</summary>
    Friend WithEvents cmdMoreActions As Global.System.Windows.Controls.Primitives.ToggleButton

    '''<summary>
    '''popupMoreActions control.
    '''</summary>
    Friend WithEvents popupMoreActions As Global.System.Windows.Controls.Primitives.Popup

    '''<summary>
    '''panMoreActions control.
    '''</summary>
    Friend WithEvents panMoreActions As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''cmdUpkeep control.
    '''</summary>
    Friend WithEvents cmdUpkeep As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdRemoveSum control.
    '''</summary>
    Friend WithEvents cmdRemoveSum As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdChangeLibrary control.
    '''</summary>
    Friend WithEvents cmdChangeLibrary As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdPublishToOtherCostControl control.
    '''</summary>
    Friend WithEvents cmdPublishToOtherCostControl As Global.System.Windows.Controls.Button

    '''<summary>
    '''popupOtherPublishTargets control.
    '''</summary>
    Friend WithEvents popupOtherPublishTargets As Global.System.Windows.Controls.Primitives.Popup

    '''<summary>
    '''panAddOns control.
    '''</summary>
    Friend WithEvents panAddOns As Global.System.Windows.Controls.ItemsControl

    '''<summary>
    '''gridProcurementManagement control.
    '''</summary>
    Friend WithEvents gridProcurementManagement As Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid

    '''<summary>
    '''GridSplitter1 control.
    '''</summary>
    Friend WithEvents GridSplitter1 As Global.Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter

    '''<summary>
    '''tabCtrlScheduleLetterProperties control.
    '''</summary>
    Friend WithEvents tabCtrlScheduleLetterProperties As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''tabCostItems control.
    '''</summary>
    Friend WithEvents tabCostItems As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''gridProcurementCostItemComponents control.
    '''</summary>
    Friend WithEvents gridProcurementCostItemComponents As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid

    '''<summary>
    '''gridProcurementCostItemResources control.
    '''</summary>
    Friend WithEvents gridProcurementCostItemResources As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid

    '''<summary>
    '''tabMemo control.
    '''</summary>
    Friend WithEvents tabMemo As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''txtMemo control.
    '''</summary>
    Friend WithEvents txtMemo As Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox

    '''<summary>
    '''tabPreliminaryPlan control.
    '''</summary>
    Friend WithEvents tabPreliminaryPlan As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''gridProcurementPrecursivePlan control.
    '''</summary>
    Friend WithEvents gridProcurementPrecursivePlan As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''popupSaveAddonDataConfirm control.
    '''</summary>
    Friend WithEvents popupSaveAddonDataConfirmGrid As Global.System.Windows.Controls.Grid

    '''<summary>
    '''btnSaveAddonDataConfirmOK control.
    '''</summary>
    Friend WithEvents btnSaveAddonDataConfirmOK As Global.System.Windows.Controls.Button

    '''<summary>
    '''btnSaveAddonDataConfirmCancel control.
    '''</summary>
    Friend WithEvents btnSaveAddonDataConfirmCancel As Global.System.Windows.Controls.Button

    '''<summary>
    '''winReportParameterSelection control.
    '''</summary>
    Friend WithEvents winReportParameterSelection As Global.Selranix.QuantityBrowser.AppMain.winReportParameterSelection

    '''<summary>
    '''winReportViewerAR12 control.
    '''</summary>
    Friend WithEvents winReportViewerAR12 As Global.Selranix.QuantityBrowser.AppMain.winReportViewerAR12

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/Production/pgProcurementManagement.xaml", Global.System.UriKind.Relative))
            Me.pgProcurementManagement = CType(Me.FindName("pgProcurementManagement"), Global.Selranix.QuantityBrowser.AppMain.ProdManagementPage)
            Me.busyIndicator1 = CType(Me.FindName("busyIndicator1"), Global.Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator)
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
            Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
            Me.Accordion1 = CType(Me.FindName("Accordion1"), Global.System.Windows.Controls.Accordion)
            Me.AccordionItem1 = CType(Me.FindName("AccordionItem1"), Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem)
            Me.cmdAdd = CType(Me.FindName("cmdAdd"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdDelete = CType(Me.FindName("cmdDelete"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdConnect = CType(Me.FindName("cmdConnect"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdReports = CType(Me.FindName("cmdReports"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdMoreActions = CType(Me.FindName("cmdMoreActions"), Global.System.Windows.Controls.Primitives.ToggleButton)
            Me.popupMoreActions = CType(Me.FindName("popupMoreActions"), Global.System.Windows.Controls.Primitives.Popup)
            Me.panMoreActions = CType(Me.FindName("panMoreActions"), Global.System.Windows.Controls.StackPanel)
            Me.cmdUpkeep = CType(Me.FindName("cmdUpkeep"), Global.System.Windows.Controls.Button)
            Me.cmdRemoveSum = CType(Me.FindName("cmdRemoveSum"), Global.System.Windows.Controls.Button)
            Me.cmdChangeLibrary = CType(Me.FindName("cmdChangeLibrary"), Global.System.Windows.Controls.Button)
            Me.cmdPublishToOtherCostControl = CType(Me.FindName("cmdPublishToOtherCostControl"), Global.System.Windows.Controls.Button)
            Me.popupOtherPublishTargets = CType(Me.FindName("popupOtherPublishTargets"), Global.System.Windows.Controls.Primitives.Popup)
            Me.panAddOns = CType(Me.FindName("panAddOns"), Global.System.Windows.Controls.ItemsControl)
            Me.gridProcurementManagement = CType(Me.FindName("gridProcurementManagement"), Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid)
            Me.GridSplitter1 = CType(Me.FindName("GridSplitter1"), Global.Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter)
            Me.tabCtrlScheduleLetterProperties = CType(Me.FindName("tabCtrlScheduleLetterProperties"), Global.System.Windows.Controls.TabControl)
            Me.tabCostItems = CType(Me.FindName("tabCostItems"), Global.System.Windows.Controls.TabItem)
            Me.gridProcurementCostItemComponents = CType(Me.FindName("gridProcurementCostItemComponents"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
            Me.gridProcurementCostItemResources = CType(Me.FindName("gridProcurementCostItemResources"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
            Me.tabMemo = CType(Me.FindName("tabMemo"), Global.System.Windows.Controls.TabItem)
            Me.txtMemo = CType(Me.FindName("txtMemo"), Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox)
            Me.tabPreliminaryPlan = CType(Me.FindName("tabPreliminaryPlan"), Global.System.Windows.Controls.TabItem)
            Me.gridProcurementPrecursivePlan = CType(Me.FindName("gridProcurementPrecursivePlan"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
            Me.popupSaveAddonDataConfirmGrid = CType(Me.FindName("popupSaveAddonDataConfirm"), Global.System.Windows.Controls.Grid)
            Me.btnSaveAddonDataConfirmOK = CType(Me.FindName("btnSaveAddonDataConfirmOK"), Global.System.Windows.Controls.Button)
            Me.btnSaveAddonDataConfirmCancel = CType(Me.FindName("btnSaveAddonDataConfirmCancel"), Global.System.Windows.Controls.Button)
            Me.winReportParameterSelection = CType(Me.FindName("winReportParameterSelection"), Global.Selranix.QuantityBrowser.AppMain.winReportParameterSelection)
            Me.winReportViewerAR12 = CType(Me.FindName("winReportViewerAR12"), Global.Selranix.QuantityBrowser.AppMain.winReportViewerAR12)
        End If
    End Sub
End Class
