<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class winReportViewerAR8

    '''<summary>
    '''winReportViewerRoot control.
    '''</summary>
    Friend WithEvents winReportViewerRoot As Global.Infragistics.Controls.Interactions.XamDialogWindow

    '''<summary>
    '''winReportViewerLayoutRoot control.
    '''</summary>
    Friend WithEvents winReportViewerLayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''rptViewer control.
    '''</summary>
    Friend WithEvents rptViewer As Global.GrapeCity.ActiveReports.Viewer

    '''<summary>
    '''comExportOptions control.
    '''</summary>
    Friend WithEvents comExportOptions As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''btnExport control.
    '''</summary>
    Friend WithEvents btnExport As Global.System.Windows.Controls.Button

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/winReportViewerAR8.xaml", Global.System.UriKind.Relative))
        Me.winReportViewerRoot = CType(Me.FindName("winReportViewerRoot"), Global.Infragistics.Controls.Interactions.XamDialogWindow)
        Me.winReportViewerLayoutRoot = CType(Me.FindName("winReportViewerLayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.rptViewer = CType(Me.FindName("rptViewer"), Global.GrapeCity.ActiveReports.Viewer)
        Me.comExportOptions = CType(Me.FindName("comExportOptions"), Global.System.Windows.Controls.ComboBox)
        Me.btnExport = CType(Me.FindName("btnExport"), Global.System.Windows.Controls.Button)
    End Sub
End Class
