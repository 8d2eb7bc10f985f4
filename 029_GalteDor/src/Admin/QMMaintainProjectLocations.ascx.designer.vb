Namespace Admin
Partial Public Class ctfQMMaintainProjectLocations

    '''<summary>
    '''tblHeader-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lblHeading-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents lblHeading As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbCode-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents lbCode As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtCode-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents txtCode As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbDesc-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents lbDesc As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtDesc-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents txtDesc As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbMsg-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents lbMsg As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdConfirm-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents cmdConfirm As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdSave-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdCancel-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattinen luonti. Jos teet muutoksia niin siirrä ne tiedostoon Code-Behind.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
