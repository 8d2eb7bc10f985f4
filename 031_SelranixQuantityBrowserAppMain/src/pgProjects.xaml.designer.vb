<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProjects

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''tabProjects control.
    '''</summary>
    Friend WithEvents tabProjects As Global.System.Windows.Controls.TabControl

    '''<summary>
    '''gridRecentProjects control.
    '''</summary>
    Friend WithEvents gridRecentProjects As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''gridAllProjects control.
    '''</summary>
    Friend WithEvents gridAllProjects As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''gridFinished control.
    '''</summary>
    Friend WithEvents gridFinished As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''cmdRemoveFinished control.
    '''</summary>
    Friend WithEvents cmdRemoveFinished As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgProjects.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.tabProjects = CType(Me.FindName("tabProjects"), Global.System.Windows.Controls.TabControl)
        Me.gridRecentProjects = CType(Me.FindName("gridRecentProjects"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.gridAllProjects = CType(Me.FindName("gridAllProjects"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.gridFinished = CType(Me.FindName("gridFinished"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.cmdRemoveFinished = CType(Me.FindName("cmdRemoveFinished"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
