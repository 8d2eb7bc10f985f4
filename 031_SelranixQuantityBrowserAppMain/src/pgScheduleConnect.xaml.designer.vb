<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgScheduleConnectPage

    '''<summary>
    '''ctlConnectCostItems1 control.
    '''</summary>
    Friend WithEvents ctlConnectCostItems1 As Global.Selranix.QuantityBrowser.AppMain.ctlConnectCostItems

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgScheduleConnect.xaml", Global.System.UriKind.Relative))
        Me.ctlConnectCostItems1 = CType(Me.FindName("ctlConnectCostItems1"), Global.Selranix.QuantityBrowser.AppMain.ctlConnectCostItems)
    End Sub
End Class
