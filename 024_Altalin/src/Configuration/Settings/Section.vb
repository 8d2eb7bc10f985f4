' Section wraps one ItemGroup built in its constructor and passes every set, get, contains and
' remove call straight through to it, so the group holds all of the section's items and its path.
' Merge takes another section, walks its keys and folds them into this one. Nested groups and
' lists are merged recursively, missing collections are created and flagged read-only, and plain
' items are added only where the key is absent. The read-only flag is set through SetReadOnly and
' reported by IsReadOnly; none of the section's own methods read it.
Namespace Configuration.Settings
Public Class Section

    Private sName As String
    ''' <summary>
    ''' Backing group for all items; every public item method below works on it.
    ''' </summary>
    Private oItemGroup As ItemGroup
    ''' <summary>
    ''' One string feeds two properties: ParentBlockName returns it unchanged and ParentBlockType
    ''' parses it.
    ''' </summary>
    Private sParentPath As String
    Private bReadOnly As Boolean

    Friend Sub New(Name As String, ParentPath As String)
        sName = Name
        sParentPath = ParentPath
        ' Needs sName set first, because Me.Name reads sName; with the lines swapped the group
        ' would get Nothing as its name.
        oItemGroup = New ItemGroup(Me.Name, ParentPath, "Section", "")
    End Sub

    Public ReadOnly Property IsReadOnly As Boolean
        Get
            Return bReadOnly
        End Get
    End Property

    Friend Sub SetReadOnly(Value As Boolean)
        bReadOnly = Value
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return sName
        End Get
    End Property

    Public ReadOnly Property ItemKeys As Specialized.StringCollection
        Get
            Return oItemGroup.ItemKeys
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read from the parent path, so it always matches ParentBlockName.
    ''' </summary>
    Public ReadOnly Property ParentBlockType As Enumerations.SettingsBlockType
        Get
            Return Enumerations.Helper.GetSettingsBlockTypeFromString(sParentPath)
        End Get
    End Property

    Public ReadOnly Property ParentBlockName As String
        Get
            Return sParentPath
        End Get
    End Property

    ''' <summary>
    ''' Taken from the inner group rather than built here, so it uses the group's own path format.
    ''' </summary>
    Public ReadOnly Property Path As String
        Get
            Return oItemGroup.Path
        End Get
    End Property

#Region "SetItem-Functionality"

    Public Function SetBooleanItem(Key As String, Value As Boolean) As BooleanItem
        Return oItemGroup.SetBooleanItem(Key, Value)
    End Function

    Public Function SetDoubleItem(Key As String, Value As Double) As DoubleItem
        Return oItemGroup.SetDoubleItem(Key, Value)
    End Function

    Public Function SetIntegerItem(Key As String, Value As Integer) As IntegerItem
        Return oItemGroup.SetIntegerItem(Key, Value)
    End Function

    ''' <summary>
    ''' Value defaults to an empty string when omitted.
    ''' </summary>
    Public Function SetItemGroup(Key As String, Optional Value As String = "") As ItemGroup
        Return oItemGroup.SetItemGroup(Key, Value)
    End Function

    Public Function SetItemList(Key As String, Value As String, ChildKey As String) As ItemList
        Return oItemGroup.SetItemList(Key, Value, ChildKey)
    End Function

    Public Function SetRGBItem(Key As String, Red As Integer, Green As Integer, Blue As Integer) As RGBItem
        Return oItemGroup.SetRGBItem(Key, Red, Green, Blue)
    End Function

    Public Function SetStringItem(Key As String, Value As String) As StringItem
        Return oItemGroup.SetStringItem(Key, Value)
    End Function

    Public Function SetEncryptedItem(Key As String, Value As String) As StringItem
        Return oItemGroup.SetEncryptedItem(Key, Value)
    End Function

    ''' <summary>
    ''' Overload for an already built EncryptedValue; like the string overload, it returns a
    ''' StringItem.
    ''' </summary>
    Public Function SetEncryptedItem(Key As String, Value As EncryptedValue) As StringItem
        Return oItemGroup.SetEncryptedItem(Key, Value)
    End Function

#End Region

