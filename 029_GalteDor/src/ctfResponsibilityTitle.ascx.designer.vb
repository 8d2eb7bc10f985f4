Option Strict On
Option Explicit On


Partial Public Class ctfResponsibilityTitle
    
    '''<summary>
    '''CtlFormHeader1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader
    
    '''<summary>
    '''lblHeading2-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Label1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lnbAdd-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents lnbAdd As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''Label2-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblHelp-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lblLibrary-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents lblLibrary As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''ddlLibrary-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents ddlLibrary As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''lblValiOtsikko-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents lblValiOtsikko As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''dgMain-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattinen generoitu kenttämuuttuja.
    '''Voit siirtää kenttämuuttujan suunnittelutiedostosta taustakoodin tiedostoon muuttamalla sen määritteen muotoon Protected.
    '''</remarks>
    Protected WithEvents dgMain As Global.System.Web.UI.WebControls.DataGrid
End Class
