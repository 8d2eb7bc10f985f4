<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ctlChooseLetterLibrary

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''btnShowLetters control.
    '''</summary>
    Friend WithEvents btnShowLetters As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''xdlgLetters control.
    '''</summary>
    Friend WithEvents xdlgLetters As Global.Infragistics.Controls.Interactions.XamDialogWindow

    '''<summary>
    '''gridLetters control.
    '''</summary>
    Friend WithEvents gridLetters As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/ctlChooseLetterLibrary.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.btnShowLetters = CType(Me.FindName("btnShowLetters"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.xdlgLetters = CType(Me.FindName("xdlgLetters"), Global.Infragistics.Controls.Interactions.XamDialogWindow)
        Me.gridLetters = CType(Me.FindName("gridLetters"), Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
    End Sub
End Class
