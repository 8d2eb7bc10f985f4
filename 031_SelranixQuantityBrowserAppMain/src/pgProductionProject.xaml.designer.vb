<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProductionProject

    '''<summary>
    '''biIsLoading control.
    '''</summary>
    Friend WithEvents biIsLoading As Global.Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''ctlHeader1 control.
    '''</summary>
    Friend WithEvents ctlHeader1 As Global.Selranix.QuantityBrowser.AppMain.ctlHeader

    '''<summary>
    '''ctlProjectBasicInfo1 control.
    '''</summary>
    Friend WithEvents ctlProjectBasicInfo1 As Global.Selranix.QuantityBrowser.AppMain.ctlProjectBasicInfo

    '''<summary>
    '''ctlSeparator1 control.
    '''</summary>
    Friend WithEvents ctlSeparator1 As Global.Selranix.QuantityBrowser.AppMain.ctlSeparator

    '''<summary>
    '''panButtons control.
    '''</summary>
    Friend WithEvents panButtons As Global.System.Windows.Controls.StackPanel

    '''<summary>
    '''cmdSchedule control.
    '''</summary>
    Friend WithEvents cmdSchedule As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdProcurement control.
    '''</summary>
    Friend WithEvents cmdProcurement As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''cmdBudget control.
    '''</summary>
    Friend WithEvents cmdBudget As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''Slider1 control.
    '''</summary>
    Friend WithEvents Slider1 As Global.System.Windows.Controls.Slider

    '''<summary>
    '''myStoryboard2 control.
    '''</summary>
    Friend WithEvents myStoryboard2 As Global.System.Windows.Media.Animation.Storyboard

    '''<summary>
    '''myDoubleAnimation4 control.
    '''</summary>
    Friend WithEvents myDoubleAnimation4 As Global.System.Windows.Media.Animation.DoubleAnimation

    '''<summary>
    '''myDoubleAnimation5 control.
    '''</summary>
    Friend WithEvents myDoubleAnimation5 As Global.System.Windows.Media.Animation.DoubleAnimation

    '''<summary>
    '''myDoubleAnimation6 control.
    '''</summary>
    Friend WithEvents myDoubleAnimation6 As Global.System.Windows.Media.Animation.DoubleAnimation

    '''<summary>
    '''myDoubleAnimation7 control.
    '''</summary>
    Friend WithEvents myDoubleAnimation7 As Global.System.Windows.Media.Animation.DoubleAnimation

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgProductionProject.xaml", Global.System.UriKind.Relative))
        Me.biIsLoading = CType(Me.FindName("biIsLoading"), Global.Talnotec.Silverlight.ui.Toolkit.SBBusyIndicator)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.ctlHeader1 = CType(Me.FindName("ctlHeader1"), Global.Selranix.QuantityBrowser.AppMain.ctlHeader)
        Me.ctlProjectBasicInfo1 = CType(Me.FindName("ctlProjectBasicInfo1"), Global.Selranix.QuantityBrowser.AppMain.ctlProjectBasicInfo)
        Me.ctlSeparator1 = CType(Me.FindName("ctlSeparator1"), Global.Selranix.QuantityBrowser.AppMain.ctlSeparator)
        Me.panButtons = CType(Me.FindName("panButtons"), Global.System.Windows.Controls.StackPanel)
        Me.cmdSchedule = CType(Me.FindName("cmdSchedule"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdProcurement = CType(Me.FindName("cmdProcurement"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdBudget = CType(Me.FindName("cmdBudget"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.Slider1 = CType(Me.FindName("Slider1"), Global.System.Windows.Controls.Slider)
        Me.myStoryboard2 = CType(Me.FindName("myStoryboard2"), Global.System.Windows.Media.Animation.Storyboard)
        Me.myDoubleAnimation4 = CType(Me.FindName("myDoubleAnimation4"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation5 = CType(Me.FindName("myDoubleAnimation5"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation6 = CType(Me.FindName("myDoubleAnimation6"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation7 = CType(Me.FindName("myDoubleAnimation7"), Global.System.Windows.Media.Animation.DoubleAnimation)
    End Sub
End Class
