<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class winReportViewerAR12
    Inherits Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''winReportViewerRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents winReportViewerRoot As Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''winReportViewerLayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents winReportViewerLayoutRoot As System.Windows.Controls.Grid
    
    '''<summary>
    '''rptViewer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents rptViewer As GrapeCity.ActiveReports.Viewer
    
    '''<summary>
    '''comExportOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents comExportOptions As System.Windows.Controls.ComboBox
    
    '''<summary>
    '''btnExport control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents btnExport As System.Windows.Controls.Button

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Windows/winReportViewerAR12.xaml", System.UriKind.Relative))
            Me.winReportViewerRoot = CType(Me.FindName("winReportViewerRoot"), Infragistics.Controls.Interactions.XamDialogWindow)
            Me.winReportViewerLayoutRoot = CType(Me.FindName("winReportViewerLayoutRoot"), System.Windows.Controls.Grid)
            Me.rptViewer = CType(Me.FindName("rptViewer"), GrapeCity.ActiveReports.Viewer)
            Me.comExportOptions = CType(Me.FindName("comExportOptions"), System.Windows.Controls.ComboBox)
            Me.btnExport = CType(Me.FindName("btnExport"), System.Windows.Controls.Button)
        End If
    End Sub
End Class
