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
End Class
