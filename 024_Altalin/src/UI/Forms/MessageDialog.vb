Imports System.Windows.Forms

Namespace UI.Forms
''' <summary>
''' Each call builds a new dialog and blocks until the user dismisses it. Title goes to the window
''' caption, Description to the header label, and Details to the rich text box. Details may be RTF
''' or plain text.
''' </summary>
Public Class MessageDialog
    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    Public Shared Sub ShowInfo(ByVal Title As String, _
                               ByVal Description As String, _
                               ByVal Details As String)
        Dim dlg As New GenericInfo

        dlg.ShowMessage(Title, Description, Details)
        dlg.Dispose()

    End Sub
    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    ''' <param name="Owner">Fenetre parent</param>
    Public Shared Sub ShowInfo(ByVal Title As String, _
                               ByVal Description As String, _
                               ByVal Details As String, _
                               ByRef Owner As System.Windows.Forms.Form)
        ' Owner is passed ByRef but never reassigned. It must not be Nothing, because the dialog
        ' copies its BackColor and is shown modal to it.
        Dim dlg As New Altalin.UI.Forms.GenericInfo

        dlg.ShowMessage(Title, Description, Details, Owner)
        dlg.Dispose()

    End Sub
    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    Public Shared Sub ShowWarning(ByVal Title As String, _
                              ByVal Description As String, _
                              ByVal Details As String)
        Dim dlg As New Altalin.UI.Forms.GenericWarning

        dlg.ShowMessage(Title, Description, Details)
        dlg.Dispose()

    End Sub
    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    ''' <param name="Owner">Fenetre parent</param>
    Public Shared Sub ShowWarning(ByVal Title As String, _
                               ByVal Description As String, _
                               ByVal Details As String, ByRef Owner As System.Windows.Forms.Form)
        Dim dlg As New Altalin.UI.Forms.GenericWarning

        dlg.ShowMessage(Title, Description, Details, Owner)
        dlg.Dispose()

    End Sub


    ''' <summary>
    ''' Afficher une fenetre de presentation des messages, montrant un bouton de cancellation en plus du OK
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    ''' <returns>le retour de cette fonction confirme si l'utilisateur a choisi de continuer (True) ou cancel (False)</returns>
    Public Shared Function ShowWarningWithCancel(ByVal Title As String, _
                           ByVal Description As String, _
                           ByVal Details As String) As Boolean
        Dim dlg As New Altalin.UI.Forms.GenericWarning
        ' The Cancel button must be made visible before ShowMessage, because ShowMessage does not
        ' return until the dialog is dismissed.
        dlg.showCancel()
        dlg.ShowMessage(Title, Description, Details)

        ' Returns True for OK and also when the window is closed without pressing Cancel. Returns
        ' False only when Cancel was clicked.
        Dim cancelled As Boolean = dlg.WasCancelled
        dlg.Dispose()
        Return Not cancelled
    End Function

    Public Shared Function ShowWarningWithCancel(ByVal Title As String, _
                           ByVal Description As String, _
                           ByVal Details As String, ByRef Owner As System.Windows.Forms.Form) As Boolean
        Dim dlg As New Altalin.UI.Forms.GenericWarning
        dlg.showCancel()
        dlg.ShowMessage(Title, Description, Details, Owner)

        Dim cancelled As Boolean = dlg.WasCancelled
        dlg.Dispose()
        Return Not cancelled
    End Function


    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    Public Shared Sub ShowError(ByVal Title As String, _
                             ByVal Description As String, _
                             ByVal Details As String)
        ' Uses the same Title, Description and Details arguments as the other dialogs.
        Dim dlg As New Altalin.UI.Forms.GenericError

        dlg.ShowMessage(Title, Description, Details)
        dlg.Dispose()

    End Sub

    ''' <summary>
    ''' Afficher une fenetre de presentation des messages
    ''' </summary>
    ''' <param name="Title">Titre de la boxte de Message</param>
    ''' <param name="Description">Description des details</param>
    ''' <param name="Details">Details de du message ou instructions</param>
    ''' <param name="Owner">Fenetre parent</param>
    Public Shared Sub ShowError(ByVal Title As String, _
                             ByVal Description As String, _
                             ByVal Details As String, ByRef Owner As System.Windows.Forms.Form)
        Dim dlg As New Altalin.UI.Forms.GenericError

        dlg.ShowMessage(Title, Description, Details, Owner)
        dlg.Dispose()

    End Sub


End Class
End Namespace
