Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class ProdStrings

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Selranix.QuantityBrowser.AppMain.ProdStrings", GetType(ProdStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnAddRule_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnAddRule_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnApplyToAll_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnApplyToAll_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnApplyToUnassigned_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnApplyToUnassigned_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnGet() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnGet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnInsertRule_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnInsertRule_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnMoveDown_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnMoveDown_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnMoveUp_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnMoveUp_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_btnRemoveRule_Tooltip() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_btnRemoveRule_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Budget_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Budget_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Budget_columnSum() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Budget_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnBuildingElementClassCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnBuildingElementClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnBuildingElementCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnBuildingElementCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnClassCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnGroupCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnGroupCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnResource() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnResource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnResourceGroup() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnResourceGroup", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnResourceType() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnResourceType", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_columnSum() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Procurement_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Procurement_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Procurement_columnSum() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Procurement_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Schedule_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Schedule_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ApplyLetterConnectRules_Schedule_columnSum() As String
            Get
                Return ResourceManager.GetString("ApplyLetterConnectRules_Schedule_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Budget_Title() As String
            Get
                Return ResourceManager.GetString("Budget_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetConnect_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("BudgetConnect_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetConnect_lblLetters() As String
            Get
                Return ResourceManager.GetString("BudgetConnect_lblLetters", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnAddBudgetLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnAddBudgetLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnAddConnection_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnAddConnection_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnConnectCostItems_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnConnectCostItems_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnDeleteBudgetLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnDeleteBudgetLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnRemoveCostItemConnections_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnRemoveCostItemConnections_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnSetSumCheckedForAll_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnSetSumCheckedForAll_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnSetSumCheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnSetSumCheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_btnSetSumUncheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_btnSetSumUncheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_BudgetLetters_columnCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_BudgetLetters_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_BudgetLetters_columnKuaTotalSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_BudgetLetters_columnKuaTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_BudgetLetters_columnName() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_BudgetLetters_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_BudgetLetters_columnQuantity() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_BudgetLetters_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_BudgetLetters_columnUnit() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_BudgetLetters_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdChangeLibrary() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdChangeLibrary", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdDeleteUnusedClassifications_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdDeleteUnusedClassifications_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdPublishToOtherCostControl() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdPublishToOtherCostControl", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdRemoveSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdRemoveSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdReports_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdReports_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_cmdShowCostClasses_Tooltip() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_cmdShowCostClasses_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnLocationCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnLocationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnName() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnPricePerUnit() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnPricePerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ComponentLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ComponentLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menQuantitySource() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menQuantitySource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menQuantitySource_Component() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menQuantitySource_Component", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menQuantitySource_Resource() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menQuantitySource_Resource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menShow() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menShow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menShow_Component() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menShow_Component", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_menShow_Resource() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_menShow_Resource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_RemoveFileInfoLoaded() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_RemoveFileInfoLoaded", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnComponent() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnComponent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnLocationCode() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnLocationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnName() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnPricePerUnit() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnPricePerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnResource() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnResource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnResourceClass() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnResourceClass", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_ResourceLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_ResourceLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_tabCostItems() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_tabCostItems", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BudgetManagement_tabMemo() As String
            Get
                Return ResourceManager.GetString("BudgetManagement_tabMemo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property BusyIndicator_PleaseWait() As String
            Get
                Return ResourceManager.GetString("BusyIndicator_PleaseWait", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnApplyRule() As String
            Get
                Return ResourceManager.GetString("Connect_btnApplyRule", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnApplyRule_Tooltip() As String
            Get
                Return ResourceManager.GetString("Connect_btnApplyRule_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnCopyFromProject() As String
            Get
                Return ResourceManager.GetString("Connect_btnCopyFromProject", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnCopyFromProject_Tooltip() As String
            Get
                Return ResourceManager.GetString("Connect_btnCopyFromProject_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnGet() As String
            Get
                Return ResourceManager.GetString("Connect_btnGet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnShowTotalSumsHide() As String
            Get
                Return ResourceManager.GetString("Connect_btnShowTotalSumsHide", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnShowTotalSumsShow() As String
            Get
                Return ResourceManager.GetString("Connect_btnShowTotalSumsShow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnShowUser() As String
            Get
                Return ResourceManager.GetString("Connect_btnShowUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_btnShowUser_Tooltip() As String
            Get
                Return ResourceManager.GetString("Connect_btnShowUser_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnClassCode() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnClassName() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnClassName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnCode() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnQuantity() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnUnit() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_BuildingElements_columnUser() As String
            Get
                Return ResourceManager.GetString("Connect_BuildingElements_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnClassCode() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnCode() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnComponentGroup() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnComponentGroup", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnQuantity() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnUnit() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Components_columnUser() As String
            Get
                Return ResourceManager.GetString("Connect_Components_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnClassCode() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnCode() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnLocation() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnLocation", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ComponentsWithLocations_columnUser() As String
            Get
                Return ResourceManager.GetString("Connect_ComponentsWithLocations_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_lblCostItems() As String
            Get
                Return ResourceManager.GetString("Connect_lblCostItems", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Letters_columnCode() As String
            Get
                Return ResourceManager.GetString("Connect_Letters_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Letters_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_Letters_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_PinText() As String
            Get
                Return ResourceManager.GetString("Connect_PinText", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnQuantity() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnResourceClass() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnResourceClass", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnResourceGroup() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnResourceGroup", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnResourceNumber() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnResourceNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnUnit() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Resources_columnUser() As String
            Get
                Return ResourceManager.GetString("Connect_Resources_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnCode() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnComponent() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnComponent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnLocation() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnLocation", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnName() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_ResourcesWithLocations_columnUser() As String
            Get
                Return ResourceManager.GetString("Connect_ResourcesWithLocations_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Connect_Title() As String
            Get
                Return ResourceManager.GetString("Connect_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_btnCopyToAll_Tooltip() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_btnCopyToAll_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_btnCopyToUnassigned_Tooltip() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_btnCopyToUnassigned_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_columnName() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_columnProjectNumber() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_columnProjectNumber", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_columnVersion() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_columnVersion", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_lblUseSourceLocations_No() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_lblUseSourceLocations_No", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_lblUseSourceLocations_Yes() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_lblUseSourceLocations_Yes", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_lblUseSourceLocationsInfo() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_lblUseSourceLocationsInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_lblUseSourceLocationsNoInfo() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_lblUseSourceLocationsNoInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_lblUseSourceLocationsYesInfo() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_lblUseSourceLocationsYesInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property CopyLetterConnections_Title() As String
            Get
                Return ResourceManager.GetString("CopyLetterConnections_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DateRangePicker_EndDate() As String
            Get
                Return ResourceManager.GetString("DateRangePicker_EndDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DateRangePicker_StartDate() As String
            Get
                Return ResourceManager.GetString("DateRangePicker_StartDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property DEFAULT_PRELIMINARY_PLAN_UNIT() As String
            Get
                Return ResourceManager.GetString("DEFAULT_PRELIMINARY_PLAN_UNIT", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ExcelFilesFilterDescription() As String
            Get
                Return ResourceManager.GetString("ExcelFilesFilterDescription", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ExportOptionsChoose() As String
            Get
                Return ResourceManager.GetString("ExportOptionsChoose", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Help_Budget() As String
            Get
                Return ResourceManager.GetString("Help_Budget", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Help_Procurement() As String
            Get
                Return ResourceManager.GetString("Help_Procurement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Help_Schedule() As String
            Get
                Return ResourceManager.GetString("Help_Schedule", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property MoreActions() As String
            Get
                Return ResourceManager.GetString("MoreActions", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property PdfFilesFilterDescription() As String
            Get
                Return ResourceManager.GetString("PdfFilesFilterDescription", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Procurement_Title() As String
            Get
                Return ResourceManager.GetString("Procurement_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementConnect_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ProcurementConnect_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementConnect_lblLetters() As String
            Get
                Return ResourceManager.GetString("ProcurementConnect_lblLetters", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnAddPrecursivePlan_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnAddPrecursivePlan_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnAddProcurementLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnAddProcurementLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnConnectCostItems_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnConnectCostItems_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnDeletePrecursivePlan_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnDeletePrecursivePlan_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnDeleteProcurementLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnDeleteProcurementLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnPublishToTCM_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnPublishToTCM_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnSetSumCheckedForAll_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnSetSumCheckedForAll_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnSetSumCheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnSetSumCheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_btnSetSumUncheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_btnSetSumUncheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdChangeLibrary() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdChangeLibrary", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdDetailLevel_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdDetailLevel_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdGetPlannerSchedule_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdGetPlannerSchedule_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdPublishToOtherCostControl() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdPublishToOtherCostControl", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdRemoveSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdRemoveSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdReports_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdReports_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_cmdUpkeep() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_cmdUpkeep", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnLocationCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnLocationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnName() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnPricePerUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnPricePerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ComponentLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ComponentLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menDetailLevel_Component() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menDetailLevel_Component", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menDetailLevel_Resource() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menDetailLevel_Resource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menQuantitySource() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menQuantitySource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menQuantitySource_Component() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menQuantitySource_Component", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menQuantitySource_Resource() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menQuantitySource_Resource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menShow() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menShow", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menShow_Component() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menShow_Component", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_menShow_Resource() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_menShow_Resource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnName() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnPrecursivePlanDate() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnPrecursivePlanDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnPrice() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnPrice", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_PrecursivePlan_columnUser() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_PrecursivePlan_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnDetailLevel() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnDetailLevel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnDifferenceTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnDifferenceTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnEndDate() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnEndDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnKuaTotalHours() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnKuaTotalHours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnKuaTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnKuaTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnName() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnPreliminaryPlanTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnPreliminaryPlanTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnProcurementTypeID() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnProcurementTypeID", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnResponsibilityTitleID() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnResponsibilityTitleID", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnStartDate() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnStartDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnState() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnState", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ProcurementLetters_columnUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ProcurementLetters_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_RemoveFileInfoLoaded() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_RemoveFileInfoLoaded", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnComponent() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnComponent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnLocationCode() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnLocationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnName() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnPricePerUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnPricePerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnResource() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnResource", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnResourceClass() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnResourceClass", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnTotalSum() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnTotalSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_ResourceLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_ResourceLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_tabCostItems() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_tabCostItems", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_tabMemo() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_tabMemo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementManagement_tabPreliminaryPlan() As String
            Get
                Return ResourceManager.GetString("ProcurementManagement_tabPreliminaryPlan", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnAddProcurementType_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnAddProcurementType_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnAddResponsibilityTitle_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnAddResponsibilityTitle_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnDeleteProcurementType_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnDeleteProcurementType_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnDeleteResponsibilityTitle_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnDeleteResponsibilityTitle_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnEditProcurementType_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnEditProcurementType_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_btnEditResponsibilityTitle_Tooltip() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_btnEditResponsibilityTitle_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_columnProcurementTypeCode() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_columnProcurementTypeCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_columnResponsibilityTitleCode() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_columnResponsibilityTitleCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_NameInput_cmdCancel() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_NameInput_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_NameInput_cmdSave() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_NameInput_cmdSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_NameInput_Name() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_NameInput_Name", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_NameInputTitle() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_NameInputTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ProcurementTypeAddError1() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ProcurementTypeAddError1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ProcurementTypeDeleteError1() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ProcurementTypeDeleteError1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ProcurementTypeInUseDeleteConfirm() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ProcurementTypeInUseDeleteConfirm", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ProcurementTypeInUseEditConfirm() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ProcurementTypeInUseEditConfirm", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ProcurementTypeTitle() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ProcurementTypeTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ResponsibilityTitle() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ResponsibilityTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ResponsibilityTitleAddError1() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ResponsibilityTitleAddError1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ResponsibilityTitleDeleteError1() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ResponsibilityTitleDeleteError1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ResponsibilityTitleInUseDeleteConfirm() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ResponsibilityTitleInUseDeleteConfirm", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_ResponsibilityTitleInUseEditConfirm() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_ResponsibilityTitleInUseEditConfirm", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeep_Title() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeep_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeepSettings_None() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeepSettings_None", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeepSettings_ProcurementType() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeepSettings_ProcurementType", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProcurementUpkeepSettings_ResponsibilityTitle() As String
            Get
                Return ResourceManager.GetString("ProcurementUpkeepSettings_ResponsibilityTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProductionProject_btnBudget() As String
            Get
                Return ResourceManager.GetString("ProductionProject_btnBudget", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProductionProject_btnCompare() As String
            Get
                Return ResourceManager.GetString("ProductionProject_btnCompare", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProductionProject_btnOther() As String
            Get
                Return ResourceManager.GetString("ProductionProject_btnOther", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProductionProject_btnProcurement() As String
            Get
                Return ResourceManager.GetString("ProductionProject_btnProcurement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProductionProject_btnSchedule() As String
            Get
                Return ResourceManager.GetString("ProductionProject_btnSchedule", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Project_Title() As String
            Get
                Return ResourceManager.GetString("Project_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_btnCancel() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_btnCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_btnContinue() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_btnContinue", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_btnSave() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_btnSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_btnShowSaveFileDialog() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_btnShowSaveFileDialog", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_Title() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_txtFile() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_txtFile", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_txtInfo1() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_txtInfo1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_txtInfo2() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_txtInfo2", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ProjectLocationSnapshotChanged_txtSave() As String
            Get
                Return ResourceManager.GetString("ProjectLocationSnapshotChanged_txtSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Schedule_Title() As String
            Get
                Return ResourceManager.GetString("Schedule_Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_btnCopyFromProject() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_btnCopyFromProject", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_btnCopyFromProject_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_btnCopyFromProject_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_btnGet() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_btnGet", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_btnShowUser() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_btnShowUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_btnShowUser_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_btnShowUser_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnClassCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnClassName() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnClassName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_BuildingElements_columnUser() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_BuildingElements_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnClassCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_Components_columnUser() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_Components_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnChangeDate() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnChangeDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnClassCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnClassCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnLetterCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnLetterCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnLocation() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnLocation", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnSpace() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ComponentsWithLocations_columnUser() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ComponentsWithLocations_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_lblCostItems() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_lblCostItems", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_lblInfo() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_lblInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_lblInfo1() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_lblInfo1", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_lblLetters() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_lblLetters", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_lblScheduleLetters() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_lblScheduleLetters", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ScheduleLetters_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ScheduleLetters_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleConnect_ScheduleLetters_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleConnect_ScheduleLetters_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnAddConnection_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnAddConnection_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnAddScheduleLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnAddScheduleLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnAddWorkGroup_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnAddWorkGroup_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnConnectCostItems_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnConnectCostItems_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnDeletePlannerInfo() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnDeletePlannerInfo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnDeleteScheduleLetter_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnDeleteScheduleLetter_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnDeleteWorkGroups_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnDeleteWorkGroups_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnLocationsOrder() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnLocationsOrder", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnPlannerDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnPlannerDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnPrint() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnPrint", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnPublishToPlanner() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnPublishToPlanner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnRemoveCostItemConnections_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnRemoveCostItemConnections_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnSetSumCheckedForAll_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnSetSumCheckedForAll_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnSetSumCheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnSetSumCheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnSetSumUncheckedForSelected_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnSetSumUncheckedForSelected_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_btnUpdateLocations_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_btnUpdateLocations_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdCancelPublish() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdCancelPublish", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdChangeLibrary() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdChangeLibrary", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdDeletePlanner() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdDeletePlanner", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdLocations() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdLocations", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdPlannerDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdPlannerDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdPublish() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdPublish", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdReports_Tooltip() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdReports_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdUseCostEstimateHoursForAll() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdUseCostEstimateHoursForAll", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_cmdUseCostEstimateHoursForSelected() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_cmdUseCostEstimateHoursForSelected", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnBuildingElement() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnBuildingElement", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnCalculationCode() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnCalculationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnEndDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnEndDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnHoursPerUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnHoursPerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnLocationCode() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnLocationCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnSpace() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnSpace", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnStartDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnStartDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnSum() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnSum", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnTotalHours() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnTotalHours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_CostItems_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_CostItems_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnAmount() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnAmount", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnDuration() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnDuration", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnHoursPerUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnHoursPerUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnParticipantPercent() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnParticipantPercent", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnTotalHours() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnTotalHours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_Resources_columnUser() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_Resources_columnUser", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnCapacity() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnCapacity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnCode() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnDuration() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnDuration", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnEndDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnEndDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnKuaTotalHours() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnKuaTotalHours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnKuaWorkingConsumption() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnKuaWorkingConsumption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnLocked() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnLocked", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnName() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnQuantity() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnQuantity", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnStartDate() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnStartDate", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnTotalHours() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnTotalHours", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnUnit() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_ScheduleLetters_columnWorkingConsumption() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_ScheduleLetters_columnWorkingConsumption", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_tabCostItems() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_tabCostItems", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_tabMemo() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_tabMemo", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_tabResources() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_tabResources", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_winUseCostEstimateConfirm_cmdCancel() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_winUseCostEstimateConfirm_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_winUseCostEstimateConfirm_cmdOK() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_winUseCostEstimateConfirm_cmdOK", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_winUseCostEstimateConfirm_header() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_winUseCostEstimateConfirm_header", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ScheduleManagement_winUseCostEstimateConfirm_info() As String
            Get
                Return ResourceManager.GetString("ScheduleManagement_winUseCostEstimateConfirm_info", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_btnCancel() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_btnCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_btnCloseDialog() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_btnCloseDialog", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_btnOK() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_btnOK", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_btnShowLetters() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_btnShowLetters", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_columnCode() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_columnName() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_columnUnit() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_lblClass() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_lblClass", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_lblLibrary() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_lblLibrary", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_lblProject() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_lblProject", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property SelectLibrary_Title() As String
            Get
                Return ResourceManager.GetString("SelectLibrary_Title", resourceCulture)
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

        Public Shared ReadOnly Property String102() As String
            Get
                Return ResourceManager.GetString("String102", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String103() As String
            Get
                Return ResourceManager.GetString("String103", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String104() As String
            Get
                Return ResourceManager.GetString("String104", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String105() As String
            Get
                Return ResourceManager.GetString("String105", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String106() As String
            Get
                Return ResourceManager.GetString("String106", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String107() As String
            Get
                Return ResourceManager.GetString("String107", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String108() As String
            Get
                Return ResourceManager.GetString("String108", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String109() As String
            Get
                Return ResourceManager.GetString("String109", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String11() As String
            Get
                Return ResourceManager.GetString("String11", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String110() As String
            Get
                Return ResourceManager.GetString("String110", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String111() As String
            Get
                Return ResourceManager.GetString("String111", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String112() As String
            Get
                Return ResourceManager.GetString("String112", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String113() As String
            Get
                Return ResourceManager.GetString("String113", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String114() As String
            Get
                Return ResourceManager.GetString("String114", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String115() As String
            Get
                Return ResourceManager.GetString("String115", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String116() As String
            Get
                Return ResourceManager.GetString("String116", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String117() As String
            Get
                Return ResourceManager.GetString("String117", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String118() As String
            Get
                Return ResourceManager.GetString("String118", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String119() As String
            Get
                Return ResourceManager.GetString("String119", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String12() As String
            Get
                Return ResourceManager.GetString("String12", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String120() As String
            Get
                Return ResourceManager.GetString("String120", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String121() As String
            Get
                Return ResourceManager.GetString("String121", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String122() As String
            Get
                Return ResourceManager.GetString("String122", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String123() As String
            Get
                Return ResourceManager.GetString("String123", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String124() As String
            Get
                Return ResourceManager.GetString("String124", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property String125() As String
            Get
                Return ResourceManager.GetString("String125", resourceCulture)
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

        Public Shared ReadOnly Property TCMCostControlStateNotPublished() As String
            Get
                Return ResourceManager.GetString("TCMCostControlStateNotPublished", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TCMCostControlStatePublishDisabled() As String
            Get
                Return ResourceManager.GetString("TCMCostControlStatePublishDisabled", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TCMCostControlStatePublishedFromProduction() As String
            Get
                Return ResourceManager.GetString("TCMCostControlStatePublishedFromProduction", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TCMCostControlStateUnPublishedFromProduction() As String
            Get
                Return ResourceManager.GetString("TCMCostControlStateUnPublishedFromProduction", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property TextFilesFilterDescription() As String
            Get
                Return ResourceManager.GetString("TextFilesFilterDescription", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property Title() As String
            Get
                Return ResourceManager.GetString("Title", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ToolbarCheckbox() As String
            Get
                Return ResourceManager.GetString("ToolbarCheckbox", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property ToolbarTitle() As String
            Get
                Return ResourceManager.GetString("ToolbarTitle", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_btnMoveDown_Tooltip() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_btnMoveDown_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_btnMoveUp_Tooltip() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_btnMoveUp_Tooltip", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_cmdCancel() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_cmdCancel", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_cmdSave() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_cmdSave", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_columnCode() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_columnCode", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_columnName() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_columnName", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_columnScale() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_columnScale", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property UpdateProjectLocation_columnUnit() As String
            Get
                Return ResourceManager.GetString("UpdateProjectLocation_columnUnit", resourceCulture)
            End Get
        End Property

        Public Shared ReadOnly Property XmlFilesFilterDescription() As String
            Get
                Return ResourceManager.GetString("XmlFilesFilterDescription", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
