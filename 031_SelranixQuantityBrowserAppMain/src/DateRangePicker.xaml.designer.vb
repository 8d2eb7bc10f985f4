<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DateRangePicker

    '''<summary>
    '''LayoutRoot control.
    '''</summary>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid

    '''<summary>
    '''start control.
    '''</summary>
    Friend WithEvents start As Global.System.Windows.Controls.DatePicker

    '''<summary>
    '''end control.
    '''</summary>
    Friend WithEvents [end] As Global.System.Windows.Controls.DatePicker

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/DateRangePicker.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.start = CType(Me.FindName("start"), Global.System.Windows.Controls.DatePicker)
        Me.[end] = CType(Me.FindName("end"), Global.System.Windows.Controls.DatePicker)
    End Sub
End Class
