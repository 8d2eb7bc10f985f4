<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProcurementUpkeep
    Inherits QBPage
    
    
    #Region "XAML-zuweisten Felder"

    Friend WithEvents root As Selranix.QuantityBrowser.AppMain.QBPage
    Friend WithEvents busyIndicator As System.Windows.Controls.BusyIndicator
    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid
    Friend WithEvents grdPageBG As System.Windows.Controls.Grid
    Friend WithEvents grdTop As System.Windows.Controls.Grid
    Friend WithEvents comboSettings As System.Windows.Controls.ComboBox
    Friend WithEvents cmdMoreActions As System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents popupMoreActionsProcurementType As System.Windows.Controls.Primitives.Popup
    Friend WithEvents panMoreActionsProcurementType As System.Windows.Controls.StackPanel
    Friend WithEvents cmdAddProcurementType As System.Windows.Controls.Button
    Friend WithEvents cmdDeleteProcurementType As System.Windows.Controls.Button
    Friend WithEvents cmdEditProcurementType As System.Windows.Controls.Button
    Friend WithEvents popupMoreActionsResponsibilityTitle As System.Windows.Controls.Primitives.Popup
    Friend WithEvents panMoreActionsResponsibilityTitle As System.Windows.Controls.StackPanel
    Friend WithEvents cmdAddResponsibilityTitle As System.Windows.Controls.Button
    Friend WithEvents cmdDeleteResponsibilityTitle As System.Windows.Controls.Button
    Friend WithEvents cmdEditResponsibilityTitle As System.Windows.Controls.Button
    Friend WithEvents ctlSeparator2 As Selranix.QuantityBrowser.AppMain.ctlSeparator
    Friend WithEvents gridProcurementTypes As Selranix.QuantityBrowser.AppMain.QBXamGrid
    Friend WithEvents gridResponsibilityTitles As Selranix.QuantityBrowser.AppMain.QBXamGrid

    #End Region

    Private _contentLoaded As Boolean

    ''' <summary>
    ''' InitializeComponent
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        System.Windows.Application.LoadComponent(Me, New System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/Production/pgProcurement"& _ 
                "Upkeep.xaml",System.UriKind.Relative))
        Me.root = CType(Me.FindName("root"),Selranix.QuantityBrowser.AppMain.QBPage)
        Me.busyIndicator = CType(Me.FindName("busyIndicator"),System.Windows.Controls.BusyIndicator)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"),System.Windows.Controls.Grid)
        Me.grdPageBG = CType(Me.FindName("grdPageBG"),System.Windows.Controls.Grid)
        Me.grdTop = CType(Me.FindName("grdTop"),System.Windows.Controls.Grid)
        Me.comboSettings = CType(Me.FindName("comboSettings"),System.Windows.Controls.ComboBox)
        Me.cmdMoreActions = CType(Me.FindName("cmdMoreActions"),System.Windows.Controls.Primitives.ToggleButton)
        Me.popupMoreActionsProcurementType = CType(Me.FindName("popupMoreActionsProcurementType"),System.Windows.Controls.Primitives.Popup)
        Me.panMoreActionsProcurementType = CType(Me.FindName("panMoreActionsProcurementType"),System.Windows.Controls.StackPanel)
        Me.cmdAddProcurementType = CType(Me.FindName("cmdAddProcurementType"),System.Windows.Controls.Button)
        Me.cmdDeleteProcurementType = CType(Me.FindName("cmdDeleteProcurementType"),System.Windows.Controls.Button)
        Me.cmdEditProcurementType = CType(Me.FindName("cmdEditProcurementType"),System.Windows.Controls.Button)
        Me.popupMoreActionsResponsibilityTitle = CType(Me.FindName("popupMoreActionsResponsibilityTitle"),System.Windows.Controls.Primitives.Popup)
        Me.panMoreActionsResponsibilityTitle = CType(Me.FindName("panMoreActionsResponsibilityTitle"),System.Windows.Controls.StackPanel)
        Me.cmdAddResponsibilityTitle = CType(Me.FindName("cmdAddResponsibilityTitle"),System.Windows.Controls.Button)
        Me.cmdDeleteResponsibilityTitle = CType(Me.FindName("cmdDeleteResponsibilityTitle"),System.Windows.Controls.Button)
        Me.cmdEditResponsibilityTitle = CType(Me.FindName("cmdEditResponsibilityTitle"),System.Windows.Controls.Button)
        Me.ctlSeparator2 = CType(Me.FindName("ctlSeparator2"),Selranix.QuantityBrowser.AppMain.ctlSeparator)
        Me.gridProcurementTypes = CType(Me.FindName("gridProcurementTypes"),Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.gridResponsibilityTitles = CType(Me.FindName("gridResponsibilityTitles"),Selranix.QuantityBrowser.AppMain.QBXamGrid)
    End Sub
End Class
