Option Strict On
Option Explicit On

Imports Infragistics.Controls.Menus
Imports Infragistics.Controls.Grids
Imports Infragistics.Controls.Primitives
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Primitives

Partial Public Class ctlConnectCostItems
    Inherits System.Windows.Controls.UserControl

    Friend WithEvents ctrlRoot As Global.System.Windows.Controls.UserControl
    Friend WithEvents biIsLoading As Global.System.Windows.Controls.BusyIndicator
    Friend WithEvents borderPageBorder As Global.System.Windows.Controls.Border
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    Friend WithEvents ctlHeader1 As Global.Selranix.QuantityBrowser.AppMain.ctlHeader
    Friend WithEvents Accordion1 As Global.System.Windows.Controls.Accordion
    Friend WithEvents AccordionItem1 As Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem
    Friend WithEvents panButtons As Global.System.Windows.Controls.StackPanel
    Friend WithEvents cmdCopy As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdApplyRule As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents cmdShowUser As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    Friend WithEvents sepMoreActions As Global.Selranix.QuantityBrowser.AppMain.ctlSeparatorVertical
    Friend WithEvents grdMoreActions As Global.System.Windows.Controls.Grid
    Friend WithEvents cmdMoreActions As Global.System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents popupMoreActions As Global.System.Windows.Controls.Primitives.Popup
    Friend WithEvents panMoreActions As Global.System.Windows.Controls.StackPanel
    Friend WithEvents cmdShowTotalSums As Global.System.Windows.Controls.Button
    Friend WithEvents grd1 As Global.System.Windows.Controls.Grid
    Friend WithEvents lblCostItems As Global.System.Windows.Controls.Label
    Friend WithEvents GridSplitter1 As Global.Selranix.QuantityBrowser.AppMain.QBVerticalGridSplitter
    Friend WithEvents lblLettersHeader As Global.System.Windows.Controls.Label
    Friend WithEvents comboCostItems As Global.System.Windows.Controls.ComboBox
    Friend WithEvents comboCostItemTypes As Global.System.Windows.Controls.ComboBox
    Friend WithEvents gridCostItemsBE As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid
    Friend WithEvents gridCostItemsC As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid
    Friend WithEvents gridCostItemsCQ As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid
    Friend WithEvents gridCostItemsR As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid
    Friend WithEvents gridCostItemsRQ As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid
    Friend WithEvents gridLetters As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Controls/Production/ctlConnectCostItems.xaml", Global.System.UriKind.Relative))
            Me.ctrlRoot = CType(Me.FindName("ctrlRoot"), Global.System.Windows.Controls.UserControl)
            Me.biIsLoading = CType(Me.FindName("biIsLoading"), Global.System.Windows.Controls.BusyIndicator)
            Me.borderPageBorder = CType(Me.FindName("borderPageBorder"), Global.System.Windows.Controls.Border)
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
            Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
            Me.Accordion1 = CType(Me.FindName("Accordion1"), Global.System.Windows.Controls.Accordion)
            Me.AccordionItem1 = CType(Me.FindName("AccordionItem1"), Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem)
            Me.panButtons = CType(Me.FindName("panButtons"), Global.System.Windows.Controls.StackPanel)
            Me.cmdCopy = CType(Me.FindName("cmdCopy"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdApplyRule = CType(Me.FindName("cmdApplyRule"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdShowUser = CType(Me.FindName("cmdShowUser"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.sepMoreActions = CType(Me.FindName("sepMoreActions"), Global.Selranix.QuantityBrowser.AppMain.ctlSeparatorVertical)
            Me.grdMoreActions = CType(Me.FindName("grdMoreActions"), Global.System.Windows.Controls.Grid)
            Me.cmdMoreActions = CType(Me.FindName("cmdMoreActions"), Global.System.Windows.Controls.Primitives.ToggleButton)
            Me.popupMoreActions = CType(Me.FindName("popupMoreActions"), Global.System.Windows.Controls.Primitives.Popup)
            Me.panMoreActions = CType(Me.FindName("panMoreActions"), Global.System.Windows.Controls.StackPanel)
            Me.cmdShowTotalSums = CType(Me.FindName("cmdShowTotalSums"), Global.System.Windows.Controls.Button)
            Me.grd1 = CType(Me.FindName("grd1"), Global.System.Windows.Controls.Grid)
            Me.lblCostItems = CType(Me.FindName("lblCostItems"), Global.System.Windows.Controls.Label)
            Me.GridSplitter1 = CType(Me.FindName("GridSplitter1"), Global.Selranix.QuantityBrowser.AppMain.QBVerticalGridSplitter)
            Me.lblLettersHeader = CType(Me.FindName("lblLettersHeader"), Global.System.Windows.Controls.Label)
            Me.comboCostItems = CType(Me.FindName("comboCostItems"), Global.System.Windows.Controls.ComboBox)
            Me.comboCostItemTypes = CType(Me.FindName("comboCostItemTypes"), Global.System.Windows.Controls.ComboBox)
            Me.gridCostItemsBE = CType(Me.FindName("gridCostItemsBE"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid)
            Me.gridCostItemsC = CType(Me.FindName("gridCostItemsC"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid)
            Me.gridCostItemsCQ = CType(Me.FindName("gridCostItemsCQ"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid)
            Me.gridCostItemsR = CType(Me.FindName("gridCostItemsR"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid)
            Me.gridCostItemsRQ = CType(Me.FindName("gridCostItemsRQ"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemConnectionsXamGrid)
            Me.gridLetters = CType(Me.FindName("gridLetters"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        End If
    End Sub
End Class
