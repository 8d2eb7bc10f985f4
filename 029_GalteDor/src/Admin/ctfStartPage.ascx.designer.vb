Namespace Admin
Partial Class ctfStartPage

    '''<summary>
    '''tblTools control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblTools As Global.System.Web.UI.HtmlControls.HtmlTable
End Class
End Namespace
