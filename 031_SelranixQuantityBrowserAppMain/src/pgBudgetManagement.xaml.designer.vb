<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgBudgetManagement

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
    '''cmdRemoveSum control.
    '''</summary>
    Friend WithEvents cmdRemoveSum As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdShowCostClasses control.
    '''</summary>
    Friend WithEvents cmdShowCostClasses As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdDeleteUnusedClassifications control.
    '''</summary>
    Friend WithEvents cmdDeleteUnusedClassifications As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdChangeLibrary control.
    '''</summary>
    Friend WithEvents cmdChangeLibrary As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdPublishToTCMCostControl control.
    '''</summary>
    Friend WithEvents cmdPublishToTCMCostControl As Global.System.Windows.Controls.Button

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
    '''gridBudgetManagement control.
    '''</summary>
    Friend WithEvents gridBudgetManagement As Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid

    '''<summary>
    '''GridSplitter1 control.
    '''</summary>
    Friend WithEvents GridSplitter1 As Global.Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter

    '''<summary>
    '''tabCtrlBudgetLetterProperties control.
    '''</summary>
    Friend WithEvents tabCtrlBudgetLetterProperties As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''tabCostItems control.
    '''</summary>
    Friend WithEvents tabCostItems As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''gridBudgetCostItemComponents control.
    '''</summary>
    Friend WithEvents gridBudgetCostItemComponents As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid

    '''<summary>
    '''gridBudgetCostItemResources control.
    '''</summary>
    Friend WithEvents gridBudgetCostItemResources As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid

    '''<summary>
    '''tabMemo control.
    '''</summary>
    Friend WithEvents tabMemo As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''txtMemo control.
    '''</summary>
    Friend WithEvents txtMemo As Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox

    '''<summary>
    '''gridSaveAddonDataConfirm control.
    '''</summary>
    Friend WithEvents gridSaveAddonDataConfirm As Global.System.Windows.Controls.Grid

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

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgBudgetManagement.xaml", Global.System.UriKind.Relative))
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
        Me.cmdRemoveSum = CType(Me.FindName("cmdRemoveSum"), Global.System.Windows.Controls.Button)
        Me.cmdShowCostClasses = CType(Me.FindName("cmdShowCostClasses"), Global.System.Windows.Controls.Button)
        Me.cmdDeleteUnusedClassifications = CType(Me.FindName("cmdDeleteUnusedClassifications"), Global.System.Windows.Controls.Button)
        Me.cmdChangeLibrary = CType(Me.FindName("cmdChangeLibrary"), Global.System.Windows.Controls.Button)
        Me.cmdPublishToTCMCostControl = CType(Me.FindName("cmdPublishToTCMCostControl"), Global.System.Windows.Controls.Button)
        Me.cmdPublishToOtherCostControl = CType(Me.FindName("cmdPublishToOtherCostControl"), Global.System.Windows.Controls.Button)
        Me.popupOtherPublishTargets = CType(Me.FindName("popupOtherPublishTargets"), Global.System.Windows.Controls.Primitives.Popup)
        Me.panAddOns = CType(Me.FindName("panAddOns"), Global.System.Windows.Controls.ItemsControl)
        Me.gridBudgetManagement = CType(Me.FindName("gridBudgetManagement"), Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid)
        Me.GridSplitter1 = CType(Me.FindName("GridSplitter1"), Global.Selranix.QuantityBrowser.AppMain.QBHorizontalGridSplitter)
        Me.tabCtrlBudgetLetterProperties = CType(Me.FindName("tabCtrlBudgetLetterProperties"), Global.System.Windows.Controls.TabControl)
        Me.tabCostItems = CType(Me.FindName("tabCostItems"), Global.System.Windows.Controls.TabItem)
        Me.gridBudgetCostItemComponents = CType(Me.FindName("gridBudgetCostItemComponents"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
        Me.gridBudgetCostItemResources = CType(Me.FindName("gridBudgetCostItemResources"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
        Me.tabMemo = CType(Me.FindName("tabMemo"), Global.System.Windows.Controls.TabItem)
        Me.txtMemo = CType(Me.FindName("txtMemo"), Global.Selranix.QuantityBrowser.AppMain.SBTextChangedTextBox)
        Me.gridSaveAddonDataConfirm = CType(Me.FindName("gridSaveAddonDataConfirm"), Global.System.Windows.Controls.Grid)
        Me.btnSaveAddonDataConfirmOK = CType(Me.FindName("btnSaveAddonDataConfirmOK"), Global.System.Windows.Controls.Button)
        Me.btnSaveAddonDataConfirmCancel = CType(Me.FindName("btnSaveAddonDataConfirmCancel"), Global.System.Windows.Controls.Button)
        Me.winReportParameterSelection = CType(Me.FindName("winReportParameterSelection"), Global.Selranix.QuantityBrowser.AppMain.winReportParameterSelection)
        Me.winReportViewerAR12 = CType(Me.FindName("winReportViewerAR12"), Global.Selranix.QuantityBrowser.AppMain.winReportViewerAR12)
    End Sub
End Class
