' Admin user control whose Page_Load keeps the group parameter object in ViewState: it fetches and
' stores the object on the first load and reads it back on postbacks. Two helpers append rows to
' the tblTools HTML table, one a fixed-height spacer row and the other a row holding one ctlTool.
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace Admin
    Public Class ctfGroupPage
        Inherits SBUserControl
        Protected WithEvents CtlFormHeader1 As GalteDor.Admin.ctlFormHeader
        Protected WithEvents tblTools As System.Web.UI.HtmlControls.HtmlTable

#Region " Web Form Designer Generated Code "
        'Tehdään parametrisivu vastaava luokka
        Private priParametrisivu As New clsUIParameters.clsUIGroup

#End Region

        Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            ' The flag set to -1 below marks that the parameters are already in ViewState, so
            ' later loads only read them back.
            If IsNothing(ViewState("VMY_VS_PARAM_ASETETTU")) Then
                'luodaan uusi luokka ja puretaan viewstatettiin jääneet arvot
                priParametrisivu = proApp.UIS.puCTFParameters.ParametrisivuPalauta(clsUIParameters.enuCTFParamSivunNimi.eniGroup, 0)
                ' Falls back to a fresh group parameter object when none is returned.
                If IsNothing(priParametrisivu) Then
                    priParametrisivu = New clsUIParameters.clsUIGroup
                End If
                'saksitaan asetukset tietomuuttujaan sekä paketoidaan viewstate tietomuuttuja
                priParametrisivu.AsetaViewStateen(ViewState)
                ViewState("VMY_VS_PARAM_ASETETTU") = -1
            Else
                'puretaan viewstate
                priParametrisivu.LueViewStatesta(ViewState)
            End If

        End Sub

        ''' <summary>
        ''' Appends an empty row with a single 20-pixel-high cell to tblTools to separate tool rows.
        ''' Each call adds one more row at the end.
        ''' </summary>
        Private Sub TeeValiRivi()
            'Lisää taulukon väliriville yhden, välirivin taulun luontia varten
            Dim mycRow As New HtmlTableRow
            Dim oSpacecell As New HtmlTableCell
            Dim iHeight As Int32

            iHeight = 20

            oSpacecell.Height = iHeight

            mycRow.Controls.Add(oSpacecell)
            tblTools.Controls.Add(mycRow)
            oSpacecell = Nothing
            mycRow = Nothing
        End Sub

        ''' <summary>
        ''' Places the given tool control in a new single-cell row at the end of tblTools, so tools
        ''' appear in the order of the calls.
        ''' </summary>
        Private Sub TeeToolRivi(ByVal voTool As ctlTool)
            'Lisää toolin taulukkoon.
            Dim mycRow As New HtmlTableRow
            Dim oCell As New HtmlTableCell

            oCell.Controls.Add(voTool)
            mycRow.Controls.Add(oCell)
            tblTools.Controls.Add(mycRow)
            oCell = Nothing
            mycRow = Nothing

        End Sub

    End Class
End Namespace
