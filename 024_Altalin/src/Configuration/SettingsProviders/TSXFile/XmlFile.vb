' These classes are XML-serializable mirrors of the settings model. loadFromSource copies a
' Settings.Section into Items, turning each supported item into its XML counterpart. saveToSource
' replays Items into a section through its Set methods. Groups and lists recurse through their own
' loadFromSource and saveToSource to carry their children. The XmlArrayItem attributes tell the
' serializer which element name stands for each item class inside the Items array.
Namespace Configuration.SettingsProviders.TSXFile

    Public Class Section
        ''' <summary>
        ''' Name is written as an XML attribute, not as a child element.
        ''' </summary>
        <Xml.Serialization.XmlAttribute> Public Name As String
        ''' <summary>
        ''' The ArrayList is untyped, so only the classes listed here can be serialized or read
        ''' back, each under its own element name.
        ''' </summary>
        <System.Xml.Serialization.XmlArray("Items"),
        System.Xml.Serialization.XmlArrayItem(GetType(BooleanItem), ElementName:="BooleanItem"),
        System.Xml.Serialization.XmlArrayItem(GetType(DoubleItem), ElementName:="DoubleItem"),
        System.Xml.Serialization.XmlArrayItem(GetType(IntegerItem), ElementName:="IntegerItem"),
        System.Xml.Serialization.XmlArrayItem(GetType(ItemList), ElementName:="ItemList"),
        System.Xml.Serialization.XmlArrayItem(GetType(ItemGroup), ElementName:="ItemGroup"),
        System.Xml.Serialization.XmlArrayItem(GetType(RGBItem), ElementName:="RGBItem"),
        System.Xml.Serialization.XmlArrayItem(GetType(StringItem), ElementName:="StringItem"),
        System.Xml.Serialization.XmlArrayItem(GetType(EncryptedItem), ElementName:="EncryptedItem")>
        Public Property Items As ArrayList = New ArrayList
        Friend Sub loadFromSource(ByRef Source As Settings.Section)
            Name = Source.Name
            For Each sKey As String In Source.ItemKeys
                ' Read-only items are skipped, so sections merged in as read-only by Block.Merge
                ' add nothing to the file.
                If Source.GetItem(sKey, False).IsReadOnly Then Continue For
                Dim oItem As Configuration.Settings.Item = Source.GetItem(sKey, False)
                ' An item whose type matches none of the branches is dropped without notice.
                If TypeOf oItem Is Configuration.Settings.BooleanItem Then
                    Dim oI As New BooleanItem
                    oI.Key = oItem.Key
                    oI.Value = CType(oItem, Configuration.Settings.BooleanItem).value
                    Items.Add(oI)
                ElseIf TypeOf oItem Is Configuration.Settings.DoubleItem Then
                    Dim oI As New DoubleItem
                    oI.Key = oItem.Key
                    oI.Value = CType(oItem, Configuration.Settings.DoubleItem).value
                    Items.Add(oI)
                ElseIf TypeOf oItem Is Configuration.Settings.IntegerItem Then
                    Dim oI As New IntegerItem
                    oI.Key = oItem.Key
                    oI.Value = CType(oItem, Configuration.Settings.IntegerItem).value
                    Items.Add(oI)
                Else
                    If TypeOf oItem Is Configuration.Settings.ItemGroup Then
                        Dim oI As New ItemGroup
                        oI.Key = oItem.Key
                        oI.Value = CType(oItem, Configuration.Settings.ItemGroup).Value
                        ' The group's children are copied by recursing into the XML group's own
                        ' loadFromSource.
                        oI.loadFromSource(CType(oItem, Configuration.Settings.ItemGroup))
                        Items.Add(oI)
                    ElseIf TypeOf oItem Is Configuration.Settings.ItemList Then
                        Dim oI As New ItemList
                        oI.Key = oItem.Key
                        oI.Value = CType(oItem, Configuration.Settings.ItemList).Value
                        ' ChildKey is kept so that SetItemList can rebuild the list with the same
                        ' child key on save.
                        oI.ChildKey = CType(oItem, Configuration.Settings.ItemList).ChildKey
                        oI.loadFromSource(CType(oItem, Configuration.Settings.ItemList))
                        Items.Add(oI)
                    ElseIf TypeOf oItem Is Configuration.Settings.RGBItem Then
                        Dim oI As New RGBItem
                        oI.Key = oItem.Key
                        ' The colour is stored as three separate components rather than as one
                        ' value.
                        oI.R = CType(oItem, Configuration.Settings.RGBItem).Red
                        oI.G = CType(oItem, Configuration.Settings.RGBItem).Green
                        oI.B = CType(oItem, Configuration.Settings.RGBItem).Blue
                        Items.Add(oI)

                    ElseIf TypeOf oItem Is Configuration.Settings.EncryptedItem Then
                        Dim oI As New EncryptedItem
                        oI.Key = oItem.Key
                        ' The encrypted text is copied as it stands and tagged "User", and
                        ' saveToSource only restores items carrying that tag.
                        oI.Value = CType(oItem, Configuration.Settings.EncryptedItem).EncryptedValue
                        oI.Type = "User"
                        Items.Add(oI)
                    ElseIf TypeOf oItem Is Configuration.Settings.StringItem Then
                        Dim oI As New StringItem
                        oI.Key = oItem.Key
                        oI.Value = CType(oItem, Configuration.Settings.StringItem).value
                        Items.Add(oI)
                    End If
                End If
            Next
        End Sub
        Friend Sub saveToSource(ByRef SourceSection As Configuration.Settings.Section)
            ' Each serialized item is written back through the Set method that matches its XML
            ' class.
            For Each xmlItem As TSXFile.Item In Items
                If TypeOf xmlItem Is TSXFile.BooleanItem Then
                    SourceSection.SetBooleanItem(xmlItem.Key, CType(xmlItem, TSXFile.BooleanItem).Value)
                ElseIf TypeOf xmlItem Is TSXFile.DoubleItem Then
                    SourceSection.SetDoubleItem(xmlItem.Key, CType(xmlItem, TSXFile.DoubleItem).Value)
                ElseIf TypeOf xmlItem Is TSXFile.IntegerItem Then
                    SourceSection.SetIntegerItem(xmlItem.Key, CType(xmlItem, TSXFile.IntegerItem).Value)
                ElseIf TypeOf xmlItem Is TSXFile.EncryptedItem Then
                    ' Any Type other than "User" causes the item to be skipped.
                    If CType(xmlItem, TSXFile.EncryptedItem).Type = "User" Then
                        ' The stored string is only wrapped in EncryptedValue and is not decrypted
                        ' here.
                        SourceSection.SetEncryptedItem(xmlItem.Key, New Configuration.Settings.EncryptedValue(CType(xmlItem, TSXFile.EncryptedItem).Value))
                    Else
                        Continue For ' ignore machine keys..
                    End If
                ElseIf TypeOf xmlItem Is TSXFile.StringItem Then
                    SourceSection.SetStringItem(xmlItem.Key, CType(xmlItem, TSXFile.StringItem).Value)
                ElseIf TypeOf xmlItem Is TSXFile.RGBItem Then
                    SourceSection.SetRGBItem(xmlItem.Key, CType(xmlItem, TSXFile.RGBItem).R, CType(xmlItem, TSXFile.RGBItem).G, CType(xmlItem, TSXFile.RGBItem).B)
                Else
                    If TypeOf xmlItem Is TSXFile.ItemGroup Then
                        ' The group is created in the section first, so its children can be
                        ' written into the object that comes back.
                        Dim oI As Configuration.Settings.ItemGroup = SourceSection.SetItemGroup(xmlItem.Key, CType(xmlItem, TSXFile.ItemGroup).Value)
                        CType(xmlItem, TSXFile.ItemGroup).saveToSource(oI)
                    ElseIf TypeOf xmlItem Is TSXFile.ItemList Then
                        ' The list is created with its ChildKey before its children are saved into
                        ' it.
                        Dim oI As Configuration.Settings.ItemList = SourceSection.SetItemList(xmlItem.Key, CType(xmlItem, TSXFile.ItemList).Value, CType(xmlItem, TSXFile.ItemList).ChildKey)
                        CType(xmlItem, TSXFile.ItemList).saveToSource(oI)
                    End If
                End If
            Next

        End Sub
        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create instances while
        ''' reading.
        ''' </summary>
        Sub New()

        End Sub
    End Class

    Public Class StringItem
        Inherits Item
        ''' <summary>
        ''' The string value is serialized as an attribute of the StringItem element.
        ''' </summary>
        <Xml.Serialization.XmlAttribute> Public Value As String

    End Class
End Namespace
