' Header user control that hosts such as ctfSystemInformation call with a main heading through
' Paivita.
Namespace Admin
Public Class ctlFormHeader
    Inherits SBUserControl


    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Public Sub Paivita(ByVal vMainHeading As clsBtyypit.pnuMainHeading)

    End Sub

End Class
End Namespace
