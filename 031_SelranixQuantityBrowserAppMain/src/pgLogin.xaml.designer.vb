<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class pgLogin
    
    '''<summary>
    '''LayoutRoot Grid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents LayoutRoot As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''xdlgOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents xdlgOptions As Global.Infragistics.Controls.Interactions.XamDialogWindow
    
    '''<summary>
    '''lblServer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblServer As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''txtServer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtServer As Global.Talnotec.Silverlight.ui.SBTextBox
    
    '''<summary>
    '''lblCustomerCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblCustomerCode As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''txtCustomerCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtCustomerCode As Global.Talnotec.Silverlight.ui.SBTextBox
    
    '''<summary>
    '''lblLoginType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblLoginType As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''comLoginType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents comLoginType As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''lblVersion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblVersion As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''cmdSettingsOk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdSettingsOk As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdSettingsCancel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdSettingsCancel As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''grdLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents grdLogin As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''comLanguage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents comLanguage As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''cmdOptions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdOptions As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''cmdHelp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdHelp As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''SQLBorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents SQLBorder As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''lblUserName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblUserName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''lblPassword control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblPassword As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''txtUser control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtUser As Global.Talnotec.Silverlight.ui.SBTextBox
    
    '''<summary>
    '''txtPassword control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtPassword As Global.System.Windows.Controls.PasswordBox
    
    '''<summary>
    '''cmdLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdLogin As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''WinBorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents WinBorder As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''cmdUseWin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdUseWin As Global.Selranix.QuantityBrowser.AppMain.ImageButton1
    
    '''<summary>
    '''TempBorder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents TempBorder As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''lblTempUserName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblTempUserName As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''txtTempUser control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtTempUser As Global.Talnotec.Silverlight.ui.SBTextBox
    
    '''<summary>
    '''lblTempPassword control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents lblTempPassword As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''txtTempPassword control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents txtTempPassword As Global.System.Windows.Controls.PasswordBox
    
    '''<summary>
    '''cmdTempLogin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Friend WithEvents cmdTempLogin As Global.Selranix.QuantityBrowser.AppMain.ImageButton1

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
        Global.System.Windows.Application.LoadComponent(Me, New Global.System.Uri("/Selranix.QuantityBrowser.AppMain;component/AppUI/Views/pgLogin.xaml", Global.System.UriKind.Relative))
        Me.LayoutRoot = CType(Me.FindName("LayoutRoot"), Global.System.Windows.Controls.Grid)
        Me.xdlgOptions = CType(Me.FindName("xdlgOptions"), Global.Infragistics.Controls.Interactions.XamDialogWindow)
        Me.lblServer = CType(Me.FindName("lblServer"), Global.System.Windows.Controls.Label)
        Me.txtServer = CType(Me.FindName("txtServer"), Global.Talnotec.Silverlight.ui.SBTextBox)
        Me.lblCustomerCode = CType(Me.FindName("lblCustomerCode"), Global.System.Windows.Controls.Label)
        Me.txtCustomerCode = CType(Me.FindName("txtCustomerCode"), Global.Talnotec.Silverlight.ui.SBTextBox)
        Me.lblLoginType = CType(Me.FindName("lblLoginType"), Global.System.Windows.Controls.Label)
        Me.comLoginType = CType(Me.FindName("comLoginType"), Global.System.Windows.Controls.ComboBox)
        Me.lblVersion = CType(Me.FindName("lblVersion"), Global.System.Windows.Controls.Label)
        Me.cmdSettingsOk = CType(Me.FindName("cmdSettingsOk"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdSettingsCancel = CType(Me.FindName("cmdSettingsCancel"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.grdLogin = CType(Me.FindName("grdLogin"), Global.System.Windows.Controls.Grid)
        Me.comLanguage = CType(Me.FindName("comLanguage"), Global.System.Windows.Controls.ComboBox)
        Me.cmdOptions = CType(Me.FindName("cmdOptions"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.cmdHelp = CType(Me.FindName("cmdHelp"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.SQLBorder = CType(Me.FindName("SQLBorder"), Global.System.Windows.Controls.Border)
        Me.lblUserName = CType(Me.FindName("lblUserName"), Global.System.Windows.Controls.Label)
        Me.lblPassword = CType(Me.FindName("lblPassword"), Global.System.Windows.Controls.Label)
        Me.txtUser = CType(Me.FindName("txtUser"), Global.Talnotec.Silverlight.ui.SBTextBox)
        Me.txtPassword = CType(Me.FindName("txtPassword"), Global.System.Windows.Controls.PasswordBox)
        Me.cmdLogin = CType(Me.FindName("cmdLogin"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.WinBorder = CType(Me.FindName("WinBorder"), Global.System.Windows.Controls.Border)
        Me.cmdUseWin = CType(Me.FindName("cmdUseWin"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
        Me.TempBorder = CType(Me.FindName("TempBorder"), Global.System.Windows.Controls.Border)
        Me.lblTempUserName = CType(Me.FindName("lblTempUserName"), Global.System.Windows.Controls.Label)
        Me.txtTempUser = CType(Me.FindName("txtTempUser"), Global.Talnotec.Silverlight.ui.SBTextBox)
        Me.lblTempPassword = CType(Me.FindName("lblTempPassword"), Global.System.Windows.Controls.Label)
        Me.txtTempPassword = CType(Me.FindName("txtTempPassword"), Global.System.Windows.Controls.PasswordBox)
        Me.cmdTempLogin = CType(Me.FindName("cmdTempLogin"), Global.Selranix.QuantityBrowser.AppMain.ImageButton1)
    End Sub
End Class
