Namespace Admin
Partial Public Class ctlSBErr
    
    '''<summary>
    '''tblError-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents tblError As Global.System.Web.UI.HtmlControls.HtmlTable
    
    '''<summary>
    '''PlaceHolder1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu.
    '''Jos haluat muuttaa tätä, siirrä ohjausobjektin määritys Designer-tiedostosta
    '''Code-Behind-tiedostoon.
    '''</remarks>
    Protected WithEvents PlaceHolder1 As Global.System.Web.UI.WebControls.PlaceHolder
End Class
End Namespace
