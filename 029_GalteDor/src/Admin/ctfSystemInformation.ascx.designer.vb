Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctfSystemInformation

    '''<summary>
    '''CtlFormHeader1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblCommon As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblVersion As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblVersionInfo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDatabaseServer As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblServer As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDatabase As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDB As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tblProgramLicense As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblProgramLicense As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblExpressHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblExpress As Global.System.Web.UI.WebControls.Label
    Protected WithEvents trBrowser As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblQBrowserHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblQBrowser As Global.System.Web.UI.WebControls.Label
    Protected WithEvents trProduction As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblProductionHeading As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblProduction As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
