<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class winReportParameterSelection
    Inherits Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''winReportViewerroot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents winReportViewerroot As Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''busyIndicator1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents busyIndicator1 As Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator
    
    '''<summary>
    '''winReportViewerLayoutRoot control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents winReportViewerLayoutRoot As System.Windows.Controls.Grid
    
    '''<summary>
    '''ctlReportParameterInput control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlReportParameterInput As Global.Selranix.QuantityBrowser.AppMain.ctlReportParameterInput

    Private _contentLoaded As Boolean

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If Not _contentLoaded Then
            _contentLoaded = True
            Global.System.Windows.Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Windows/winReportParameterSelection.xaml", System.UriKind.Relative))
            Me.winReportViewerroot = CType(Me.FindName("winReportViewerroot"), Infragistics.Controls.Interactions.XamDialogWindow)
            Me.busyIndicator1 = CType(Me.FindName("busyIndicator1"), Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator)
            Me.winReportViewerLayoutRoot = CType(Me.FindName("winReportViewerLayoutRoot"), System.Windows.Controls.Grid)
            Me.ctlReportParameterInput = CType(Me.FindName("ctlReportParameterInput"), Global.Selranix.QuantityBrowser.AppMain.ctlReportParameterInput)
        End If
    End Sub
End Class
