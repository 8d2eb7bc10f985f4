<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ErrorWindow

    '''<summary>
    '''IntroductoryText control.
    '''</summary>
    Friend WithEvents IntroductoryText As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''ErrorTextBox control.
    '''</summary>
    Friend WithEvents ErrorTextBox As Global.System.Windows.Controls.TextBox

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/ErrorWindow.xaml", Global.System.UriKind.Relative))
        Me.IntroductoryText = CType(Me.FindName("IntroductoryText"), Global.System.Windows.Controls.TextBlock)
        Me.ErrorTextBox = CType(Me.FindName("ErrorTextBox"), Global.System.Windows.Controls.TextBox)
        Me.OKButton = CType(Me.FindName("OKButton"), Global.System.Windows.Controls.Button)
    End Sub
End Class
