Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class UIStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.AppMain.UIStrings", GetType(UIStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property BusyIndicator_PleaseWait() As String
            Get
                Return ResourceManager.GetString("BusyIndicator_PleaseWait", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Error_lblDetails() As String
            Get
                Return ResourceManager.GetString("Error_lblDetails", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Error_Title() As String
            Get
                Return ResourceManager.GetString("Error_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Error_Title_Production() As String
            Get
                Return ResourceManager.GetString("Error_Title_Production", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorBack() As String
            Get
                Return ResourceManager.GetString("ErrorBack", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ErrorMessage() As String
            Get
                Return ResourceManager.GetString("ErrorMessage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Header_Help() As String
            Get
                Return ResourceManager.GetString("Header_Help", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Header_Logout() As String
            Get
                Return ResourceManager.GetString("Header_Logout", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Header_UserInfo() As String
            Get
                Return ResourceManager.GetString("Header_UserInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdCancel() As String
            Get
                Return ResourceManager.GetString("Login_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdLogin() As String
            Get
                Return ResourceManager.GetString("Login_cmdLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdOptions() As String
            Get
                Return ResourceManager.GetString("Login_cmdOptions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdSave() As String
            Get
                Return ResourceManager.GetString("Login_cmdSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdTempLogin() As String
            Get
                Return ResourceManager.GetString("Login_cmdTempLogin", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_cmdWinAuth() As String
            Get
                Return ResourceManager.GetString("Login_cmdWinAuth", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblCustomerCode() As String
            Get
                Return ResourceManager.GetString("Login_lblCustomerCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblLanguage() As String
            Get
                Return ResourceManager.GetString("Login_lblLanguage", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblLoginType() As String
            Get
                Return ResourceManager.GetString("Login_lblLoginType", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblPassword() As String
            Get
                Return ResourceManager.GetString("Login_lblPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblServer() As String
            Get
                Return ResourceManager.GetString("Login_lblServer", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblTempPassword() As String
            Get
                Return ResourceManager.GetString("Login_lblTempPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblTempUserName() As String
            Get
                Return ResourceManager.GetString("Login_lblTempUserName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lblUserName() As String
            Get
                Return ResourceManager.GetString("Login_lblUserName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_lnbSendPassword() As String
            Get
                Return ResourceManager.GetString("Login_lnbSendPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_OptionsTitle() As String
            Get
                Return ResourceManager.GetString("Login_OptionsTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Login_Title() As String
            Get
                Return ResourceManager.GetString("Login_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Projects_Header() As String
            Get
                Return ResourceManager.GetString("Projects_Header", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Projects_TabAll() As String
            Get
                Return ResourceManager.GetString("Projects_TabAll", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Projects_TabFinished() As String
            Get
                Return ResourceManager.GetString("Projects_TabFinished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Projects_TabRecent() As String
            Get
                Return ResourceManager.GetString("Projects_TabRecent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectsGrid_Group() As String
            Get
                Return ResourceManager.GetString("ProjectsGrid_Group", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectsGrid_Name() As String
            Get
                Return ResourceManager.GetString("ProjectsGrid_Name", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectsGrid_Number() As String
            Get
                Return ResourceManager.GetString("ProjectsGrid_Number", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectsGrid_Version() As String
            Get
                Return ResourceManager.GetString("ProjectsGrid_Version", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String1() As String
            Get
                Return ResourceManager.GetString("String1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String10() As String
            Get
                Return ResourceManager.GetString("String10", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String11() As String
            Get
                Return ResourceManager.GetString("String11", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String12() As String
            Get
                Return ResourceManager.GetString("String12", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String13() As String
            Get
                Return ResourceManager.GetString("String13", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String14() As String
            Get
                Return ResourceManager.GetString("String14", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String15() As String
            Get
                Return ResourceManager.GetString("String15", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String16() As String
            Get
                Return ResourceManager.GetString("String16", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String17() As String
            Get
                Return ResourceManager.GetString("String17", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String18() As String
            Get
                Return ResourceManager.GetString("String18", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String19() As String
            Get
                Return ResourceManager.GetString("String19", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String2() As String
            Get
                Return ResourceManager.GetString("String2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String3() As String
            Get
                Return ResourceManager.GetString("String3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String4() As String
            Get
                Return ResourceManager.GetString("String4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String5() As String
            Get
                Return ResourceManager.GetString("String5", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String6() As String
            Get
                Return ResourceManager.GetString("String6", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String7() As String
            Get
                Return ResourceManager.GetString("String7", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String8() As String
            Get
                Return ResourceManager.GetString("String8", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String9() As String
            Get
                Return ResourceManager.GetString("String9", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UsersGrid_FirstAccess() As String
            Get
                Return ResourceManager.GetString("UsersGrid_FirstAccess", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UsersGrid_LastAccess() As String
            Get
                Return ResourceManager.GetString("UsersGrid_LastAccess", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UsersGrid_UserID() As String
            Get
                Return ResourceManager.GetString("UsersGrid_UserID", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property VersionText() As String
            Get
                Return ResourceManager.GetString("VersionText", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
