Partial Public Class pgApplyLetterConnectRules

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
    '''grdPageBG control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents grdPageBG As Global.System.Windows.Controls.Grid

    '''<summary>
    '''grdTop control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents grdTop As Global.System.Windows.Controls.Grid

    '''<summary>
    '''comboProjects control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents comboProjects As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''cmdMoreActions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdMoreActions As Global.System.Windows.Controls.Primitives.ToggleButton

    '''<summary>
    '''popupMoreActions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents popupMoreActions As Global.System.Windows.Controls.Primitives.Popup

    '''<summary>
    '''panMoreActions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents panMoreActions As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''cmdMoveUp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdMoveUp As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdMoveDown control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdMoveDown As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdAddRule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdAddRule As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdInsertRule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdInsertRule As Global.System.Windows.Controls.Button

    '''<summary>
    '''cmdRemoveRule control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdRemoveRule As Global.System.Windows.Controls.Button

    '''<summary>
    '''ctlSeparator2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlSeparator2 As Global.Selranix.QuantityBrowser.AppMain.ctlSeparator

    '''<summary>
    '''gridRules control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents gridRules As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''ctlSeparator3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlSeparator3 As Global.Selranix.QuantityBrowser.AppMain.ctlSeparator

    '''<summary>
    '''panButtons control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents panButtons As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''cmdAppluToUnassigned control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdAppluToUnassigned As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdApplyToAll control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdApplyToAll As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgApplyLetterConnectRules.xaml", Global.System.UriKind.Relative))
        Me.root = CType(Me.FindName("root"), Global.Selranix.QuantityBrowser.AppMain.QBPage)
        Me.biIsLoading = CType(Me.FindName("biIsLoading"), Global.System.Windows.Controls.BusyIndicator)
        Me.borderPageBorder = CType(Me.FindName("borderPageBorder"), Global.System.Windows.Controls.Border)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
        Me.grdPageBG = CType(Me.FindName("grdPageBG"), Global.System.Windows.Controls.Grid)
        Me.grdTop = CType(Me.FindName("grdTop"), Global.System.Windows.Controls.Grid)
        Me.comboProjects = CType(Me.FindName("comboProjects"), Global.System.Windows.Controls.ComboBox)
        Me.cmdMoreActions = CType(Me.FindName("cmdMoreActions"), Global.System.Windows.Controls.Primitives.ToggleButton)
        Me.popupMoreActions = CType(Me.FindName("popupMoreActions"), Global.System.Windows.Controls.Primitives.Popup)
        Me.panMoreActions = CType(Me.FindName("panMoreActions"), Global.System.Windows.Controls.StackPanel)
        Me.cmdMoveUp = CType(Me.FindName("cmdMoveUp"), Global.System.Windows.Controls.Button)
        Me.cmdMoveDown = CType(Me.FindName("cmdMoveDown"), Global.System.Windows.Controls.Button)
        Me.cmdAddRule = CType(Me.FindName("cmdAddRule"), Global.System.Windows.Controls.Button)
        Me.cmdInsertRule = CType(Me.FindName("cmdInsertRule"), Global.System.Windows.Controls.Button)
        Me.cmdRemoveRule = CType(Me.FindName("cmdRemoveRule"), Global.System.Windows.Controls.Button)
        Me.ctlSeparator2 = CType(Me.FindName("ctlSeparator2"), Global.Selranix.QuantityBrowser.AppMain.ctlSeparator)
        Me.gridRules = CType(Me.FindName("gridRules"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.ctlSeparator3 = CType(Me.FindName("ctlSeparator3"), Global.Selranix.QuantityBrowser.AppMain.ctlSeparator)
        Me.panButtons = CType(Me.FindName("panButtons"), Global.System.Windows.Controls.StackPanel)
        Me.cmdAppluToUnassigned = CType(Me.FindName("cmdAppluToUnassigned"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdApplyToAll = CType(Me.FindName("cmdApplyToAll"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
