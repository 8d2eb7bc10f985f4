Namespace Interfaces
    ''' <summary>
    ''' Handles options dialogs.
    ''' </summary>
    Public Interface IWithOptionsDialog

#Region " Methods "

        ''' <summary>Shows the options dialog.</summary>
        Sub ShowOptionsDialog(ByRef Parent As System.Windows.Forms.Form)

#End Region

    End Interface
End Namespace