#Region "GetItem-Functionality"

    ''' <summary>
    ''' Only GetItem exposes ForceKey; the typed getters pass just the key or path.
    ''' </summary>
    Public Function GetItem(KeyOrPath As String, Optional ForceKey As Boolean = False) As Item
        Return oItemGroup.GetItem(KeyOrPath, ForceKey)
    End Function

    Public Function GetBooleanItem(KeyOrPath As String) As BooleanItem
        Return oItemGroup.GetBooleanItem(KeyOrPath)
    End Function

    Public Function GetDoubleItem(KeyOrPath As String) As DoubleItem
        Return oItemGroup.GetDoubleItem(KeyOrPath)
    End Function

    Public Function GetIntegerItem(KeyOrPath As String) As IntegerItem
        Return oItemGroup.GetIntegerItem(KeyOrPath)
    End Function

    Public Function GetItemGroup(KeyOrPath As String) As ItemGroup
        Return oItemGroup.GetItemGroup(KeyOrPath)
    End Function

    Public Function GetItemList(KeyOrPath As String) As ItemList
        Return oItemGroup.GetItemList(KeyOrPath)
    End Function

    Public Function GetRGBItem(KeyOrPath As String) As RGBItem
        Return oItemGroup.GetRGBItem(KeyOrPath)
    End Function

    Public Function GetStringItem(KeyOrPath As String) As StringItem
        Return oItemGroup.GetStringItem(KeyOrPath)
    End Function

    Public Function GetEncryptedItem(KeyOrPath As String) As StringItem
        Return oItemGroup.GetEncryptedItem(KeyOrPath)
    End Function

#End Region

#Region "ContainsItem-Functionality"

    Public Function ContainsItem(KeyOrPath As String) As Boolean
        ' Passes False as the second argument, the same value GetItem uses when ForceKey is left
        ' out.
        Return oItemGroup.ContainsItem(KeyOrPath, False)
    End Function

    Public Function ContainsBooleanItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsBooleanItem(KeyOrPath)
    End Function

    Public Function ContainsDoubleItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsDoubleItem(KeyOrPath)
    End Function

    Public Function ContainsIntegerItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsIntegerItem(KeyOrPath)
    End Function

    Public Function ContainsItemGroup(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsItemGroup(KeyOrPath)
    End Function

    Public Function ContainsItemList(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsItemList(KeyOrPath)
    End Function

    Public Function ContainsRGBItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsRGBItem(KeyOrPath)
    End Function

    Public Function ContainsStringItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsStringItem(KeyOrPath)
    End Function

    Public Function ContainsEncryptedItem(KeyOrPath As String) As Boolean
        Return oItemGroup.ContainsEncryptedItem(KeyOrPath)
    End Function

#End Region

    Public Function RemoveItem(Key As String) As Boolean
        ' Passes False as the second argument, like ContainsItem.
        Return oItemGroup.RemoveItem(Key, False)
    End Function

    ''' <summary>
    ''' Existing content in this section wins, and items already here are never overwritten. For
    ''' example, if both sections hold a string "Color", this section's value is kept; a "Font"
    ''' present only in MergeSection is added.
    ''' </summary>
    Friend Sub Merge(ByRef MergeSection As Section)
        Dim oItem As Item
        Dim oItemCollection As ItemCollection = Nothing
        Dim oMergeItem As Item
        Dim sKey As String

        For Each sKey In MergeSection.ItemKeys
            oMergeItem = MergeSection.GetItem(sKey)
            ' Cleared on each pass so a collection chosen for an earlier key is never merged into
            ' again for this key.
            oItemCollection = Nothing
            If TypeOf oMergeItem Is ItemCollection Then
                If ContainsItem(sKey) Then
                    oItem = GetItem(sKey)
                    ' Merges only a group into a group or a list into a list. If one is a group
                    ' and the other a list, the target stays Nothing and the incoming collection
                    ' is skipped.
                    If (TypeOf oItem Is ItemGroup And TypeOf oMergeItem Is ItemGroup) Or (TypeOf oItem Is ItemList And TypeOf oMergeItem Is ItemList) Then
                        oItemCollection = oItem
                    End If
                Else
                    If TypeOf oMergeItem Is ItemGroup Then
                        oItemCollection = SetItemGroup(oMergeItem.Key, CType(oMergeItem, ItemGroup).Value)
                    ElseIf TypeOf oMergeItem Is ItemList Then
                        ' The new list copies the incoming list's value and ChildKey before its
                        ' children are merged in.
                        oItemCollection = SetItemList(oMergeItem.Key, CType(oMergeItem, ItemList).Value, CType(oMergeItem, ItemList).ChildKey)
                    End If
                    If oItemCollection IsNot Nothing Then
                        ' Only collections created by the merge are marked read-only; existing
                        ' ones keep their flag.
                        oItemCollection.SetReadOnly(True)
                    End If
                End If
                If oItemCollection IsNot Nothing Then
                    ' Recursion into the collection's children, whether the target already existed
                    ' or was just created.
                    oItemCollection.Merge(CType(oMergeItem, ItemCollection))
                End If
            Else
                If Not ContainsItem(sKey) Then
                    ' Plain items go in through AddMergeItem, and only when the key is missing.
                    oItemGroup.AddMergeItem(oMergeItem)
                End If
            End If
        Next
    End Sub

End Class
End Namespace
