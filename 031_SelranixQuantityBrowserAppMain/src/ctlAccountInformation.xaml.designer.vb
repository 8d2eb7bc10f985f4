<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlAccountInformation

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''txtPW control.
    '''</summary>
    Friend WithEvents txtPW As Global.Talnotec.Silverlight.ui.SBTextBox

    '''<summary>
    '''chkAccountExpires control.
    '''</summary>
    Friend WithEvents chkAccountExpires As Global.System.Windows.Controls.CheckBox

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/ctlAccountInformation.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.txtPW = CType(Me.FindName("txtPW"), Global.Talnotec.Silverlight.ui.SBTextBox)
        Me.chkAccountExpires = CType(Me.FindName("chkAccountExpires"), Global.System.Windows.Controls.CheckBox)
    End Sub
End Class
