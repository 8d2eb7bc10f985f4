<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class winWarning
    Inherits Global.System.Windows.Controls.ChildWindow
    
    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Button1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents Button1 As Global.System.Windows.Controls.Button

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Windows/winWarning.xaml", System.UriKind.Relative))
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
            Me.Button1 = CType(Me.FindName("Button1"), Global.System.Windows.Controls.Button)
        End If
    End Sub
End Class
