Namespace Admin
Partial Public Class ctfQMMaintainProjectCalculations
    
    '''<summary>
    '''tblHeader-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''lblHeading-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents lblHeading As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''lbCode-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents lbCode As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtCode-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents txtCode As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lbName-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents lbName As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtName-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents txtName As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lbDesc-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents lbDesc As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''txtDesc-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents txtDesc As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''cmdSave-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents cmdSave As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''cmdClose-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents cmdClose As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
