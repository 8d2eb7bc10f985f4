Imports System.Windows
Imports System.Windows.Controls

Namespace Global.Talnotec.Silverlight.ui
    ''' <summary>
    ''' The text box of the Talnotec UI library, as the pages use it (a plain TextBox).
    ''' </summary>
    Public Class SBTextBox
        Inherits TextBox
    End Class
End Namespace
