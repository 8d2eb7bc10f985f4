' Displays error and notice messages inside a user control by adding styled labels to
' PlaceHolder1. Both VirheNayta overloads unpack an error object and pass its number and text to
' VirheKirjoita, which builds the label. SQLUpdateVirheNayta checks an update count first.
' Messages pile up across calls until ClearError removes every label added so far.
Imports System.Web.UI.WebControls
Namespace Admin
Partial  Class ctlSBErr
    Inherits System.Web.UI.UserControl
    Private pryTxtColor As System.Drawing.Color

    Public Sub ClearError()
        '-- 21.5.04 --------
        PlaceHolder1.Controls.Clear()
    End Sub
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
    End Sub

    Public Sub VirheNayta(ByRef voSBErr As SBWebErr)
        '--------------------------------------------------------
        'Näyttää virheen käyttäjälle talnotecn tapaan
        '--------------------------------------------------------
        'IN:    SBErr
        'OUT:   virheilm.
        '--------------------------------------------------------
        Call VirheKirjoita(voSBErr.VirheNro, voSBErr.Virheteksti)
    End Sub
    Public Sub VirheNayta(ByRef voSBErr As talnotec.Common.Bus.SBErr)
        Call VirheKirjoita(voSBErr.ErrorNumber, voSBErr.ErrorText)
    End Sub
    ''' <summary>
    ''' Each call appends a new label rather than replacing the previous one, so several messages
    ''' can be on screen together.
    ''' </summary>
    Public Sub VirheKirjoita(ByVal vErr As Long, ByVal vError As String)
        '--------------------------------------------------------
        'Näyttää virheen käyttäjälle talnotecn tapaan
        '--------------------------------------------------------
        'IN:    vErr - virhenumero
        '       vError - virhetekstitys
        '--------------------------------------------------------
        Dim lbVirhe As New Label
        lbVirhe.CssClass = "SBError"

        ' Codes -999999 and -999997 show only the text, and -999996 shows the text in blue. Any
        ' other code is put in parentheses before the text, so vErr 42 with "Not found" gives
        ' "(42)  Not found".
        Select Case vErr
            Case -999999
                lbVirhe.Text = vError
            Case -999996
                lbVirhe.Text = vError
                lbVirhe.ForeColor = Drawing.Color.Blue
            Case -999997
                lbVirhe.Text = vError
            Case Else
                lbVirhe.Text = "(" & vErr & ")  " & vError
        End Select

        lbVirhe.Visible = True
        Me.PlaceHolder1.Controls.Add(lbVirhe)

    End Sub
    ''' <summary>
    ''' An update count of zero reports a fixed message and ignores voSBErr. Because -999998 falls
    ''' to Case Else, that label reads "(-999998)  " followed by the message.
    ''' </summary>
    Public Sub SQLUpdateVirheNayta(ByVal vPaivitettyja As Long, ByRef voSBErr As SBWebErr)
        '-- 12.5.04 -------------
        If vPaivitettyja = 0 Then
            Call VirheKirjoita(-999998, "Päivitettävää tietoa ei enään löytynyt. Tallennus epäonnistui.")
            Exit Sub
        End If
        Call VirheNayta(voSBErr)
    End Sub
    Public Sub VirheNaytaBox(ByVal vVirheilmoitus As String)
        ' Hands the text to SBWEBUIYle.YLENv together with this control instead of adding a label
        ' to PlaceHolder1.
        SBWEBUIYle.YLENv(Me, vVirheilmoitus)
        '----------------------------------------------------------------
        'Effectiven  nolla ilmoituksen tulostus
        '----------------------------------------------------------------
        '<         vVirheilmoitus     Tulostetavan tekstin sisältävä merkkijono
        '----------------------------------------------------------------

    End Sub
End Class
End Namespace
