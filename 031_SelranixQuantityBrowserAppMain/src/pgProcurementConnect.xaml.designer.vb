Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Media.Animation


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgProcurementConnect
    Inherits Selranix.QuantityBrowser.AppMain.QBPage
    
    '''<summary>
    '''ctlConnectCostItems1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/pgProcurementConnect.xaml", Global.System.UriKind.Relative))
        Me.ctlConnectCostItems1 = CType(Me.FindName("ctlConnectCostItems1"), Global.Selranix.QuantityBrowser.AppMain.ctlConnectCostItems)
    End Sub
End Class
