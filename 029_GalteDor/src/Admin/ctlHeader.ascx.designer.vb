Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctlHeader

    '''<summary>
    '''lblPaasivuSulku1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPaasivuSulku1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lnbPaasivu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbPaasivu As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lblPaasivuSulku2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblPaasivuSulku2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblRyhmasivuSulku1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRyhmasivuSulku1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lnbRyhmaSivu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbRyhmaSivu As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lblRyhmasivuSulku2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblRyhmasivuSulku2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblAlaRyhmasivuSulku1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAlaRyhmasivuSulku1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lnbAlaRyhmaSivu control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbAlaRyhmaSivu As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lblAlaRyhmasivuSulku2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAlaRyhmasivuSulku2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''imbLogo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbLogo As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''lnbCommon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbCommon As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnbCost control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbCost As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''tdProduction control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdProduction As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''lnbProduction control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbProduction As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''lnbInformation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnbInformation As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''CtlMenu1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CtlMenu1 As Global.GalteDor.Admin.ctlMenu

    '''<summary>
    '''imbHelp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbHelp As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''imbLogout control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imbLogout As Global.System.Web.UI.WebControls.ImageButton
End Class
End Namespace
