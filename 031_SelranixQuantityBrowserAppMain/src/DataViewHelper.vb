' Stores and restores named grid layouts, called views, for three kinds of browsed data, and turns
' a chosen layout into grid columns. SaveToSettings writes a collection of views as an XML tree
' into client-side settings storage, under a key built by GetIniKeyByOwner. LoadFromSettings reads
' the same key back, passing a built-in preset tree as the default, and rebuilds each view through
' CreateViewFromXML. The column keys in ColumnKeyConsts tie together the XML, the view model, the
' grid column keys and the tooltip bindings, and every comparison of them is case-insensitive.
' CreateGridColumns adds the columns a view selects, and SetGridRowFilters checks the grid's
' columns, so it belongs after CreateGridColumns.
Imports System.Windows
Imports System.Windows.Markup
Imports Infragistics.Controls.Grids
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Collections.ObjectModel
Imports System.Xml.Linq
Imports Talnotec.AppFramework.Silverlight

''' <summary>
''' Every member is Shared, a constant or a nested type, so the class keeps no instance state and
''' the settings store holds everything that persists.
''' </summary>
Public Class DataViewHelper


    ''' <summary>
    ''' Settings section that holds every saved layout; with INI_KEY and the owner key it gives the
    ''' full storage location, for example section 'QBrowser' with key 'Views_Resource'.
    ''' </summary>
    Private Const INI_SECTION As String = "QBrowser"
    ''' <summary>
    ''' Prefix put before the result of GetIniKeyByOwner in both SaveToSettings and
    ''' LoadFromSettings; both places must build the same text, or saved layouts are never read
    ''' back.
    ''' </summary>
    Private Const INI_KEY As String = "Views_"

    ''' <summary>
    ''' Replaces the stored layouts for one owner and price mode with the whole collection passed
    ''' in, so a view removed from voViews is gone from storage after the next save. Each view
    ''' becomes a View element carrying Name, Type, Grouping and ShowAllCostClasses, with its Column
    ''' elements placed directly under it and no Columns wrapper as in the presets.
    ''' CreateViewFromXML reads both shapes because it searches with Descendants.
    ''' </summary>
    Friend Shared Sub SaveToSettings(ByVal voViews As ObservableCollection(Of DataView), ByVal vViewOwner As ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean)

        ' Same key that LoadFromSettings computes for the same arguments; for example (Component,
        ' False) gives 'Component_noprices'.
        Dim lIniKey As String = GetIniKeyByOwner(vViewOwner, vShowPricesAndHours)
        ' GetSortAttributeFromEnum returns Nothing for an unsorted column, and LINQ to XML ignores
        ' null content, so the Sort attribute is simply left out. GetSortFromAttribute maps a
        ' missing attribute back to None, so the sort survives the round trip.
        Dim lXView = New XElement("Views", From lView In voViews _
                      Select New XElement("View", _
                                            New XAttribute("Name", lView.Name), _
                                            New XAttribute("Type", lView.Type), _
                                            New XAttribute("Grouping", lView.Grouping), _
                                            New XAttribute("ShowAllCostClasses", lView.ShowAllCostClasses), _
                                            From lColumn In lView.Columns _
                                            Select New XElement("Column", _
                                                          New XAttribute("Key", lColumn.ColumnKey), _
                                                          New XAttribute("Selected", lColumn.Selected), _
                                                          GetSortAttributeFromEnum(lColumn.Sort), _
                                                          ""))) ' last "" forces Xelement end tags

        ' The tree is stored under INI_SECTION with key INI_KEY plus the owner key. CType raises
        ' an invalid-cast error if the application's client-side settings object is not an
        ' SBAppSettingClientSide.
        CType(clsApp.QBApp.QBAppBus.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.SetValue(Of XElement)(INI_SECTION, INI_KEY & lIniKey, lXView)
        ' SaveSettings comes after SetValue so that the layout just set is part of what gets
        ' persisted.
        CType(clsApp.QBApp.QBAppBus.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.SaveSettings()
    End Sub

    ''' <summary>
    ''' Builds the owner part of the storage key: the owner name, with '_noprices' added when prices
    ''' and hours are hidden, so each owner keeps two independent sets of layouts. Traces:
    ''' (BuildingElement, True) gives 'BuildingElement', and (Resource, False) gives
    ''' 'Resource_noprices'. NotSet matches no case and gives either '' or '_noprices'.
    ''' </summary>
    Private Shared Function GetIniKeyByOwner(ByVal vViewOwner As ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean) As String
        Dim lIniKey As String = ""
        Select Case vViewOwner
            Case ViewOwnerEnum.BuildingElement

                lIniKey = "BuildingElement"
            Case ViewOwnerEnum.Component
                lIniKey = "Component"
            Case ViewOwnerEnum.Resource
                lIniKey = "Resource"
        End Select
        ' The suffix is added after the owner name so it always ends the key; the price-free mode
        ' therefore never reads or overwrites the priced layouts of the same owner.
        If Not vShowPricesAndHours Then
            lIniKey &= "_noprices"
        End If
        Return lIniKey
    End Function


    ''' <summary>
    ''' Returns the stored views for the owner and price mode, with the matching built-in preset
    ''' handed to GetValue as its default value. The presets for the owner are built on every call,
    ''' before storage is read. Each View element found is turned into a DataView, and document
    ''' order is kept, so the first stored view is first in the returned collection.
    ''' </summary>
    Friend Shared Function LoadFromSettings(ByVal vViewOwner As DataViewHelper.ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean) As ObservableCollection(Of DataView)

        Dim lViews = New ObservableCollection(Of DataView)
        Dim lIniKey As String = GetIniKeyByOwner(vViewOwner, vShowPricesAndHours)

        ' Stays Nothing for ViewOwnerEnum.NotSet, which has no Case below.
        Dim lGridPresetXMLVersion As XElement = Nothing
        Select Case vViewOwner
            Case ViewOwnerEnum.BuildingElement
                If vShowPricesAndHours Then
                    ' Priced building-element presets, five views. The first sorts by Code
                    ' ascending and shows cost, labour by cost class and hours. The second sorts
                    ' by TotalCost descending and shows CostPercent. The third is Type 1 and
                    ' starts with the calculation and location codes. The fourth sets
                    ' ShowAllCostClasses, so its cost-class columns are added after the listed
                    ' ones. The fifth adds location and schedule columns. Here the Column elements
                    ' sit inside a Columns wrapper.
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LaborByCostClass), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalHours), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView2), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), New XAttribute("Sort", "desc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CostPercent), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView3), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView4), _
                            New XAttribute("Type", "0"), _
                            New XAttribute("ShowAllCostClasses", True), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView5), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleName"), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleStartDate"), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleEndDate"), New XAttribute("Selected", True), ""))))
                Else
                    ' Price-free building-element presets, with only two views and no cost,
                    ' percentage, labour or hours columns, so nothing priced is offered when
                    ' vShowPricesAndHours is False. The first is Type 0 sorted by Code; the second
                    ' is Type 1 sorted by calculation code.
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView2), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), "")))) ' last "" forces Xelement end tags
                End If


            ' Component presets follow the building-element ones, except that the Type 1 view also
            ' lists ElementCode between the location and the code and ends with GroupCode, which
            ' gives eight columns.
            Case ViewOwnerEnum.Component
                If vShowPricesAndHours Then
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LaborByCostClass), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalHours), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView2), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), New XAttribute("Sort", "desc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CostPercent), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView3), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ElementCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.GroupCode), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView4), _
                            New XAttribute("Type", "0"), _
                            New XAttribute("ShowAllCostClasses", True), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView5), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleName"), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleStartDate"), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", "ScheduleEndDate"), New XAttribute("Selected", True), ""))))
                Else
                    ' Price-free component presets have the same two-view shape as the
                    ' building-element ones; the Type 1 view again carries ElementCode and ends
                    ' with GroupCode.
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView2), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ElementCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Code), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.GroupCode), New XAttribute("Selected", True), "")))) ' last "" forces Xelement end tags
                End If


            ' Resource presets lead with ClassCode instead of Code, and the first view shows
            ' CostPerUnit. The Type 1 view chains the calculation, location, element and component
            ' codes before the class code. The fourth view is Type 1, is named by its own resource
            ' string and ends with ProcurementName. No resource preset sets ShowAllCostClasses or
            ' lists LaborByCostClass or TotalHours.
            Case ViewOwnerEnum.Resource
                If vShowPricesAndHours Then
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CostPerUnit), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView2), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.TotalCost), New XAttribute("Selected", True), New XAttribute("Sort", "desc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CostPercent), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.DefaultView3), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ElementCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ComponentCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.GroupCode), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.ResourceDefaultView4), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ProcurementName), New XAttribute("Selected", True), "")))) ' last "" forces Xelement end tags
                Else
                    ' Price-free resource presets: a Type 0 view sorted by ClassCode, and a Type 1
                    ' view with the same nine-column chain of codes as the priced Type 1 view.
                    lGridPresetXMLVersion = _
                    New XElement("Views", _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView1), _
                            New XAttribute("Type", "0"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""))), _
                        New XElement("View", _
                            New XAttribute("Name", My.Resources.QMStrings.TempDefaultView2), _
                            New XAttribute("Type", "1"), _
                            New XElement("Columns", _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.CalculationCode), New XAttribute("Selected", True), New XAttribute("Sort", "asc"), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.LocationCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ElementCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ComponentCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.ClassCode), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Name), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Quantity), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.Unit), New XAttribute("Selected", True), ""), _
                                New XElement("Column", New XAttribute("Key", QuantityBrowser.AppMain.DataViewHelper.ColumnKeyConsts.GroupCode), New XAttribute("Selected", True), "")))) ' last "" forces Xelement end tags
                End If
        End Select

        ' The lookup uses the same section and key that SaveToSettings writes, with the preset as
        ' the default argument. Descendants('View') finds every View element below the root,
        ' whether the tree came from storage or from the preset. The identity Select only exposes
        ' those elements as a sequence.
        Dim lXVersion As IEnumerable(Of XElement) = (CType(clsApp.QBApp.QBAppBus.SettingsClientSide, SBAppSettingClientSide).SettingsIsolateStorage.GetValue(Of XElement)(INI_SECTION, INI_KEY & lIniKey, lGridPresetXMLVersion)). _
            Descendants("View").Select(Function(v) v)

        ' Views are added in document order, so the caller gets them in the order SaveToSettings
        ' wrote them, or in preset order.
        For Each lView As XElement In lXVersion
            Dim lNewView = CreateViewFromXML(lView, vViewOwner, vShowPricesAndHours)
            lViews.Add(lNewView)
        Next
        Return lViews

    End Function

    ''' <summary>
    ''' Rebuilds one DataView from a View element. Name and Type are required, because reading
    ''' .Value from a missing attribute fails with a null reference. Grouping and ShowAllCostClasses
    ''' are optional; when they are absent, the view keeps whatever the DataView constructor set.
    ''' Each Column element becomes a DataViewColumn whose name, numeric flag and always-selected
    ''' flag come from its key, as in CreateColumn, plus the stored Selected and Sort values.
    ''' </summary>
    Private Shared Function CreateViewFromXML(ByVal voElement As XElement, ByVal vViewOwner As ViewOwnerEnum, ByVal vShowPricesAndHours As Boolean) As DataView


        Dim lNewView As DataView
        ' Collects the merged column list, which is assigned to the view only after every column
        ' has been built.
        Dim lColumns As ObservableCollection(Of DataViewColumn) = New ObservableCollection(Of DataViewColumn)
        ' Type is stored as text ('0' or '1' in the presets) and converted with CInt, which
        ' accepts numeric text and raises an error on anything else.
        lNewView = New DataView(vViewOwner, vShowPricesAndHours) With {.Name = voElement.Attribute("Name").Value, .Type = CInt(voElement.Attribute("Type").Value)}
        If Not IsNothing(voElement.Attribute("Grouping")) Then
            ' The presets never write Grouping, so preset views keep the constructor's grouping
            ' value.
            lNewView.Grouping = CInt(voElement.Attribute("Grouping").Value)
        End If

        If Not IsNothing(voElement.Attribute("ShowAllCostClasses")) Then
            ' CBool reads the 'true' or 'false' text that LINQ to XML writes for Boolean attribute
            ' values; in each owner's presets only the fourth priced building-element and
            ' component views set this attribute.
            lNewView.ShowAllCostClasses = CBool(voElement.Attribute("ShowAllCostClasses").Value)
        End If

        ' Descendants('Column') finds columns at any depth, so both the preset form
        ' (View/Columns/Column) and the saved form (View/Column) are read. The parsed columns come
        ' first. Union then adds those of the view's existing Columns that DataViewColumn's
        ' default equality does not treat as already present, and it also drops repeats within the
        ' parsed list under the same equality.
        For Each lColumn As DataViewColumn In voElement.Descendants("Column").Select( _
            Function(c)
                Dim lXmlColumn As New DataViewColumn With _
                    {.ColumnKey = c.Attribute("Key").Value, .Selected = CBool(c.Attribute("Selected").Value)}
                ' The display name depends on the owner only for ClassCode and ClassDescription;
                ' every other key maps to the same header for all owners.
                lXmlColumn.ColumnName = DataViewHelper.ReturnColumnsNameByKey(lXmlColumn.ColumnKey, vViewOwner)
                lXmlColumn.IsNumeric = DataViewHelper.IsNumericColumn(lXmlColumn.ColumnKey)
                lXmlColumn.AlwaysSelected = DataViewHelper.IsAlwaysSelected(lXmlColumn.ColumnKey)
                ' Sort is optional; a missing attribute or an unrecognised value gives
                ' SortEnum.None.
                lXmlColumn.Sort = DataViewHelper.GetSortFromAttribute(c.Attribute("Sort"))
                Return lXmlColumn
            End Function).Union(lNewView.Columns)

            lColumns.Add(lColumn)
        Next
        ' The merged list replaces the view's Columns only after the loop, so the Union has
        ' finished reading the old collection before the swap.
        lNewView.Columns = lColumns
        Return lNewView
    End Function

    ''' <summary>
    ''' Maps the optional Sort attribute to the enum without regard to case: 'asc', 'ASC' and 'Asc'
    ''' all give Asc, and 'desc' gives Desc. Any other text, or a missing attribute, gives None.
    ''' </summary>
    Private Shared Function GetSortFromAttribute(ByVal vSort As XAttribute) As DataViewColumn.SortEnum
        Dim lSort As DataViewColumn.SortEnum = DataViewColumn.SortEnum.None
        If Not IsNothing(vSort) Then
            Select Case UCase(vSort.Value.ToString)
                Case "ASC"
                    lSort = DataViewColumn.SortEnum.Asc
                Case "DESC"
                    lSort = DataViewColumn.SortEnum.Desc
            End Select
        End If
        Return lSort
    End Function
    ''' <summary>
    ''' The reverse of GetSortFromAttribute, used when writing. Asc and Desc produce lower-case
    ''' 'asc' and 'desc' attributes; None produces Nothing, which the XElement constructor in
    ''' SaveToSettings skips.
    ''' </summary>
    Private Shared Function GetSortAttributeFromEnum(ByVal vSort As DataViewColumn.SortEnum) As XAttribute
        Dim lSort As XAttribute = Nothing
        Select Case vSort
            Case DataViewColumn.SortEnum.Asc
                lSort = New XAttribute("Sort", "asc")
            Case DataViewColumn.SortEnum.Desc
                lSort = New XAttribute("Sort", "desc")
        End Select
        Return lSort
    End Function

    ''' <summary>
    ''' Column keys used as the stored XML Key attribute, as DataViewColumn.ColumnKey, as the grid
    ''' column Key and as binding paths for tooltips. Every comparison in this class upper-cases
    ''' both sides, so the casing of a stored key does not matter. If a value here changes, layouts
    ''' already saved under the old text fall through to the upper-cased fallback header.
    ''' </summary>
    Friend Class ColumnKeyConsts

        ''' <summary>
        ''' The stored text ('CalcCode') differs from the constant's name, so code must use the
        ''' constant, not the name, as the key.
        ''' </summary>
        Friend Const CalculationCode As String = "CalcCode"
        Friend Const CalculationDescription As String = "CalcDescription"

        Friend Const ElementClassCode As String = "ElementClassCode"
        Friend Const ElementClassDescription As String = "ElementClassDescription"

        Friend Const ElementCode As String = "ElementCode"
        Friend Const ElementName As String = "ElementName"


        Friend Const ComponentClassCode As String = "ComponentClassCode"
        Friend Const ComponentCode As String = "ComponentCode"
        Friend Const ComponentName As String = "ComponentName"

        Friend Const ClassCode As String = "ClassCode"
        Friend Const ClassDescription As String = "ClassDescription"

        Friend Const Code As String = "Code"
        ''' <summary>
        ''' Name is the only key IsAlwaysSelected reports as always selected; it is also the tooltip
        ''' field shown for Code columns.
        ''' </summary>
        Friend Const Name As String = "Name"
        Friend Const Quantity As String = "Quantity"
        Friend Const Unit As String = "Unit"


        ''' <summary>
        ''' TotalCost, CostPercent and CostPerUnit, together with Quantity and the three hours keys
        ''' below, are the seven keys IsNumericColumn treats as numeric. LaborByCostClass is not a
        ''' data field: CreateGridColumns expands it into per-cost-class columns.
        ''' </summary>
        Friend Const TotalCost As String = "TotalCost"
        Friend Const CostPercent As String = "CostPercent"
        Friend Const CostPerUnit As String = "CostPerUnit"
        Friend Const LaborByCostClass As String = "LaborByCostClass"

        Friend Const TotalHours As String = "TotalHours"
        Friend Const HoursPercent As String = "HoursPercent"
        Friend Const HoursPerUnit As String = "HoursPerUnit"

        Friend Const LocationCode As String = "LocationCode"
        Friend Const LocationName As String = "LocationName"

        Friend Const GroupCode As String = "GroupCode"
        Friend Const GroupName As String = "GroupName"

        Friend Const SpaceCode As String = "SpaceCode"

        Friend Const ScheduleCode As String = "ScheduleCode"
        ''' <summary>
        ''' The presets spell the schedule keys as string literals equal to these constants.
        ''' ScheduleStartDate and ScheduleEndDate get a short-date format in CreateGridColumns.
        ''' </summary>
        Friend Const ScheduleName As String = "ScheduleName"
        Friend Const ScheduleStartDate As String = "ScheduleStartDate"
        Friend Const ScheduleEndDate As String = "ScheduleEndDate"

        Friend Const ProcurementCode As String = "ProcurementCode"
        Friend Const ProcurementName As String = "ProcurementName"

        Friend Const BudgetCode As String = "BudgetCode"
        Friend Const BudgetName As String = "BudgetName"


    End Class

    ''' <summary>
    ''' The kind of data a view belongs to. It is kept through the settings key, not in the XML.
    ''' NotSet has no owner prefix in the key and no presets.
    ''' </summary>
    Public Enum ViewOwnerEnum As Short
        NotSet = -1
        BuildingElement = 0
        Component = 1
        Resource = 2
    End Enum
    ''' <summary>
    ''' Builds a column description from a key alone, without XML. Selected and Sort keep the
    ''' DataViewColumn defaults, and the name, numeric flag and always-selected flag come from the
    ''' same helpers CreateViewFromXML uses.
    ''' </summary>
    Friend Shared Function CreateColumn(ByVal vKey As String, ByVal vViewOwner As ViewOwnerEnum) As DataViewColumn
        Dim lColumn As New DataViewColumn With {.ColumnKey = vKey, .AlwaysSelected = DataViewHelper.IsAlwaysSelected(vKey), .IsNumeric = IsNumericColumn(vKey), .ColumnName = ReturnColumnsNameByKey(vKey, vViewOwner)}
        Return lColumn
    End Function

    ''' <summary>
    ''' True only for the Name key, in any casing. For any other key the function reaches its end
    ''' without a Return, and Visual Basic then returns the Boolean default, False.
    ''' </summary>
    Friend Shared Function IsAlwaysSelected(ByVal vKey As String) As Boolean
        If (vKey.ToUpper = ColumnKeyConsts.Name.ToUpper) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' True for Quantity, TotalHours, HoursPerUnit, CostPerUnit, TotalCost, CostPercent and
    ''' HoursPercent in any casing; any other key reaches the end of the function and gives False.
    ''' </summary>
    Friend Shared Function IsNumericColumn(ByVal vKey As String) As Boolean
        Select Case vKey.ToUpper
            Case ColumnKeyConsts.Quantity.ToUpper, ColumnKeyConsts.TotalHours.ToUpper, _
                    ColumnKeyConsts.HoursPerUnit.ToUpper, ColumnKeyConsts.CostPerUnit.ToUpper, ColumnKeyConsts.TotalCost.ToUpper, _
                     ColumnKeyConsts.CostPercent.ToUpper, ColumnKeyConsts.HoursPercent.ToUpper
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Maps a column key to its localized header text from the resource strings, matching without
    ''' regard to case. An unknown key is returned upper-cased as its own header, so 'ExtraField'
    ''' becomes 'EXTRAFIELD', and a key outside ColumnKeyConsts still gets a visible header.
    ''' </summary>
    Friend Shared Function ReturnColumnsNameByKey(ByVal vKey As String, ByVal vOwner As ViewOwnerEnum) As String
        Select Case vKey.ToUpper
            Case ColumnKeyConsts.CalculationCode.ToUpper : Return My.Resources.QMStrings.String70
            Case ColumnKeyConsts.CalculationDescription.ToUpper : Return My.Resources.QMStrings.String71

            ' One key, two headers: Resource views use one resource string for ClassCode, and
            ' every other owner uses another; ClassDescription below follows the same rule.
            Case ColumnKeyConsts.ClassCode.ToUpper : If vOwner = ViewOwnerEnum.Resource Then Return My.Resources.QMStrings.String45 Else Return My.Resources.QMStrings.String1
            Case ColumnKeyConsts.ClassDescription.ToUpper : If vOwner = ViewOwnerEnum.Resource Then Return My.Resources.QMStrings.String81 Else Return My.Resources.QMStrings.String72

            Case ColumnKeyConsts.Code.ToUpper : Return My.Resources.QMStrings.String2
            Case ColumnKeyConsts.Name.ToUpper : Return My.Resources.QMStrings.String3
            Case ColumnKeyConsts.Quantity.ToUpper : Return My.Resources.QMStrings.String4
            Case ColumnKeyConsts.Unit.ToUpper : Return My.Resources.QMStrings.String5

            Case ColumnKeyConsts.TotalCost.ToUpper : Return My.Resources.QMStrings.String6
            Case ColumnKeyConsts.CostPerUnit.ToUpper : Return My.Resources.QMStrings.String7
            Case ColumnKeyConsts.CostPercent.ToUpper : Return My.Resources.QMStrings.String69

            Case ColumnKeyConsts.TotalHours.ToUpper : Return My.Resources.QMStrings.String8
            Case ColumnKeyConsts.HoursPerUnit.ToUpper : Return My.Resources.QMStrings.String9
            Case ColumnKeyConsts.HoursPercent.ToUpper : Return My.Resources.QMStrings.String68

            Case ColumnKeyConsts.LocationCode.ToUpper : Return My.Resources.QMStrings.String10
            Case ColumnKeyConsts.LocationName.ToUpper : Return My.Resources.QMStrings.String11


            Case ColumnKeyConsts.ElementClassCode.ToUpper : Return My.Resources.QMStrings.String12
            Case ColumnKeyConsts.ElementClassDescription.ToUpper : Return My.Resources.QMStrings.String75
            Case ColumnKeyConsts.ElementCode.ToUpper : Return My.Resources.QMStrings.String13
            Case ColumnKeyConsts.ElementName.ToUpper : Return My.Resources.QMStrings.String14

            Case ColumnKeyConsts.ComponentClassCode.ToUpper : Return My.Resources.QMStrings.String15
            Case ColumnKeyConsts.ComponentCode.ToUpper : Return My.Resources.QMStrings.String16
            Case ColumnKeyConsts.ComponentName.ToUpper : Return My.Resources.QMStrings.String17

            Case ColumnKeyConsts.LaborByCostClass.ToUpper : Return My.Resources.QMStrings.String76

            Case ColumnKeyConsts.GroupCode.ToUpper : Return My.Resources.QMStrings.String79
            Case ColumnKeyConsts.GroupName.ToUpper : Return My.Resources.QMStrings.String80

            Case ColumnKeyConsts.SpaceCode.ToUpper : Return My.Resources.QMStrings.String93

            Case ColumnKeyConsts.ScheduleCode.ToUpper : Return My.Resources.QMStrings.String94
            Case ColumnKeyConsts.ScheduleName.ToUpper : Return My.Resources.QMStrings.String95
            Case ColumnKeyConsts.ScheduleStartDate.ToUpper : Return My.Resources.QMStrings.String96
            Case ColumnKeyConsts.ScheduleEndDate.ToUpper : Return My.Resources.QMStrings.String97

            Case ColumnKeyConsts.ProcurementCode.ToUpper : Return My.Resources.QMStrings.String98
            Case ColumnKeyConsts.ProcurementName.ToUpper : Return My.Resources.QMStrings.String99

            Case ColumnKeyConsts.BudgetCode.ToUpper : Return My.Resources.QMStrings.String100
            Case ColumnKeyConsts.BudgetName.ToUpper : Return My.Resources.QMStrings.String101

            Case Else
                ' The fallback header for any key not listed above.
                Return UCase(vKey)
        End Select
    End Function

    ''' <summary>
    ''' Adds a grid column for each selected column of the view, in the view's column order. When
    ''' ShowAllCostClasses is set, it then adds the cost-class columns at the end. It only adds
    ''' columns and never clears the grid first. The LaborByCostClass entry becomes one column per
    ''' cost class when ShowAllCostClasses is off, and adds nothing when it is on, because
    ''' CreateAllCostClassColumns covers that case after the loop.
    ''' </summary>
    Public Shared Sub CreateGridColumns(ByVal voSelectedView As DataView, ByVal qBXamGrid As QBXamGrid, ByVal voCostClasses As System.Collections.Generic.IEnumerable(Of Selranix.QuantityBrowser.Server.Model.ProjectCostClass))

        ' Counts cost classes during the LaborByCostClass expansion; it starts at 0 and is
        ' declared once for the whole loop over view columns.
        Dim lColumnCount As Integer
        Dim lColumnHeader As String
        Dim lColumnKey As String
        Dim lColumnDataKey As String
        For Each lVCol As DataViewColumn In voSelectedView.Columns
            If lVCol.Selected Then

                ' Compared upper-cased, so a stored key in any casing, such as 'laborbycostclass',
                ' is still expanded.
                If lVCol.ColumnKey.ToUpper = DataViewHelper.ColumnKeyConsts.LaborByCostClass.ToUpper Then
                    If Not voSelectedView.ShowAllCostClasses Then
                        ' When no cost classes are supplied, the LaborByCostClass entry adds no
                        ' column.
                        If Not IsNothing(voCostClasses) Then
                            For Each lCostClass In voCostClasses
                                ' The counter goes up before the test. With twelve cost classes,
                                ' classes 1 to 9 get LaborCostClass1 to LaborCostClass9, class 10
                                ' gets LaborCostClassOther, and class 11 raises the count to 11
                                ' and ends the loop, so at most ten columns are added.
                                lColumnCount = lColumnCount + 1
                                If lColumnCount > 10 Then
                                    Exit For
                                End If
                                If lColumnCount <= 9 Then

                                    ' The key is 'LaborCostClass' followed by the 1-based
                                    ' position, so the third class gives 'LaborCostClass3'. The
                                    ' header fills resource format String77 with the class code.
                                    lColumnKey = "LaborCostClass" & lColumnCount.ToString
                                    lColumnHeader = String.Format(My.Resources.QMStrings.String77, lCostClass.Code)
                                Else
                                    'if more than 9 add only one column for 10th and more cost classes
                                    'to save available width
                                    lColumnKey = "LaborCostClassOther"
                                    ' From the tenth cost class on, one shared column is used;
                                    ' because the loop stops at the eleventh, only the tenth class
                                    ' actually adds it.
                                    lColumnHeader = My.Resources.QMStrings.String78
                                End If

                                'ADD CUSTOM COLUMN
                                Dim lnumColumn As New Infragistics.Controls.Grids.TextColumn With {.Key = lColumnKey, .HeaderText = lColumnHeader}
                                ' Right-aligned with '{0:#,0.00}', which gives group separators
                                ' and exactly two decimals, so 1234.5 shows as 1,234.50 under an
                                ' English culture.
                                lnumColumn.HorizontalContentAlignment = HorizontalAlignment.Right
                                lnumColumn.FormatString = "{0:#,0.00}"
                                lnumColumn.AllowToolTips = AllowToolTips.Always
                                ' The tooltip is fixed text for the column: resource format
                                ' String73 filled with the class's SocExpPercent, made into a
                                ' template by CreateStaticTextTooltip.
                                lnumColumn.ToolTipContentTemplate = DataViewHelper.CreateStaticTextTooltip(String.Format(My.Resources.QMStrings.String73, lCostClass.SocExpPercent))
                                ' The per-class columns go in at the point where LaborByCostClass
                                ' stands among the view's columns, in cost-class order.
                                qBXamGrid.Columns.Add(lnumColumn)
                            Next
                        End If
                    End If
                Else

                    ' An ordinary column uses the view column's key as the grid key and its
                    ' resolved display name as the header.
                    Dim lColumn As New Infragistics.Controls.Grids.TextColumn With {.Key = lVCol.ColumnKey, .HeaderText = lVCol.ColumnName}
                    If lVCol.IsNumeric Then
                        lColumn.HorizontalContentAlignment = HorizontalAlignment.Right
                        lColumn.FormatString = "{0:#,0.00}"
                    Else
                        ' Among the non-numeric columns, only the two schedule date columns get a
                        ' format, the '{0:d}' short date; the others keep the grid's default
                        ' display.
                        If lVCol.ColumnKey.ToUpper = DataViewHelper.ColumnKeyConsts.ScheduleStartDate.ToUpper OrElse lVCol.ColumnKey.ToUpper = DataViewHelper.ColumnKeyConsts.ScheduleEndDate.ToUpper Then
                            lColumn.FormatString = "{0:d}"
                        End If
                    End If


                    ' The stored sort becomes the column's initial sort direction; None leaves
                    ' IsSorted as it is.
                    Select Case lVCol.Sort
                        Case DataViewColumn.SortEnum.Asc
                            lColumn.IsSorted = SortDirection.Ascending
                        Case DataViewColumn.SortEnum.Desc
                            lColumn.IsSorted = SortDirection.Descending
                        Case DataViewColumn.SortEnum.None
                    End Select

                    ' Reset on every pass, because the variable is declared outside the loop and
                    ' would otherwise carry the previous column's tooltip field.
                    lColumnDataKey = ""
                    'select the tolltip data column if necessary
                    Select Case lVCol.ColumnKey.ToUpper
                        ' Chooses the data field shown as a tooltip for code columns; for example,
                        ' a Code column shows the row's Name on hover, and a LocationCode column
                        ' shows LocationName.
                        Case DataViewHelper.ColumnKeyConsts.ClassCode.ToUpper
                            ' ClassCode gets its ClassDescription tooltip only in Resource views
                            ' that report IsDetailedView; in any other view it gets none.
                            If voSelectedView.ViewOwner = ViewOwnerEnum.Resource And voSelectedView.IsDetailedView Then
                                lColumnDataKey = DataViewHelper.ColumnKeyConsts.ClassDescription
                            End If

                        Case DataViewHelper.ColumnKeyConsts.Code.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.Name


                        ' ElementClassCode is matched but sets no tooltip field, so it ends up
                        ' like any key not listed here.
                        Case DataViewHelper.ColumnKeyConsts.ElementClassCode.ToUpper

                        Case DataViewHelper.ColumnKeyConsts.ElementCode.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.ElementName


                        Case DataViewHelper.ColumnKeyConsts.ComponentCode.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.ComponentName


                        Case DataViewHelper.ColumnKeyConsts.CalculationCode.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.CalculationDescription


                        Case DataViewHelper.ColumnKeyConsts.LocationCode.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.LocationName


                        Case DataViewHelper.ColumnKeyConsts.GroupCode.ToUpper
                            lColumnDataKey = DataViewHelper.ColumnKeyConsts.GroupName

                    End Select

                    'add tooltips only if needed
                    If Len(Trim(lColumnDataKey)) Then
                        ' The length of the trimmed key is converted to Boolean, so only a
                        ' non-blank field name gets a tooltip; the template binds to that field of
                        ' the row's data item.
                        lColumn.AllowToolTips = AllowToolTips.Always
                        lColumn.ToolTipContentTemplate = DataViewHelper.CreateDatatemplate(lColumnDataKey)
                    End If

                    qBXamGrid.Columns.Add(lColumn)

                End If


            End If
        Next
        ' Columns for ShowAllCostClasses views always go after every listed column, whatever
        ' position LaborByCostClass had in the view.
        If voSelectedView.ShowAllCostClasses Then
            CreateAllCostClassColumns(qBXamGrid, voCostClasses)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same ten-column cap and key scheme as the expansion in CreateGridColumns, so the
    ''' keys LaborCostClass1 to LaborCostClass9 and LaborCostClassOther match in both modes. The
    ''' headers differ: 'Definition (Code)' here, and resource String92 for the overflow column.
    ''' Nothing is added when costClasses is Nothing.
    ''' </summary>
    Private Shared Sub CreateAllCostClassColumns(ByVal grid As QBXamGrid, ByVal costClasses As IEnumerable(Of ProjectCostClass))

        If Not IsNothing(costClasses) Then
            Dim lColumnCount As Integer = 0
            For Each lCostClass In costClasses
                ' The count goes up before the test, so the eleventh class makes it 11 and stops
                ' the loop, after the tenth class has already added the single overflow column.
                lColumnCount = lColumnCount + 1
                If lColumnCount > 10 Then
                    Exit For
                End If
                Dim lColumnKey As String = ""
                Dim lColumnHeader As String = ""
                If lColumnCount <= 9 Then
                    lColumnKey = "LaborCostClass" & lColumnCount.ToString
                    ' For example, Definition 'Labour' with Code 'L1' gives the header 'Labour
                    ' (L1)'.
                    lColumnHeader = String.Format("{0} ({1})", lCostClass.Definition, lCostClass.Code)
                Else
                    'if more than 9 add only one column for 10th and more cost classes
                    'to save available width
                    lColumnKey = "LaborCostClassOther"
                    lColumnHeader = My.Resources.QMStrings.String92
                End If

                'ADD CUSTOM COLUMN
                Dim lnumColumn As New Infragistics.Controls.Grids.TextColumn With {.Key = lColumnKey, .HeaderText = lColumnHeader}
                lnumColumn.HorizontalContentAlignment = HorizontalAlignment.Right
                lnumColumn.FormatString = "{0:#,0.00}"
                lnumColumn.AllowToolTips = AllowToolTips.Always
                ' The tooltip is the same String73 format filled with this class's SocExpPercent,
                ' as in the expansion inside CreateGridColumns.
                lnumColumn.ToolTipContentTemplate = DataViewHelper.CreateStaticTextTooltip(String.Format(My.Resources.QMStrings.String73, lCostClass.SocExpPercent))
                grid.Columns.Add(lnumColumn)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Adds a filter to the grid only when its field exists as a column key in the grid, so it must
    ''' run after CreateGridColumns. A filter for a column the current view does not show, such as
    ''' LocationCode on a view without it, is dropped without notice. Filters are added to the
    ''' grid's existing ones, which are not cleared; a Nothing collection adds nothing.
    ''' </summary>
    Friend Shared Sub SetGridRowFilters(ByVal grid As QBXamGrid, ByVal rowFilters As RowFiltersCollection)
        If Not IsNothing(rowFilters) Then
            For Each lfilter In rowFilters
                ' Matches the filter's FieldName to a grid column Key with the = operator, so the
                ' filter must name the column with the same key text the grid holds.
                If Not IsNothing((From lColumn In grid.Columns Where lColumn.Key = lfilter.FieldName).FirstOrDefault) Then
                    grid.FilteringSettings.RowFiltersCollection.Add(lfilter)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Builds a tooltip template by parsing XAML text at run time; its TextBlock binds to the named
    ''' field of the row data, so 'LocationName' gives Text='{Binding LocationName}'. The key goes
    ''' into the markup as it is, so it must be a valid binding path.
    ''' </summary>
    Public Shared Function CreateDatatemplate(ByVal vColumnDataKey As String) As DataTemplate

        ' XamlReader.Parse uses the default namespace on the root element to resolve DataTemplate
        ' and TextBlock; the line breaks and spaces only format the text.
        Dim lDatatemplate As DataTemplate = CType(XamlReader.Parse("<DataTemplate" & vbNewLine _
                      & "                xmlns=""http://schemas.microsoft.com/client/2007"">" & vbNewLine _
                      & "                <TextBlock Text=""{Binding " & vColumnDataKey & "}""/>" & vbNewLine _
                      & "              </DataTemplate>"), DataTemplate)
        Return lDatatemplate


    End Function
    ''' <summary>
    ''' Works like CreateDatatemplate but with literal text instead of a binding, so every row of
    ''' the column shows the same tooltip.
    ''' </summary>
    Public Shared Function CreateStaticTextTooltip(ByVal vText As String) As DataTemplate

        Dim lDatatemplate As DataTemplate = CType(XamlReader.Parse("<DataTemplate" & vbNewLine _
                      & "                xmlns=""http://schemas.microsoft.com/client/2007"">" & vbNewLine _
                      & "                <TextBlock Text=""" & vText & """/>" & vbNewLine _
                      & "              </DataTemplate>"), DataTemplate)
        Return lDatatemplate

    End Function
End Class
