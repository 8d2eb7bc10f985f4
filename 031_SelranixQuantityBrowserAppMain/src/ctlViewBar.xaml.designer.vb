<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlViewBar
    Inherits Global.System.Windows.Controls.UserControl

    '''<summary>
    '''ctlViewBarRoot control.
    '''</summary>
    Friend WithEvents ctlViewBarRoot As Global.System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''Accordion1 control.
    '''</summary>
    Friend WithEvents Accordion1 As Global.System.Windows.Controls.Accordion

    '''<summary>
    '''AccordionItem1 control.
    '''</summary>
    Friend WithEvents AccordionItem1 As Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem

    '''<summary>
    '''cmdCopy control.
    '''</summary>
    Friend WithEvents cmdCopy As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdCopyWithHeaders control.
    '''</summary>
    Friend WithEvents cmdCopyWithHeaders As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdEditView control.
    '''</summary>
    Friend WithEvents cmdEditView As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdUnhideAll control.
    '''</summary>
    Friend WithEvents cmdUnhideAll As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdHideRows control.
    '''</summary>
    Friend WithEvents cmdHideRows As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdHideColumns control.
    '''</summary>
    Friend WithEvents cmdHideColumns As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmbViews control.
    '''</summary>
    Friend WithEvents cmbViews As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''mainGrid control.
    '''</summary>
    Friend WithEvents mainGrid As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''menuItemCopyWithHeaders control.
    '''</summary>
    Friend WithEvents menuItemCopyWithHeaders As Global.Infragistics.Controls.Menus.XamMenuItem

    '''<summary>
    '''menuItemCopy control.
    '''</summary>
    Friend WithEvents menuItemCopy As Global.Infragistics.Controls.Menus.XamMenuItem

    '''<summary>
    '''menuItemEditView control.
    '''</summary>
    Friend WithEvents menuItemEditView As Global.Infragistics.Controls.Menus.XamMenuItem

    '''<summary>
    '''menuItemUnhide control.
    '''</summary>
    Friend WithEvents menuItemUnhide As Global.Infragistics.Controls.Menus.XamMenuItem

    '''<summary>
    '''menuItemHideRows control.
    '''</summary>
    Friend WithEvents menuItemHideRows As Global.Infragistics.Controls.Menus.XamMenuItem

    '''<summary>
    '''menuItemHideColumns control.
    '''</summary>
    Friend WithEvents menuItemHideColumns As Global.Infragistics.Controls.Menus.XamMenuItem

    Private _contentLoaded As Boolean

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Controls/QB/ctlViewBar.xaml", Global.System.UriKind.Relative))
            Me.ctlViewBarRoot = CType(Me.FindName("ctlViewBarRoot"), Global.System.Windows.Controls.UserControl)
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
            Me.Accordion1 = CType(Me.FindName("Accordion1"), Global.System.Windows.Controls.Accordion)
            Me.AccordionItem1 = CType(Me.FindName("AccordionItem1"), Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem)
            Me.cmdCopy = CType(Me.FindName("cmdCopy"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdCopyWithHeaders = CType(Me.FindName("cmdCopyWithHeaders"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdEditView = CType(Me.FindName("cmdEditView"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdUnhideAll = CType(Me.FindName("cmdUnhideAll"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdHideRows = CType(Me.FindName("cmdHideRows"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmdHideColumns = CType(Me.FindName("cmdHideColumns"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
            Me.cmbViews = CType(Me.FindName("cmbViews"), Global.System.Windows.Controls.ComboBox)
            Me.mainGrid = CType(Me.FindName("mainGrid"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
            Me.menuItemCopyWithHeaders = CType(Me.FindName("menuItemCopyWithHeaders"), Global.Infragistics.Controls.Menus.XamMenuItem)
            Me.menuItemCopy = CType(Me.FindName("menuItemCopy"), Global.Infragistics.Controls.Menus.XamMenuItem)
            Me.menuItemEditView = CType(Me.FindName("menuItemEditView"), Global.Infragistics.Controls.Menus.XamMenuItem)
            Me.menuItemUnhide = CType(Me.FindName("menuItemUnhide"), Global.Infragistics.Controls.Menus.XamMenuItem)
            Me.menuItemHideRows = CType(Me.FindName("menuItemHideRows"), Global.Infragistics.Controls.Menus.XamMenuItem)
            Me.menuItemHideColumns = CType(Me.FindName("menuItemHideColumns"), Global.Infragistics.Controls.Menus.XamMenuItem)
        End If
    End Sub
End Class
