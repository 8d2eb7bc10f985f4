<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProject
    Inherits Global.Selranix.QuantityBrowser.AppMain.QBPage

    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    Friend WithEvents panButtons As Global.System.Windows.Controls.StackPanel

    Friend WithEvents myStoryboard2 As Global.System.Windows.Media.Animation.Storyboard

    Friend WithEvents myDoubleAnimation4 As Global.System.Windows.Media.Animation.DoubleAnimation

    Friend WithEvents myDoubleAnimation5 As Global.System.Windows.Media.Animation.DoubleAnimation

    Friend WithEvents myDoubleAnimation6 As Global.System.Windows.Media.Animation.DoubleAnimation

    Friend WithEvents myDoubleAnimation7 As Global.System.Windows.Media.Animation.DoubleAnimation

    Friend WithEvents cmdElements As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    Friend WithEvents cmdComponents As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    Friend WithEvents cmdResources As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    Friend WithEvents cmdUsers As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    Friend WithEvents Slider1 As Global.System.Windows.Controls.Slider

    Private _contentLoaded As Boolean

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/QB/pgProject.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.panButtons = CType(Me.FindName("panButtons"), Global.System.Windows.Controls.StackPanel)
        Me.myStoryboard2 = CType(Me.FindName("myStoryboard2"), Global.System.Windows.Media.Animation.Storyboard)
        Me.myDoubleAnimation4 = CType(Me.FindName("myDoubleAnimation4"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation5 = CType(Me.FindName("myDoubleAnimation5"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation6 = CType(Me.FindName("myDoubleAnimation6"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.myDoubleAnimation7 = CType(Me.FindName("myDoubleAnimation7"), Global.System.Windows.Media.Animation.DoubleAnimation)
        Me.cmdElements = CType(Me.FindName("cmdElements"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdComponents = CType(Me.FindName("cmdComponents"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdResources = CType(Me.FindName("cmdResources"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdUsers = CType(Me.FindName("cmdUsers"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.Slider1 = CType(Me.FindName("Slider1"), Global.System.Windows.Controls.Slider)
    End Sub
End Class
