<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class winReportViewer
    Inherits Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid
    
    '''<summary>
    '''rptViewer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents rptViewer As Infragistics.Controls.Reports.XamReportViewer

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Windows/winReportViewer.xaml", System.UriKind.Relative))
            Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), System.Windows.Controls.Grid)
            Me.rptViewer = CType(Me.FindName("rptViewer"), Infragistics.Controls.Reports.XamReportViewer)
        End If
    End Sub
End Class
