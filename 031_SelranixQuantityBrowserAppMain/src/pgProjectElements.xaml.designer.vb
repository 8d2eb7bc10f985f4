Option Strict On
Option Explicit On


Partial Public Class pgProjectElements
    Inherits Selranix.QuantityBrowser.AppMain.QBPage

    '''<summary>
    '''LayoutRoot-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Sisältää Grid-juuripaneelin, jolla muut asettelun ohjausobjektit järjestetään.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''ctlViewBar1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents ctlViewBar1 As Global.Selranix.QuantityBrowser.AppMain.ctlViewBar

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent-menetelmä.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub InitializeComponent()
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/QB/pgProjectElements.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"),Global.System.Windows.Controls.Grid)
        Me.ctlViewBar1 = CType(Me.FindName("ctlViewBar1"),Global.Selranix.QuantityBrowser.AppMain.ctlViewBar)
    End Sub
End Class
