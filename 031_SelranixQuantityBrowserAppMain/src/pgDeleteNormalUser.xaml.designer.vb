<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgDeleteNormalUser

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''txtUserID control.
    '''</summary>
    Friend WithEvents txtUserID As Global.Talnotec.Silverlight.ui.SBTextBox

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgDeleteNormalUser.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.txtUserID = CType(Me.FindName("txtUserID"), Global.Talnotec.Silverlight.ui.SBTextBox)
    End Sub
End Class
