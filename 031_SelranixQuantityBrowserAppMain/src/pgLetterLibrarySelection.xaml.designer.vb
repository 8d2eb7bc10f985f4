Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgLetterLibrarySelection
    Inherits Selranix.QuantityBrowser.AppMain.QBPage
    
    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''tabctrl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents tabctrl As Global.Selranix.QuantityBrowser.AppMain.SBTabControl
    
    '''<summary>
    '''ctlCreateLibrary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlCreateLibrary As Global.Selranix.QuantityBrowser.AppMain.ctlCreateLetterLibrary
    
    '''<summary>
    '''ctlChooseLibrary control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlChooseLibrary As Global.Selranix.QuantityBrowser.AppMain.ctlChooseLetterLibrary
    
    '''<summary>
    '''cmdSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdSave As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdCancel As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgLetterLibrarySelection.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.tabctrl = CType(Me.FindName("tabctrl"), Global.Selranix.QuantityBrowser.AppMain.SBTabControl)
        Me.ctlCreateLibrary = CType(Me.FindName("ctlCreateLibrary"), Global.Selranix.QuantityBrowser.AppMain.ctlCreateLetterLibrary)
        Me.ctlChooseLibrary = CType(Me.FindName("ctlChooseLibrary"), Global.Selranix.QuantityBrowser.AppMain.ctlChooseLetterLibrary)
        Me.cmdSave = CType(Me.FindName("cmdSave"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdCancel = CType(Me.FindName("cmdCancel"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
