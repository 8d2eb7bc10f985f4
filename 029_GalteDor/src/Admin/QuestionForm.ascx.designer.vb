Namespace Admin
Partial Public Class ctfQuestionForm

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
    '''lbQuestion-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents lbQuestion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cmdOK-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents cmdOK As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdCancel-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
