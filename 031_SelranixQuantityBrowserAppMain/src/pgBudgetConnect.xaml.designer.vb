Partial Public Class pgBudgetConnect

    '''<summary>
    '''ctlConnectCostItems1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlConnectCostItems1 As Global.Selranix.QuantityBrowser.AppMain.ctlConnectCostItems
End Class
