' Lets an administrator set the backup security key by typing it twice. The first load sets the
' header and puts a placeholder in the old-key box. Every load focuses the entry box and ties
' Enter in both boxes to the save button. Saving validates, stores the key in the application
' settings and reports through the main form's message routine.
Option Explicit On
Option Strict On

Imports System.Web.UI.WebControls
Imports GalteDor.Common.Data
Imports GalteDor.Data

Namespace Admin

    Partial Public Class ctfBackupSecurityKey
        Inherits SBUserControl

        Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            'Put user code to initialize the page here
            If Not IsPostBack Then
                CtlFormHeader1.Paivita(clsBtyypit.pnuMainHeading.eniSystemAdministration)
                HaeTiedot()
            End If
            txtBackupSecurityKey.Focus()
            AsetaDefaultButton()
        End Sub

        Private Sub AsetaDefaultButton()
            SetOnkeydown(txtBackupSecurityKey, lnbSetBackupSecurityKey)
            SetOnkeydown(txtBackupSecurityKey2, lnbSetBackupSecurityKey)
        End Sub

        Private Sub SetOnkeydown(ByVal vTextBox As TextBox, ByVal vButton As Button)
            ' The button is passed to the client-side TrapKeydown by its rendered client ID.
            vTextBox.Attributes.Add("onkeydown", "TrapKeydown(" & vButton.ClientID & ",event)")
        End Sub

        Private Sub HaeTiedot()
            ' The old-key box shows a fixed placeholder, never the stored key, written as the raw
            ' value attribute rather than through Text.
            txtOld.Attributes.Add("value", "xxxxxxxxxx")
        End Sub

        Private Function TarkistaBackupSecurityKey() As Boolean
            ' Whitespace-only input is rejected, but a non-blank key is compared and saved
            ' untrimmed. The function stays False on both failure paths because only the match
            ' branch assigns it.
            If Len(Trim(txtBackupSecurityKey.Text)) <> 0 Then
                If txtBackupSecurityKey.Text = txtBackupSecurityKey2.Text Then
                    TarkistaBackupSecurityKey = True
                Else
                    proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00296, "Verification incorrect.", "", "", ""))
                End If
            Else
                proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00298, "Enter key.", "", "", ""))
            End If
        End Function

        Private Sub lnbSetBackupSecurityKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnbSetBackupSecurityKey.Click
            If TarkistaBackupSecurityKey() Then
                proApp.Settings.BackupSecurityKey = txtBackupSecurityKey.Text
                proApp.UIS.puMainForm.VirheKirjoita(-999999L, SBWebLanguage.FormatLanguageString(GalteDor.Resources.Resource.VIE00295, "Backup security key saved.", "", "", ""))
            End If
        End Sub

        Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
            proApp.UIS.puLoadPage.PageLataa(Me, clsBtyypit.enuKontrolliLomakeTyyppi.eniStartPage)
        End Sub

    End Class

End Namespace
