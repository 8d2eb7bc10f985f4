Option Strict On
Option Explicit On


Partial Public Class pgProjectSpecificUsersEdit
    Inherits Selranix.QuantityBrowser.AppMain.QBPage

    '''<summary>
    '''LayoutRoot-ohjausobjekti.
    '''</summary>
    '''<remarks>
    '''Sisältää Grid-juuripaneelin, jolla muut asettelun ohjausobjektit järjestetään.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/QB/pgProjectSpecificUsersEdit.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"),Global.System.Windows.Controls.Grid)
    End Sub
End Class
