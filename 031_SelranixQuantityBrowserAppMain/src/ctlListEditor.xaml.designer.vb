Option Strict On
Option Explicit On


Partial Public Class ctlListEditor
    Inherits System.Windows.Controls.UserControl

    '''<summary>
    '''ctlListEditorRoot Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents ctlListEditorRoot As Global.System.Windows.Controls.UserControl

    '''<summary>
    '''LayoutRoot Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''lstItems Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lstItems As Global.System.Windows.Controls.ListBox

    '''<summary>
    '''btnAdd Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents btnAdd As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''btnEdit Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents btnEdit As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

    '''<summary>
    '''btnDelete Control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents btnDelete As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/ctlListEditor.xaml", Global.System.UriKind.Relative))
        Me.ctlListEditorRoot = CType(Me.FindName("ctlListEditorRoot"), Global.System.Windows.Controls.UserControl)
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.lstItems = CType(Me.FindName("lstItems"), Global.System.Windows.Controls.ListBox)
        Me.btnAdd = CType(Me.FindName("btnAdd"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.btnEdit = CType(Me.FindName("btnEdit"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.btnDelete = CType(Me.FindName("btnDelete"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
