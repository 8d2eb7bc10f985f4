Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctfTypeClass

    '''<summary>
    '''CtlFormHeader1-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muolosta laitekoodin tiedoston määrittely
    '''ja jaettu määritys.
    '''</remarks>
    Protected WithEvents CtlFormHeader1 As Global.GalteDor.Admin.ctlFormHeader

    '''<summary>
    '''lblHeading2-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents lblHeading2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Label1-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lnbAddTypeClass-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely 
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents lnbAddTypeClass As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Label2-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely 
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblHelp-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''dgTypeClass-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely 
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents dgTypeClass As Global.System.Web.UI.WebControls.DataGrid
End Class
End Namespace
