' Stores child settings in a hashtable keyed by the upper-cased key, so keys match regardless of
' case, and offers typed Set, Get and Contains methods over it. Set methods build the child from
' this collection's Path and ParentType and store it through AddOrReplaceItem. Get, Contains and
' Remove walk "|"-separated paths: SplitKey peels off the first segment, the matching child must
' itself be a collection, and the call recurses with the rest. Merge copies in settings from
' another collection, recursing into groups and lists and adding missing leaf values as read-only
' clones, while existing entries stay as they are.
Imports System.ComponentModel

Namespace Configuration.Settings
Public MustInherit Class ItemCollection
    Inherits Item

#Region " Variables"
    Private sValue As String
    ''' <summary>
    ''' Keys are stored upper-cased; each value is the Item itself, whose Key keeps its original
    ''' case.
    ''' </summary>
    Protected oItems As Hashtable
#End Region

#Region "New"
    Friend Sub New(ByVal Key As String, ByVal ParentPath As String, ByVal ParentType As String, ByVal Value As String)
        MyBase.New(Key, ParentPath, ParentType)
        sValue = Value
        oItems = New Hashtable
    End Sub
#End Region

#Region "Properties"
    Public Property Value As String
        Get
            Return sValue
        End Get
        Set(Value As String)
            sValue = Value
        End Set
    End Property
    Public ReadOnly Property Count As Integer
        Get
            Return oItems.Count
        End Get
    End Property
    ''' <summary>
    ''' Rebuilt on each read from the stored items, so keys come back in their original case and in
    ''' hashtable enumeration order, which need not match insertion order.
    ''' </summary>
    Public ReadOnly Property ItemKeys As Specialized.StringCollection
        Get
            Dim oResult As New Specialized.StringCollection
			For Each deItem As DictionaryEntry In oItems
				oResult.Add(CType(deItem.Value, Item).Key)
			Next
            Return oResult
        End Get
    End Property
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Shared insert for the Set methods and AddMergeItem. An item whose upper-cased key already
    ''' exists replaces the old entry, so "Width" and "WIDTH" share one slot. Returns False for
    ''' Nothing, an empty key or any exception instead of throwing.
    ''' </summary>
    Private Function AddOrReplaceItem(ByRef TheItem As Item) As Boolean
        Try

            If TheItem Is Nothing Then Return False
            If TheItem.Key = "" Then Return False

            If oItems.ContainsKey(TheItem.Key.ToUpper) Then
                oItems.Item(TheItem.Key.ToUpper) = TheItem
            Else
                oItems.Add(TheItem.Key.ToUpper, TheItem)
            End If


            Return True
        Catch eX As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Friend Methods"
    ''' <summary>
    ''' Called by Merge for leaf values. Rejects Nothing, empty keys, keys already present and
    ''' anything that is not a SingleItem. It then stores a clone marked read-only rather than the
    ''' source collection's object.
    ''' </summary>
    Friend Function AddMergeItem(ByRef TheItem As Item) As Boolean
        If TheItem Is Nothing Then
            Return False
        End If
        If TheItem.Key = "" Then
            Return False
        End If
        If oItems.ContainsKey(TheItem.Key) Then
            Return False
        End If

		If Not TypeOf TheItem Is SingleItem Then
			Return False
		End If
		Dim oItem As SingleItem = CType(CType(TheItem, SingleItem).Clone(), SingleItem)
		oItem.SetReadOnly(True)
		Return AddOrReplaceItem(oItem)
	End Function
#End Region

