Option Strict On
Option Explicit On

Namespace Admin
Partial Public Class ctfUpdateProjectReportHeaders

    '''<summary>
    '''CtlFormHeader1 -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader

    '''<summary>
    '''lblHeading2 -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblHelp -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblNimikkeisto -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents lblNimikkeisto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''ddlNimikkeisto -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents ddlNimikkeisto As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lblValiOtsikko -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents lblValiOtsikko As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dgProjects -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents dgProjects As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''cmdUpdate -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents cmdUpdate As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdCancel -kontrolli.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritys Designer-tiedostoon siirtääksesi kentän määrityksen piilokooditiedostosta.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
