Namespace Admin
Partial Public Class ctfUserRights
    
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
    '''lblOikeudet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblOikeudet As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''tblRoolit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblRoolit As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''lblAdmin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAdmin As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''chkYllapitaja control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkYllapitaja As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''lblITLAdmin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblITLAdmin As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''chkYPHYllapitaja control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkYPHYllapitaja As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''lblHankkeet control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHankkeet As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''tdOhje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tdOhje As Global.System.Web.UI.HtmlControls.HtmlTableCell
    
    '''<summary>
    '''dgProjectGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dgProjectGroup As Global.System.Web.UI.WebControls.DataGrid
    
    '''<summary>
    '''cmdSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''cmdCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''SmartScroller1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SmartScroller1 As Global.NorleRia.Scrolling.SmartScroller
End Class
End Namespace
