Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgOtherManagement
    Inherits Selranix.QuantityBrowser.AppMain.QBPage
    
    '''<summary>
    '''root control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents root As Global.Selranix.QuantityBrowser.AppMain.QBPage
    
    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''ctlHeader1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlHeader1 As Global.Selranix.QuantityBrowser.AppMain.ctlHeader
    
    '''<summary>
    '''cmdAdd control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdAdd As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdDelete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdDelete As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdConnect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdConnect As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdUpdateLocations control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdUpdateLocations As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''gridManagement control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents gridManagement As Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid
    
    '''<summary>
    '''tabCtrlScheduleLetterProperties control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tabCtrlScheduleLetterProperties As Global.System.Windows.Controls.TabControl
    
    '''<summary>
    '''gridCostItems control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents gridCostItems As Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid
    
    '''<summary>
    '''cmdAddConnect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdAddConnect As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdDeleteConnect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdDeleteConnect As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''tabWorkGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tabWorkGroup As Global.System.Windows.Controls.TabItem
    
    '''<summary>
    '''gridWorkingGroupResources control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents gridWorkingGroupResources As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid
    
    '''<summary>
    '''cmdAddWorkGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdAddWorkGroup As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdDeleteWorkGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdDeleteWorkGroup As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
End Class
