Partial Public Class ctfEditLetter

    '''<summary>
    '''CtlFormHeader1-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Admin.ctlFormHeader

    '''<summary>
    '''tblHeader-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lblHeading2-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblCode-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents lblCode As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtCode-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents txtCode As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblDefinition-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents lblDefinition As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtDefinition-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents txtDefinition As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblUnit-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents lblUnit As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtUnit-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents txtUnit As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cmdSaveNew-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents cmdSaveNew As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdSave-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdCancel-kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muokkaa kenttäilmoitustiedoston sijaan kenttäilmoituksen kooditiedostoa
    '''siirtämällä kentän ilmoitus kooditiedostoon.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
