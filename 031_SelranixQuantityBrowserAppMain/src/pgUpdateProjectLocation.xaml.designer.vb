<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgUpdateProjectLocation

    '''<summary>
    '''root control.
    '''</summary>
    Friend WithEvents root As Global.Selranix.QuantityBrowser.AppMain.QBPage

    '''<summary>
    '''biIsLoading control.
    '''</summary>
    Friend WithEvents biIsLoading As Global.System.Windows.Controls.BusyIndicator

    '''<summary>
    '''borderPageBorder control.
    '''</summary>
    Friend WithEvents borderPageBorder As Global.System.Windows.Controls.Border

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''ctlHeader1 control.
    '''</summary>
    Friend WithEvents ctlHeader1 As Global.Selranix.QuantityBrowser.AppMain.ctlHeader

    '''<summary>
    '''gridLocations control.
    '''</summary>
    Friend WithEvents gridLocations As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''cmdUp control.
    '''</summary>
    Friend WithEvents cmdUp As Global.Selranix.QuantityBrowser.AppMain.HoldImageButton

    '''<summary>
    '''cmdDown control.
    '''</summary>
    Friend WithEvents cmdDown As Global.Selranix.QuantityBrowser.AppMain.HoldImageButton

    '''<summary>
    '''cmdSave control.
    '''</summary>
    Friend WithEvents cmdSave As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgUpdateProjectLocation.xaml", Global.System.UriKind.Relative))
        Me.root = CType(Me.FindName("root"), Global.Selranix.QuantityBrowser.AppMain.QBPage)
        Me.biIsLoading = CType(Me.FindName("biIsLoading"), Global.System.Windows.Controls.BusyIndicator)
        Me.borderPageBorder = CType(Me.FindName("borderPageBorder"), Global.System.Windows.Controls.Border)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
        Me.gridLocations = CType(Me.FindName("gridLocations"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.cmdUp = CType(Me.FindName("cmdUp"), Global.Selranix.QuantityBrowser.AppMain.HoldImageButton)
        Me.cmdDown = CType(Me.FindName("cmdDown"), Global.Selranix.QuantityBrowser.AppMain.HoldImageButton)
        Me.cmdSave = CType(Me.FindName("cmdSave"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdCancel = CType(Me.FindName("cmdCancel"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
