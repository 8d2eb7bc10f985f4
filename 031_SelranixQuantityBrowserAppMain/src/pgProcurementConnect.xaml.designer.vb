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
End Class
