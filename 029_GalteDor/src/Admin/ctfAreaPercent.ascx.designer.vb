Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctfAreaPercent

    '''<summary>
    '''CtlFormHeader1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader

    '''<summary>
    '''lblHeading2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblHelp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dgAreaPercent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dgAreaPercent As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''cmdSulje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdSulje As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
