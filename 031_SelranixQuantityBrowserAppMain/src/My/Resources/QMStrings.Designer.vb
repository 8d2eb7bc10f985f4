Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Class QMStrings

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.AppMain.QMStrings", GetType(QMStrings).Assembly)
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

        Public Shared ReadOnly Property BuildingElements_Title() As String
            Get
                Return ResourceManager.GetString("BuildingElements_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BusyIndicator_PleaseWait() As String
            Get
                Return ResourceManager.GetString("BusyIndicator_PleaseWait", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Components_Title() As String
            Get
                Return ResourceManager.GetString("Components_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultView1() As String
            Get
                Return ResourceManager.GetString("DefaultView1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultView2() As String
            Get
                Return ResourceManager.GetString("DefaultView2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultView3() As String
            Get
                Return ResourceManager.GetString("DefaultView3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultView4() As String
            Get
                Return ResourceManager.GetString("DefaultView4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DefaultView5() As String
            Get
                Return ResourceManager.GetString("DefaultView5", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdCancel() As String
            Get
                Return ResourceManager.GetString("EditView_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdCopy() As String
            Get
                Return ResourceManager.GetString("EditView_cmdCopy", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdDelete() As String
            Get
                Return ResourceManager.GetString("EditView_cmdDelete", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdDown() As String
            Get
                Return ResourceManager.GetString("EditView_cmdDown", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdNew() As String
            Get
                Return ResourceManager.GetString("EditView_cmdNew", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdSave() As String
            Get
                Return ResourceManager.GetString("EditView_cmdSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_cmdUp() As String
            Get
                Return ResourceManager.GetString("EditView_cmdUp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_lblAllCostClasses() As String
            Get
                Return ResourceManager.GetString("EditView_lblAllCostClasses", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_lblGrouping() As String
            Get
                Return ResourceManager.GetString("EditView_lblGrouping", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_lblName() As String
            Get
                Return ResourceManager.GetString("EditView_lblName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_lblViews() As String
            Get
                Return ResourceManager.GetString("EditView_lblViews", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property EditView_lblViewType() As String
            Get
                Return ResourceManager.GetString("EditView_lblViewType", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdCopy() As String
            Get
                Return ResourceManager.GetString("List_cmdCopy", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdCopyWithHeaders() As String
            Get
                Return ResourceManager.GetString("List_cmdCopyWithHeaders", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdEditView() As String
            Get
                Return ResourceManager.GetString("List_cmdEditView", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdHideColumns() As String
            Get
                Return ResourceManager.GetString("List_cmdHideColumns", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdHideRows() As String
            Get
                Return ResourceManager.GetString("List_cmdHideRows", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property List_cmdUnhide() As String
            Get
                Return ResourceManager.GetString("List_cmdUnhide", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_cmdComponents() As String
            Get
                Return ResourceManager.GetString("Project_cmdComponents", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_cmdElements() As String
            Get
                Return ResourceManager.GetString("Project_cmdElements", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_cmdFinish() As String
            Get
                Return ResourceManager.GetString("Project_cmdFinish", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_cmdResources() As String
            Get
                Return ResourceManager.GetString("Project_cmdResources", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_cmdUsers() As String
            Get
                Return ResourceManager.GetString("Project_cmdUsers", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_lblCreated() As String
            Get
                Return ResourceManager.GetString("Project_lblCreated", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_lblNumber() As String
            Get
                Return ResourceManager.GetString("Project_lblNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_lblVersion() As String
            Get
                Return ResourceManager.GetString("Project_lblVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Projects_cmdRemoveFinished() As String
            Get
                Return ResourceManager.GetString("Projects_cmdRemoveFinished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectSpecificUsers_Title() As String
            Get
                Return ResourceManager.GetString("ProjectSpecificUsers_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectSpecificUsersAdd_Title() As String
            Get
                Return ResourceManager.GetString("ProjectSpecificUsersAdd_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectSpecificUsersEdit_Title() As String
            Get
                Return ResourceManager.GetString("ProjectSpecificUsersEdit_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ResourceDefaultView4() As String
            Get
                Return ResourceManager.GetString("ResourceDefaultView4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Resources_Title() As String
            Get
                Return ResourceManager.GetString("Resources_Title", resourceCulture)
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

        Public Shared ReadOnly Property String100() As String
            Get
                Return ResourceManager.GetString("String100", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String101() As String
            Get
                Return ResourceManager.GetString("String101", resourceCulture)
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

        Public Shared ReadOnly Property String20() As String
            Get
                Return ResourceManager.GetString("String20", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String21() As String
            Get
                Return ResourceManager.GetString("String21", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String22() As String
            Get
                Return ResourceManager.GetString("String22", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String23() As String
            Get
                Return ResourceManager.GetString("String23", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String24() As String
            Get
                Return ResourceManager.GetString("String24", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String25() As String
            Get
                Return ResourceManager.GetString("String25", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String26() As String
            Get
                Return ResourceManager.GetString("String26", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String27() As String
            Get
                Return ResourceManager.GetString("String27", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String28() As String
            Get
                Return ResourceManager.GetString("String28", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String29() As String
            Get
                Return ResourceManager.GetString("String29", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String3() As String
            Get
                Return ResourceManager.GetString("String3", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String30() As String
            Get
                Return ResourceManager.GetString("String30", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String31() As String
            Get
                Return ResourceManager.GetString("String31", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String32() As String
            Get
                Return ResourceManager.GetString("String32", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String33() As String
            Get
                Return ResourceManager.GetString("String33", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String34() As String
            Get
                Return ResourceManager.GetString("String34", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String35() As String
            Get
                Return ResourceManager.GetString("String35", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String36() As String
            Get
                Return ResourceManager.GetString("String36", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String37() As String
            Get
                Return ResourceManager.GetString("String37", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String38() As String
            Get
                Return ResourceManager.GetString("String38", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String39() As String
            Get
                Return ResourceManager.GetString("String39", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String4() As String
            Get
                Return ResourceManager.GetString("String4", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String40() As String
            Get
                Return ResourceManager.GetString("String40", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String41() As String
            Get
                Return ResourceManager.GetString("String41", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String42() As String
            Get
                Return ResourceManager.GetString("String42", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String43() As String
            Get
                Return ResourceManager.GetString("String43", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String44() As String
            Get
                Return ResourceManager.GetString("String44", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String45() As String
            Get
                Return ResourceManager.GetString("String45", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String46() As String
            Get
                Return ResourceManager.GetString("String46", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String47() As String
            Get
                Return ResourceManager.GetString("String47", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String48() As String
            Get
                Return ResourceManager.GetString("String48", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String49() As String
            Get
                Return ResourceManager.GetString("String49", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String5() As String
            Get
                Return ResourceManager.GetString("String5", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String50() As String
            Get
                Return ResourceManager.GetString("String50", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String51() As String
            Get
                Return ResourceManager.GetString("String51", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String52() As String
            Get
                Return ResourceManager.GetString("String52", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String53() As String
            Get
                Return ResourceManager.GetString("String53", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String54() As String
            Get
                Return ResourceManager.GetString("String54", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String55() As String
            Get
                Return ResourceManager.GetString("String55", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String56() As String
            Get
                Return ResourceManager.GetString("String56", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String57() As String
            Get
                Return ResourceManager.GetString("String57", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String58() As String
            Get
                Return ResourceManager.GetString("String58", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String59() As String
            Get
                Return ResourceManager.GetString("String59", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String6() As String
            Get
                Return ResourceManager.GetString("String6", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String60() As String
            Get
                Return ResourceManager.GetString("String60", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String61() As String
            Get
                Return ResourceManager.GetString("String61", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String62() As String
            Get
                Return ResourceManager.GetString("String62", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String63() As String
            Get
                Return ResourceManager.GetString("String63", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String64() As String
            Get
                Return ResourceManager.GetString("String64", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String65() As String
            Get
                Return ResourceManager.GetString("String65", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String66() As String
            Get
                Return ResourceManager.GetString("String66", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String67() As String
            Get
                Return ResourceManager.GetString("String67", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String68() As String
            Get
                Return ResourceManager.GetString("String68", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String69() As String
            Get
                Return ResourceManager.GetString("String69", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String7() As String
            Get
                Return ResourceManager.GetString("String7", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String70() As String
            Get
                Return ResourceManager.GetString("String70", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String71() As String
            Get
                Return ResourceManager.GetString("String71", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String72() As String
            Get
                Return ResourceManager.GetString("String72", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String73() As String
            Get
                Return ResourceManager.GetString("String73", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String74() As String
            Get
                Return ResourceManager.GetString("String74", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String75() As String
            Get
                Return ResourceManager.GetString("String75", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String76() As String
            Get
                Return ResourceManager.GetString("String76", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String77() As String
            Get
                Return ResourceManager.GetString("String77", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String78() As String
            Get
                Return ResourceManager.GetString("String78", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String79() As String
            Get
                Return ResourceManager.GetString("String79", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String8() As String
            Get
                Return ResourceManager.GetString("String8", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String80() As String
            Get
                Return ResourceManager.GetString("String80", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String81() As String
            Get
                Return ResourceManager.GetString("String81", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String82() As String
            Get
                Return ResourceManager.GetString("String82", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String83() As String
            Get
                Return ResourceManager.GetString("String83", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String84() As String
            Get
                Return ResourceManager.GetString("String84", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String85() As String
            Get
                Return ResourceManager.GetString("String85", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String86() As String
            Get
                Return ResourceManager.GetString("String86", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String87() As String
            Get
                Return ResourceManager.GetString("String87", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String88() As String
            Get
                Return ResourceManager.GetString("String88", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String89() As String
            Get
                Return ResourceManager.GetString("String89", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String9() As String
            Get
                Return ResourceManager.GetString("String9", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String90() As String
            Get
                Return ResourceManager.GetString("String90", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String91() As String
            Get
                Return ResourceManager.GetString("String91", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String92() As String
            Get
                Return ResourceManager.GetString("String92", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String93() As String
            Get
                Return ResourceManager.GetString("String93", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String94() As String
            Get
                Return ResourceManager.GetString("String94", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String95() As String
            Get
                Return ResourceManager.GetString("String95", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String96() As String
            Get
                Return ResourceManager.GetString("String96", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String97() As String
            Get
                Return ResourceManager.GetString("String97", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String98() As String
            Get
                Return ResourceManager.GetString("String98", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String99() As String
            Get
                Return ResourceManager.GetString("String99", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TempDefaultView1() As String
            Get
                Return ResourceManager.GetString("TempDefaultView1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TempDefaultView2() As String
            Get
                Return ResourceManager.GetString("TempDefaultView2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ToolbarTitle() As String
            Get
                Return ResourceManager.GetString("ToolbarTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_chkExpires() As String
            Get
                Return ResourceManager.GetString("User_chkExpires", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_cmdCancel() As String
            Get
                Return ResourceManager.GetString("User_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_cmdDelete() As String
            Get
                Return ResourceManager.GetString("User_cmdDelete", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_cmdSave() As String
            Get
                Return ResourceManager.GetString("User_cmdSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_cmdSaveAndEmail() As String
            Get
                Return ResourceManager.GetString("User_cmdSaveAndEmail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_lblEmail() As String
            Get
                Return ResourceManager.GetString("User_lblEmail", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_lblEmailAgain() As String
            Get
                Return ResourceManager.GetString("User_lblEmailAgain", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_lblHelp() As String
            Get
                Return ResourceManager.GetString("User_lblHelp", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_lblLoginAddress() As String
            Get
                Return ResourceManager.GetString("User_lblLoginAddress", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property User_lblPassword() As String
            Get
                Return ResourceManager.GetString("User_lblPassword", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UserList_AddUser() As String
            Get
                Return ResourceManager.GetString("UserList_AddUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UserList_Created() As String
            Get
                Return ResourceManager.GetString("UserList_Created", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UserList_Email() As String
            Get
                Return ResourceManager.GetString("UserList_Email", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UserList_ValidUntil() As String
            Get
                Return ResourceManager.GetString("UserList_ValidUntil", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ViewSettings_Title() As String
            Get
                Return ResourceManager.GetString("ViewSettings_Title", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
