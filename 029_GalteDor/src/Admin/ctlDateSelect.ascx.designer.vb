Option Strict On
Option Explicit On

Namespace Admin
Partial Public Class Migrated_ctlDateSelect
    Inherits ctlDateSelect

    '''<summary>
    '''txtDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDate As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''imbCal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbCal As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''Cal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Cal As Global.System.Web.UI.WebControls.Calendar
End Class
End Namespace
