Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgCopyLetterConnections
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
    '''biIsLoading control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents biIsLoading As Global.System.Windows.Controls.BusyIndicator
    
    '''<summary>
    '''borderPageBorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents borderPageBorder As Global.System.Windows.Controls.Border
    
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
    '''gridProjects control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents gridProjects As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''rdbYes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents rdbYes As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''rdbNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents rdbNo As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''ctlSeparator2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlSeparator2 As Global.Selranix.QuantityBrowser.AppMain.ctlSeparator

    '''<summary>
    '''cmdCopyToUnassigned control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdCopyToUnassigned As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdCopyToAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdCopyToAll As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgCopyLetterConnections.xaml", Global.System.UriKind.Relative))
        Me.root = CType(Me.FindName("root"), Global.Selranix.QuantityBrowser.AppMain.QBPage)
        Me.biIsLoading = CType(Me.FindName("biIsLoading"), Global.System.Windows.Controls.BusyIndicator)
        Me.borderPageBorder = CType(Me.FindName("borderPageBorder"), Global.System.Windows.Controls.Border)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
        Me.gridProjects = CType(Me.FindName("gridProjects"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.rdbYes = CType(Me.FindName("rdbYes"), Global.System.Windows.Controls.RadioButton)
        Me.rdbNo = CType(Me.FindName("rdbNo"), Global.System.Windows.Controls.RadioButton)
        Me.ctlSeparator2 = CType(Me.FindName("ctlSeparator2"), Global.Selranix.QuantityBrowser.AppMain.ctlSeparator)
        Me.cmdCopyToUnassigned = CType(Me.FindName("cmdCopyToUnassigned"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdCopyToAll = CType(Me.FindName("cmdCopyToAll"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
