<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProjectLocationSnapshotChanged

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''cmdShowSaveFileDialog control.
    '''</summary>
    Friend WithEvents cmdShowSaveFileDialog As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdSave control.
    '''</summary>
    Friend WithEvents cmdSave As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdContinue control.
    '''</summary>
    Friend WithEvents cmdContinue As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdCancel control.
    '''</summary>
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgProjectLocationSnapshotChanged.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.cmdShowSaveFileDialog = CType(Me.FindName("cmdShowSaveFileDialog"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdSave = CType(Me.FindName("cmdSave"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdContinue = CType(Me.FindName("cmdContinue"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdCancel = CType(Me.FindName("cmdCancel"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
