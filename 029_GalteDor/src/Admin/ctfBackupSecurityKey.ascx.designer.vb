Option Strict On
Option Explicit On

Namespace Admin

    Partial Public Class ctfBackupSecurityKey

        '''<summary>
        '''CtlFormHeader1 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader

        '''<summary>
        '''tblHeader control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable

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
        '''lblOldBackupSecurityKey control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lblOldBackupSecurityKey As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txtOld control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txtOld As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''lblBackupSecurityKey control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lblBackupSecurityKey As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txtBackupSecurityKey control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txtBackupSecurityKey As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''lblBackupSecurityKey2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lblBackupSecurityKey2 As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''txtBackupSecurityKey2 control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txtBackupSecurityKey2 As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''lnbSetBackupSecurityKey control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents lnbSetBackupSecurityKey As Global.System.Web.UI.WebControls.Button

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
