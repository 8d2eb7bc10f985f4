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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgOtherManagement.xaml", Global.System.UriKind.Relative))
        Me.root = CType(Me.FindName("root"), Global.Selranix.QuantityBrowser.AppMain.QBPage)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
        Me.cmdAdd = CType(Me.FindName("cmdAdd"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdDelete = CType(Me.FindName("cmdDelete"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdConnect = CType(Me.FindName("cmdConnect"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdUpdateLocations = CType(Me.FindName("cmdUpdateLocations"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.gridManagement = CType(Me.FindName("gridManagement"), Global.Selranix.QuantityBrowser.AppMain.ProdManagementXamGrid)
        Me.tabCtrlScheduleLetterProperties = CType(Me.FindName("tabCtrlScheduleLetterProperties"), Global.System.Windows.Controls.TabControl)
        Me.gridCostItems = CType(Me.FindName("gridCostItems"), Global.Selranix.QuantityBrowser.AppMain.ProdCostItemXamGrid)
        Me.cmdAddConnect = CType(Me.FindName("cmdAddConnect"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdDeleteConnect = CType(Me.FindName("cmdDeleteConnect"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.tabWorkGroup = CType(Me.FindName("tabWorkGroup"), Global.System.Windows.Controls.TabItem)
        Me.gridWorkingGroupResources = CType(Me.FindName("gridWorkingGroupResources"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.cmdAddWorkGroup = CType(Me.FindName("cmdAddWorkGroup"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdDeleteWorkGroup = CType(Me.FindName("cmdDeleteWorkGroup"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
