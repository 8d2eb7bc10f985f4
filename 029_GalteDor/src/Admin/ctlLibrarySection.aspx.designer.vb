Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctlLibrarySection

    '''<summary>
    '''tblTree-säätö.
    '''</summary>
    '''<remarks>
    '''Automatic-generated property.
    '''</remarks>
    Protected WithEvents tblTree As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
End Namespace
