Option Strict On
Option Explicit On


Namespace Admin
Partial Public Class ctfSelectLetterExportFile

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
    '''tblHeader-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely 
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents tblHeader As Global.System.Web.UI.HtmlControls.HtmlTable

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
    '''lblHelp-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents lblHelp As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tdInformation-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely 
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents tdInformation As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''tblSelectFile-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents tblSelectFile As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lblFile-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents lblFile As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''inputFile-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents inputFile As Global.System.Web.UI.HtmlControls.HtmlInputFile

    '''<summary>
    '''cmdImport-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents cmdImport As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cmdCancel-hallintaelementti.
    '''</summary>
    '''<remarks>
    '''Automaattinen täyttö luotiin.
    '''Muuttaaksesi tiedostoa Designissä, muuta laitekoodin tiedostomäärittely
    '''jaettuun määritykseen.
    '''</remarks>
    Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.Button
End Class
End Namespace