#Region "Public Methods"
	''' <summary>
	''' Each Set method returns the stored item, or Nothing when the key is empty or the insert
	''' fails; an existing entry of any type under the same key is replaced.
	''' </summary>
	Public Function SetBooleanItem(ByVal Key As String, ByVal Value As Boolean) As BooleanItem
		If Key = "" Then Return Nothing
		Dim oItem As New BooleanItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetDoubleItem(ByVal Key As String, ByVal Value As Double) As DoubleItem
		If Key = "" Then Return Nothing
		Dim oItem As New DoubleItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetIntegerItem(ByVal Key As String, ByVal Value As Integer) As IntegerItem
		If Key = "" Then Return Nothing
		Dim oItem As New IntegerItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetItemGroup(ByVal Key As String, Optional ByVal Value As String = "") As ItemGroup
		If Key = "" Then Return Nothing
		Dim oItem As New ItemGroup(Key, Path, ParentType, Value)
		' The group's own Path was built with this collection's ParentType, but its ParentType
		' then becomes "Item", so anything added inside it joins with "|". For example, with this
		' collection at Path "Main" and ParentType "Section", group "Colors" gets "Main?Colors"
		' and its child "Fore" gets "Main?Colors|Fore".
		oItem.ParentType = "Item"
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetItemList(ByVal Key As String, ByVal Value As String, ByVal ChildKey As String) As ItemList
		If Key = "" Then Return Nothing
		Dim oItem As New ItemList(Key, Path, ParentType, Value, ChildKey)
		oItem.ParentType = "Item"
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetRGBItem(ByVal Key As String, ByVal Red As Integer, ByVal Green As Integer, ByVal Blue As Integer) As RGBItem
		If Key = "" Then Return Nothing
		Dim oItem As New RGBItem(Key, Path, ParentType, Red, Green, Blue)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function
	Public Function SetStringItem(ByVal Key As String, ByVal Value As String) As StringItem
		If Key = "" Then Return Nothing
		Dim oItem As New StringItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Both overloads, plain text or EncryptedValue, follow the same add-or-replace rule.
	''' </summary>
	Public Function SetEncryptedItem(ByVal Key As String, ByVal Value As String) As EncryptedItem
		If Key = "" Then Return Nothing
		Dim oItem As New EncryptedItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function

	Public Function SetEncryptedItem(ByVal Key As String, ByVal Value As EncryptedValue) As EncryptedItem
		If Key = "" Then Return Nothing
		Dim oItem As New EncryptedItem(Key, Path, ParentType, Value)
		If AddOrReplaceItem(oItem) Then
			Return oItem
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' With ForceKey the whole argument is one key, even if it contains "|". Otherwise SplitKey
	''' takes the first segment and leaves the rest in KeyOrPath: "Colors|Fore" looks up "COLORS",
	''' then asks that child collection for "Fore". A missing segment, or a path running into a
	''' non-collection item, gives Nothing.
	''' </summary>
	Public Function GetItem(ByVal KeyOrPath As String, Optional ByVal ForceKey As Boolean = False) As Item
		If KeyOrPath = "" Then Return Nothing
		If ForceKey Then
			If oItems.ContainsKey(KeyOrPath.ToUpper) Then
				Return CType(oItems.Item(KeyOrPath.ToUpper), Item)
			Else
				Return Nothing
			End If
		Else
			Dim sKey As String = SplitKey(KeyOrPath)
			If Not oItems.ContainsKey(sKey.ToUpper) Then Return Nothing
			' SplitKey emptied KeyOrPath when no further segment was left, so the direct child is
			' the result.
			If KeyOrPath = "" Then
				Return CType(oItems.Item(sKey.ToUpper), Item)
			Else
				Dim oItem As Item = CType(oItems.Item(sKey.ToUpper), Item)
				If TypeOf oItem Is ItemCollection Then
					Return CType(oItem, ItemCollection).GetItem(KeyOrPath, False)
				Else
					Return Nothing
				End If
			End If
		End If
	End Function
	''' <summary>
	''' Typed getters resolve the path like GetItem and return Nothing both when nothing is found
	''' and when the item has another type.
	''' </summary>
	Public Function GetBooleanItem(ByVal KeyOrPath As String) As BooleanItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is BooleanItem Then
			Return CType(oItem, BooleanItem)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetDoubleItem(ByVal KeyOrPath As String) As DoubleItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is DoubleItem Then
			Return CType(oItem, DoubleItem)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetIntegerItem(ByVal KeyOrPath As String) As IntegerItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is IntegerItem Then
			Return CType(oItem, IntegerItem)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetItemGroup(ByVal KeyOrPath As String) As ItemGroup
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is ItemGroup Then
			Return CType(oItem, ItemGroup)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetItemList(ByVal KeyOrPath As String) As ItemList
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is ItemList Then
			Return CType(oItem, ItemList)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetRGBItem(ByVal KeyOrPath As String) As RGBItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is RGBItem Then
			Return CType(oItem, RGBItem)
		Else
			Return Nothing
		End If
	End Function
	Public Function GetStringItem(ByVal KeyOrPath As String) As StringItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is StringItem Then
			Return CType(oItem, StringItem)
		Else
			Return Nothing
		End If
	End Function

	Public Function GetEncryptedItem(ByVal KeyOrPath As String) As StringItem
		Dim oItem As Item = GetItem(KeyOrPath, False)
		If oItem Is Nothing Then Return Nothing
		If TypeOf oItem Is EncryptedItem Then
			Return CType(oItem, EncryptedItem)
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Same path walk as GetItem, answering only whether the final segment exists, whatever its
	''' type.
	''' </summary>
	Public Function ContainsItem(ByVal KeyOrPath As String, Optional ByVal ForceKey As Boolean = False) As Boolean
		If KeyOrPath = "" Then Return False
		If ForceKey Then Return oItems.ContainsKey(KeyOrPath.ToUpper)
		Dim sKey As String = SplitKey(KeyOrPath)
		If Not oItems.ContainsKey(sKey.ToUpper) Then Return False
		If KeyOrPath = "" Then
			Return True
		Else
			Dim oItem As Item = CType(oItems.Item(sKey.ToUpper), Item)
			If TypeOf oItem Is ItemCollection Then
				Return CType(oItem, ItemCollection).ContainsItem(KeyOrPath, False)
			Else
				Return False
			End If
		End If
	End Function
	''' <summary>
	''' True only when the matching typed getter finds an item of that type.
	''' </summary>
	Public Function ContainsBooleanItem(ByVal KeyOrPath As String) As Boolean
		If GetBooleanItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsDoubleItem(ByVal KeyOrPath As String) As Boolean
		If GetDoubleItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsIntegerItem(ByVal KeyOrPath As String) As Boolean
		If GetIntegerItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsItemGroup(ByVal KeyOrPath As String) As Boolean
		If GetItemGroup(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsItemList(ByVal KeyOrPath As String) As Boolean
		If GetItemList(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsRGBItem(ByVal KeyOrPath As String) As Boolean
		If GetRGBItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsStringItem(ByVal KeyOrPath As String) As Boolean
		If GetStringItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function
	Public Function ContainsEncryptedItem(ByVal KeyOrPath As String) As Boolean
		If GetEncryptedItem(KeyOrPath) Is Nothing Then Return False
		Return True
	End Function

	''' <summary>
	''' Removes from the collection holding the last path segment, so "Colors|Fore" deletes Fore and
	''' keeps the Colors group. Returns False if any segment is missing or passes through a
	''' non-collection.
	''' </summary>
	Public Function RemoveItem(ByVal Key As String, Optional ByVal ForceKey As Boolean = False) As Boolean
		If Key = "" Then Return False
		If ForceKey Then
			If Not oItems.ContainsKey(Key.ToUpper) Then Return False
			oItems.Remove(Key.ToUpper)
			Return True
		Else
			Dim sKey As String = SplitKey(Key)
			If Not oItems.ContainsKey(sKey.ToUpper) Then Return False
			If Key = "" Then
				oItems.Remove(sKey.ToUpper)
				Return True
			Else
				Dim oItem As Item = CType(oItems.Item(sKey.ToUpper), Item)
				If TypeOf oItem Is ItemCollection Then
					Return CType(oItem, ItemCollection).RemoveItem(Key, False)
				Else
					Return False
				End If
			End If
		End If
	End Function
#End Region

#Region "Private Methods"
	''' <summary>
	''' Returns the text before the first "|" and, through ByRef, rewrites Key to what follows, or
	''' to "" if nothing follows; "a|b|c" returns "a" and leaves "b|c". Because the test is IndexOf
	''' &gt; 0, a leading "|" is not a separator and "|a" comes back whole, while "a|" resolves to
	''' "a" itself.
	''' </summary>
	Private Function SplitKey(ByRef Key As String) As String
		If Key = "" Then Return ""
		Dim sValue As String
		If Key.IndexOf("|") > 0 Then
			sValue = Key.Substring(0, Key.IndexOf("|"))
			Key = Key.Substring(Key.IndexOf("|") + 1, Key.Length - Key.IndexOf("|") - 1)
		Else
			sValue = Key
			Key = ""
		End If
		Return sValue
	End Function
#End Region

#Region "Friend Methods"
	''' <summary>
	''' Entries already present are never overwritten. Sub-collections match only by kind, group
	''' with group and list with list, and a mismatch skips that whole branch. Missing groups or
	''' lists are created with the source's Value (and ChildKey), marked read-only, then filled by
	''' recursion.
	''' </summary>
	Friend Sub Merge(ByRef MergeItem As ItemCollection)
		Dim oItemCollectionResult As ItemCollection = Nothing
		For Each sKey As String In MergeItem.ItemKeys
			' Reset per key so the previous key's collection is never merged into.
			oItemCollectionResult = Nothing
			Dim oItem As Item = MergeItem.GetItem(sKey, False)
			If TypeOf oItem Is ItemCollection Then
				If ContainsItem(sKey, False) Then
					Dim oExistItem As Item = GetItem(sKey, False)
					If (TypeOf oExistItem Is ItemGroup And TypeOf oItem Is ItemGroup) Or (TypeOf oExistItem Is ItemList And TypeOf oItem Is ItemList) Then
						oItemCollectionResult = CType(oExistItem, ItemCollection)
					End If
				Else
					If TypeOf oItem Is ItemGroup Then
						oItemCollectionResult = SetItemGroup(oItem.Key, CType(oItem, ItemGroup).Value)
					ElseIf TypeOf oItem Is ItemList Then
						oItemCollectionResult = SetItemList(oItem.Key, CType(oItem, ItemList).Value, CType(oItem, ItemList).ChildKey)
					End If
					If oItemCollectionResult IsNot Nothing Then
						oItemCollectionResult.SetReadOnly(True)
					End If
				End If
				If oItemCollectionResult IsNot Nothing Then
					oItemCollectionResult.Merge(CType(oItem, ItemCollection))
				End If
			Else
				' Leaf values are added only when absent, as read-only clones via AddMergeItem.
				If Not ContainsItem(sKey, False) Then
					AddMergeItem(oItem)
				End If
			End If
		Next
	End Sub
#End Region
End Class
End Namespace
