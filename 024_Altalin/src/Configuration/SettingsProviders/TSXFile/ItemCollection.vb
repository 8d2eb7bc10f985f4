Imports System.Xml
Imports System.Xml.Serialization

Imports Altalin.Configuration.Settings

Namespace Configuration.SettingsProviders.TSXFile
''' <summary>
''' Base for groups and lists: a Value attribute plus nested child items, converted in both
''' directions.
''' </summary>
Public MustInherit Class ItemCollection
    Inherits Item

    <XmlAttribute("Value")> Public Value As String
    ''' <summary>
    ''' Value is serialized as an attribute of the group or list element. loadFromSource fills it
    ''' from the Settings object, and saveToSource passes it back to SetItemGroup or SetItemList.
    ''' </summary>
    Protected aItems As New ArrayList

    ''' <summary>
    ''' Every concrete item type must be listed here, because XmlSerializer fails on an ArrayList
    ''' element of an unlisted type.
    ''' </summary>
    <XmlArray("Items"),
    XmlArrayItem(GetType(BooleanItem), ElementName:="BooleanItem"),
    XmlArrayItem(GetType(DoubleItem), ElementName:="DoubleItem"),
    XmlArrayItem(GetType(IntegerItem), ElementName:="IntegerItem"),
    XmlArrayItem(GetType(ItemList), ElementName:="ItemList"),
    XmlArrayItem(GetType(ItemGroup), ElementName:="ItemGroup"),
    XmlArrayItem(GetType(RGBItem), ElementName:="RGBItem"),
    XmlArrayItem(GetType(StringItem), ElementName:="StringItem"),
    XmlArrayItem(GetType(EncryptedItem), ElementName:="EncryptedItem")>
    Public Property Items() As ArrayList
        Get
            ' Returns the live backing list, not a copy, so anything added through Items lands in
            ' aItems. aItems is the list that saveToSource iterates.
            Items = aItems
        End Get
        Set(NewItems As ArrayList)
            ' Replaces the backing list outright. If Nothing is assigned, the For Each in
            ' saveToSource throws a NullReferenceException.
            aItems = NewItems
        End Set
    End Property

    ''' <summary>
    ''' Copies this collection's key and its writable items. Read-only items and item types not
    ''' handled below are dropped.
    ''' </summary>
    Friend Sub loadFromSource(ByRef Source As Settings.ItemCollection)
        ' Items are appended to whatever the list already holds, not replaced, so loading twice
        ' into one instance keeps the earlier entries as well.
        Key = Source.Key

        ' Items are added in the order ItemKeys yields them, and saveToSource later writes them
        ' back in that same order.
        For Each sItem As String In Source.ItemKeys
            If Not Source.GetItem(sItem, False).IsReadOnly() Then
                Dim AltalinItem As Settings.Item
                AltalinItem = Source.GetItem(sItem, False)

                ' The branches are tested top to bottom and only the first match runs. If one
                ' Settings type derives from another, this order decides which XML type it
                ' becomes.
                If TypeOf AltalinItem Is Settings.BooleanItem Then
                    Dim rBooleanItem As New BooleanItem
                    rBooleanItem.Key = AltalinItem.Key
                    rBooleanItem.Value = CType(AltalinItem, Settings.BooleanItem).value
                    Items.Add(rBooleanItem)
                ElseIf TypeOf AltalinItem Is Settings.DoubleItem Then
                    Dim rDoubleItem As New DoubleItem
                    rDoubleItem.Key = AltalinItem.Key
                    rDoubleItem.Value = CType(AltalinItem, Settings.DoubleItem).value
                    Items.Add(rDoubleItem)
                ElseIf TypeOf AltalinItem Is Settings.IntegerItem Then
                    Dim rIntegerItem As New IntegerItem
                    rIntegerItem.Key = AltalinItem.Key
                    rIntegerItem.Value = CType(AltalinItem, Settings.IntegerItem).value
                    Items.Add(rIntegerItem)
                ElseIf TypeOf AltalinItem Is Settings.ItemGroup Then
                    Dim rItemGroup As New ItemGroup
                    rItemGroup.Key = AltalinItem.Key
                    rItemGroup.Value = CType(AltalinItem, Settings.ItemGroup).Value
                    ' Children are converted recursively after the group's own key and value are
                    ' set.
                    rItemGroup.loadFromSource(CType(AltalinItem, Settings.ItemGroup))
                    Items.Add(rItemGroup)
                ElseIf TypeOf AltalinItem Is Settings.ItemList Then
                    Dim rItemList As New ItemList
                    rItemList.Key = AltalinItem.Key
                    rItemList.Value = CType(AltalinItem, Settings.ItemList).Value
                    ' ChildKey is copied along with Value because saveToSource needs both when it
                    ' recreates the list through SetItemList.
                    rItemList.ChildKey = CType(AltalinItem, Settings.ItemList).ChildKey
                    rItemList.loadFromSource(CType(AltalinItem, Settings.ItemList))
                    Items.Add(rItemList)
                ElseIf TypeOf AltalinItem Is Settings.RGBItem Then
                    Dim rRGBItem As New RGBItem
                    rRGBItem.Key = AltalinItem.Key
                    ' The Settings properties Red, Green and Blue map onto the short XML
                    ' attributes R, G and B.
                    rRGBItem.R = CType(AltalinItem, Settings.RGBItem).Red
                    rRGBItem.G = CType(AltalinItem, Settings.RGBItem).Green
                    rRGBItem.B = CType(AltalinItem, Settings.RGBItem).Blue
                    Items.Add(rRGBItem)
                ElseIf TypeOf AltalinItem Is Settings.EncryptedItem Then
                    Dim rEncryptedItem As New EncryptedItem
                    rEncryptedItem.Key = AltalinItem.Key
                    ' The already encrypted text is stored, never the plain value.
                    rEncryptedItem.Value = CType(AltalinItem, Settings.EncryptedItem).EncryptedValue
                    ' Marks the item for reading back, since saveToSource restores only items of
                    ' type "User".
                    rEncryptedItem.Type = "User"
                    Items.Add(rEncryptedItem)
                ElseIf TypeOf AltalinItem Is Settings.StringItem Then
                    Dim rStringItem As New StringItem
                    rStringItem.Key = AltalinItem.Key
                    rStringItem.Value = CType(AltalinItem, Settings.StringItem).value
                    Items.Add(rStringItem)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Replays every stored item into the given Settings collection through its Set methods, in
    ''' list order. Items whose type matches no branch are ignored. For example, a group "G" holding
    ''' a BooleanItem "x" becomes SetItemGroup("G", Value), and then SetBooleanItem("x", ...) runs
    ''' on the returned group.
    ''' </summary>
    Friend Sub saveToSource(ByRef SourceItemCollection As Settings.ItemCollection)
        ' Groups and lists are created first through SetItemGroup or SetItemList, then filled
        ' recursively.
        For Each Item As Item In aItems
            If TypeOf Item Is BooleanItem Then
                SourceItemCollection.SetBooleanItem(Item.Key, CType(Item, BooleanItem).Value)
            ElseIf TypeOf Item Is DoubleItem Then
                SourceItemCollection.SetDoubleItem(Item.Key, CType(Item, DoubleItem).Value)
            ElseIf TypeOf Item Is IntegerItem Then
                SourceItemCollection.SetIntegerItem(Item.Key, CType(Item, IntegerItem).Value)
            ElseIf TypeOf Item Is EncryptedItem Then
                ' Encrypted items of any other type are skipped.
                If CType(Item, EncryptedItem).Type = "User" Then
                    ' The stored encrypted text is wrapped back into an EncryptedValue, mirroring
                    ' the EncryptedValue that loadFromSource read from.
                    SourceItemCollection.SetEncryptedItem(Item.Key, New EncryptedValue(CType(Item, EncryptedItem).Value))
                End If
            ElseIf TypeOf Item Is StringItem Then
                SourceItemCollection.SetStringItem(Item.Key, CType(Item, StringItem).Value)
            ElseIf TypeOf Item Is RGBItem Then
                SourceItemCollection.SetRGBItem(Item.Key, CType(Item, RGBItem).R, CType(Item, RGBItem).G, CType(Item, RGBItem).B)
            ElseIf TypeOf Item Is ItemGroup Then
                ' The group returned by SetItemGroup is the target of the recursive call, so the
                ' children are written inside it rather than at this level.
                Dim ItemGroup As Altalin.Configuration.Settings.ItemGroup = SourceItemCollection.SetItemGroup(Item.Key, CType(Item, ItemGroup).Value)
                CType(Item, ItemCollection).saveToSource(ItemGroup)
            ElseIf TypeOf Item Is ItemList Then
                ' The list is recreated with its ChildKey before its children are written, as
                ' loadFromSource recorded it.
                Dim ItemList As Altalin.Configuration.Settings.ItemList = SourceItemCollection.SetItemList(Item.Key, CType(Item, ItemList).Value, CType(Item, ItemList).ChildKey)
                CType(Item, ItemCollection).saveToSource(ItemList)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Public parameterless constructor. XmlSerializer builds each derived item type through a
    ''' parameterless constructor when it reads a file.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
End Namespace
