Option Strict On
Option Explicit On

Partial Public Class ctfWorkingGroup

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents CtlFormHeader1 As Admin.ctlFormHeader

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents lblLibrary As Global.System.Web.UI.WebControls.Label

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents ddlLibrary As Global.System.Web.UI.WebControls.DropDownList

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents lblValiOtsikko As Global.System.Web.UI.WebControls.Label

    '''-------------------------------------------------------------------------------
    ''' Auto-generated field.
    ''' To modify move field declaration from designer file to code-behind file.
    '''-------------------------------------------------------------------------------
    Protected WithEvents dgMain As Global.System.Web.UI.WebControls.DataGrid
End Class
