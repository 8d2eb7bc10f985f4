<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class HelpWindow

    '''<summary>
    '''txtIntroductoryText control.
    '''</summary>
    Friend WithEvents txtIntroductoryText As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''txtHelpContent control.
    '''</summary>
    Friend WithEvents txtHelpContent As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''OKButton control.
    '''</summary>
    Friend WithEvents OKButton As Global.System.Windows.Controls.Button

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/HelpWindow.xaml", Global.System.UriKind.Relative))
        Me.txtIntroductoryText = CType(Me.FindName("txtIntroductoryText"), Global.System.Windows.Controls.TextBlock)
        Me.txtHelpContent = CType(Me.FindName("txtHelpContent"), Global.System.Windows.Controls.TextBlock)
        Me.OKButton = CType(Me.FindName("OKButton"), Global.System.Windows.Controls.Button)
    End Sub
End Class
