Option Strict On
Option Explicit On


Partial Public Class pgProjectSpecificUsers
    Inherits Selranix.QuantityBrowser.AppMain.QBPage

    '''<summary>
    '''pgProjectSpecificUsers-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents pgProjectSpecificUsers As Global.Selranix.QuantityBrowser.AppMain.QBPage

    '''<summary>
    '''LayoutRoot-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Sisältää Grid-juuripaneelin, jolla muut asettelun ohjausobjektit järjestetään.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''Accordion1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents Accordion1 As Global.System.Windows.Controls.Accordion

    '''<summary>
    '''AccordionItem1-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents AccordionItem1 As Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem

    '''<summary>
    '''cmdAdd-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents cmdAdd As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''usersGrid-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents usersGrid As Global.Selranix.QuantityBrowser.AppMain.QBXamGrid

    '''<summary>
    '''menuItemEditView-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Automaattisesti luotu kenttä.
    '''Muuta kentän määritystä tai mahdollisuutta tuottaa se siirtämällä kentän määritys koodaa etukistan tiedostoon.
    '''</remarks>
    Friend WithEvents menuItemEditView As Global.Infragistics.Controls.Menus.XamMenuItem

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/QB/pgProjectSpecificUsers.xaml", Global.System.UriKind.Relative))
        Me.pgProjectSpecificUsers = CType(Me.FindName("pgProjectSpecificUsers"),Global.Selranix.QuantityBrowser.AppMain.QBPage)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"),Global.System.Windows.Controls.Grid)
        Me.Accordion1 = CType(Me.FindName("Accordion1"),Global.System.Windows.Controls.Accordion)
        Me.AccordionItem1 = CType(Me.FindName("AccordionItem1"),Global.Selranix.QuantityBrowser.AppMain.QBAccordionItem)
        Me.cmdAdd = CType(Me.FindName("cmdAdd"),Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.usersGrid = CType(Me.FindName("usersGrid"),Global.Selranix.QuantityBrowser.AppMain.QBXamGrid)
        Me.menuItemEditView = CType(Me.FindName("menuItemEditView"),Global.Infragistics.Controls.Menus.XamMenuItem)
    End Sub
End Class
