Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text

Namespace Admin
''' <summary>
''' Every member is abstract, so a derived page must supply the hosted UserControl and PlaceHolder,
''' appObj, the two write-only Booleans, the text setters, HaeOtsikko and MakeScript, which receives
''' a name together with a StringBuilder.
''' </summary>
Public MustInherit Class SUBForm
    Inherits SBPage

    Public MustOverride Property KontrolliLomake() As UserControl
    Public MustOverride Property PlaceHolder() As PlaceHolder
    Public MustOverride ReadOnly Property appObj() As SBWebApp

    Public MustOverride WriteOnly Property TallennusMahdollista() As Boolean
    Public MustOverride WriteOnly Property MuokkausMahdollista() As Boolean

    Public MustOverride Sub ViestiTallennusKaynnistetaanAseta()
    Public MustOverride Sub OtsikkoTekstiAseta(ByVal vOtsikkoTeksti As String)
    Public MustOverride Sub ViestiTekstiAseta(ByVal vViestiTeksti As String)
    Public MustOverride Sub VirheTyhjenna()
    Public MustOverride Function HaeOtsikko() As String
    Public MustOverride Sub MakeScript(ByVal vName As String, ByVal vSB As StringBuilder)
End Class
End Namespace
