' Links a component template, identified by code and ID, to an item template code with a numeric
' factor, and keeps such links in a dictionary keyed by the normalized item template code.
' ChildItemTemplateCollection is a list wrapper that the dictionary's Values property fills on
' each call. Adding an ItemTemplate registers it in the library model's item template dictionary
' first, then wraps it in a link built from the dictionary's parent component template. The linked
' templates are looked up through the library model only in Model or Managed context; in
' StandAlone or List context the item template is held on the link itself.
Option Explicit On
Option Infer Off

Imports Altalin.Models.Library
Imports Altalin.Utilities

Namespace Models.Library

	''' <summary>
	''' Contains references to child item templates owned by a 
	''' ComponentTemplate 
	''' object.
	''' </summary>
	''' <remarks></remarks>
	Public Class ChildItemTemplate
		Inherits LibraryModelChildItemBase

		Private sComponentTemplateCode As String
		Private sComponentTemplateID As String
		Private sItemTemplateCode As String
		Private dFactor As Double
		''' <summary>
		''' Fallback item template, set only in StandAlone or List context and returned by
		''' ItemTemplate when the library lookup finds nothing.
		''' </summary>
		Private oItemTemplate As ItemTemplate

#Region " Constructors "

		Public Sub New()
			MyBase.new()
		End Sub

		''' <summary>
		''' Writes the fields directly, so the values are stored even where the read-only property
		''' setters would ignore them.
		''' </summary>
		Public Sub New(ByVal ComponentTemplateCode As String, ByVal ComponentTemplateID As String, ByVal ChildItemTemplateCode As String)

			sComponentTemplateCode = ComponentTemplateCode
			sComponentTemplateID = ComponentTemplateID
			sItemTemplateCode = ChildItemTemplateCode

		End Sub

		Public Sub New(ByRef ComponentTemplate As ComponentTemplate, ByRef ChildItemTemplate As ItemTemplate)

			' Both arguments must be non-null; otherwise the codes and ID are left unset.
			If ComponentTemplate IsNot Nothing And ChildItemTemplate IsNot Nothing Then
				sComponentTemplateCode = ComponentTemplate.Code
				sComponentTemplateID = ComponentTemplate.ID
				sItemTemplateCode = ChildItemTemplate.Code
			End If

		End Sub

#End Region

#Region " Form Methods "

		''' <summary>
		''' Copies codes, ID and factor only; the locally held fallback item template is not carried
		''' over.
		''' </summary>
		Protected Overrides Function GetClone() As Object
			Dim oClone As New ChildItemTemplate
			oClone.ComponentTemplateCode = ComponentTemplateCode
			oClone.ComponentTemplateID = ComponentTemplateID
			oClone.ItemTemplateCode = ItemTemplateCode
			oClone.Factor = Factor

			Return oClone
		End Function

#End Region

#Region " ILockable Methods "

		''' <summary>
		''' The link holds no child dictionaries, so locking and unlocking report success without
		''' further work.
		''' </summary>
		Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
			Return True
		End Function

		Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
			Return True
		End Function

#End Region

#Region " Library property Methods "

		Friend Overrides Sub PropagateParentItem()

		End Sub

#End Region

#Region " Properties "

		''' <summary>
		''' Each setter below silently ignores the write while the object is read-only.
		''' </summary>
		Public Property ComponentTemplateCode() As String
			Get
				Return sComponentTemplateCode
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then sComponentTemplateCode = value
			End Set
		End Property

		Public Property ComponentTemplateID() As String
			Get
				Return sComponentTemplateID
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then sComponentTemplateID = value
			End Set
		End Property

		Public Property ItemTemplateCode() As String
			Get
				Return sItemTemplateCode
			End Get
			Set(ByVal Value As String)
				If Not IsReadOnly Then sItemTemplateCode = Value
			End Set
		End Property

		Public Property Factor() As Double
			Get
				Return dFactor
			End Get
			Set(ByVal Value As Double)
				If Not IsReadOnly Then dFactor = Value
			End Set
		End Property

		Public ReadOnly Property ComponentTemplate() As ComponentTemplate
			Get
				' The template is resolved by code through the library model only in these
				' contexts; every other case yields Nothing.
				If Context = Enumerations.ModelContext.Model Or Context = Enumerations.ModelContext.Managed Then
					If LibraryModel Is Nothing Then
						Return Nothing
					Else
						Return LibraryModel.GetComponentTemplate(ComponentTemplateCode)
					End If
				End If

				Return Nothing
			End Get

		End Property

		Public Property ItemTemplate() As ItemTemplate
			Get
				Dim oTemplate As ItemTemplate = Nothing

				If Context = Enumerations.ModelContext.Model Or Context = Enumerations.ModelContext.Managed Then
					If LibraryModel IsNot Nothing Then oTemplate = LibraryModel.GetItemTemplate(ItemTemplateCode)
				End If

				' A template found in the library model takes precedence over the locally held
				' one.
				If oTemplate Is Nothing Then
					Return oItemTemplate
				Else
					Return oTemplate
				End If

			End Get
			Set(ByVal Value As ItemTemplate)
				' In any other context the assigned value is discarded without error.
				If Context = Enumerations.ModelContext.StandAlone Or Context = Enumerations.ModelContext.List Then
					oItemTemplate = Value
				End If
			End Set
		End Property

#End Region
	End Class

	Public Class ChildItemTemplateCollection
		Inherits ReadOnlyCollectionBase

#Region " Constructors "

		Friend Sub New()
			MyBase.new()
		End Sub

#End Region

#Region " Methods "

		Friend Function Add(ByRef ChildItemTemplate As ChildItemTemplate) As Boolean

			Try
				' Nothing is rejected, and any exception from the inner list is reported as False.
				If ChildItemTemplate Is Nothing Then Return False

				InnerList.Add(ChildItemTemplate)

				Return True
			Catch ex As Exception
				Return False
			End Try

		End Function

		Default Public ReadOnly Property Item(ByVal Index As Integer) As ChildItemTemplate
			Get
				Return CType(InnerList.Item(Index), ChildItemTemplate)
			End Get
		End Property

		Public Function IndexOf(ByVal Value As ChildItemTemplate) As Integer
			Return InnerList.IndexOf(Value)
		End Function

		Public Function Contains(ByVal Value As ChildItemTemplate) As Boolean
			Return InnerList.Contains(Value)
		End Function

		Public Sub CopyTo(ByRef array() As ChildItemTemplate, ByVal index As Integer)
			InnerList.CopyTo(array, index)
		End Sub

#End Region
	End Class

	''' <summary>
	''' Specialized class implementing a dictionary to organize references to 
	''' ItemTemplate 
	''' objects linked as child items in a component or in a component template.
	''' </summary>
	''' <remarks></remarks>
	Public Class ChildItemTemplateDictionary
		Inherits LibraryModelChildDictionaryBase
		''' <summary>
		''' Counter for generated codes; it only grows, so codes freed by removal below it are not
		''' reused.
		''' </summary>
		Private iNextKey As Integer = 0

#Region " Constructors "

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByRef Template As ComponentTemplate)
			MyBase.new()

			oParentItem = Template
		End Sub

#End Region

#Region " Form Methods "

		Friend Overrides Sub PropagateParentItem()
			Dim oEntry As System.Collections.DictionaryEntry

			For Each oEntry In Dictionary
				CType(oEntry.Value, ChildItemTemplate).ParentDictionary = Me
			Next

		End Sub

		Protected Overrides Function GetClone() As Object
			Dim oClone As New ChildItemTemplateDictionary
			Dim oEntry As System.Collections.DictionaryEntry

			' Each cloned link goes through Add, which reassigns its ParentDictionary to the new
			' dictionary.
			For Each oEntry In Dictionary
				oClone.Add(CType(oEntry.Value, ChildItemTemplate).Clone)
			Next

			Return oClone
		End Function

#End Region

#Region " IDictionaryBase add/remove methods "

		Public Overloads Function Add(ByRef Item As ChildItemTemplate) As Boolean
			Dim sKey As String

			'Check if this object is a member of a document
			If IsReadOnly Then Return False

			If Item Is Nothing Then Return False

			' An empty code is replaced by a generated numeric code before the key is built, so
			' the entry is always stored.
			If Item.ItemTemplateCode = "" Then Item.ItemTemplateCode = GetNextKey

			'assign the parent object
			Item.ParentDictionary = Me

			'add the new item to the dictionary
			'prepare the key to use it with a neutral character set
			sKey = Tools.GetNormalizedKey(Item.ItemTemplateCode)

			' An item whose normalized code is already present replaces the existing entry, and
			' the call still reports True.
			If Dictionary.Contains(sKey) Then
				Dictionary.Item(sKey) = Item
			Else
				Dictionary.Add(sKey, Item)
			End If

			Return True
		End Function

		Public Overloads Function Add(ByRef Item As ItemTemplate) As Boolean

			If Item Is Nothing Then Return False

			If LibraryModel Is Nothing Then Return False

			' If the library model's Add returns False, no link is created and this returns False.
			If LibraryModel.ItemTemplateDictionary.Add(Item) Then
				Dim oChildItemTemplate As New ChildItemTemplate(CType(Me.ParentItem, ComponentTemplate), Item)
				Return Add(oChildItemTemplate)
			Else
				Return False
			End If

		End Function

		Public Overloads Function Remove(ByRef Item As ChildItemTemplate) As Boolean

			If Item Is Nothing Then Return False

			' Removal goes by the item template code through the base Remove; no library event is
			' raised here.
			Return Remove(Item.ItemTemplateCode)

		End Function

#End Region

#Region " IDictionaryBase Methodes "

		Default Public ReadOnly Property Item(ByVal Code As String) As ChildItemTemplate
			Get
				Dim sKey As String

				' The code is normalized the same way Add builds keys, so lookups match regardless
				' of how the code was written.
				If Code = "" Then Return Nothing

				sKey = Tools.GetNormalizedKey(Code)

				If Dictionary.Contains(sKey) Then
					Return CType(Dictionary.Item(sKey), ChildItemTemplate)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public ReadOnly Property Values() As ChildItemTemplateCollection
			Get
				' A new snapshot is built on each call; changing the returned collection does not
				' change the dictionary.
				Dim oCollection As New ChildItemTemplateCollection
				Dim oEntry As System.Collections.DictionaryEntry
				For Each oEntry In Dictionary
					oCollection.Add(CType(oEntry.Value, ChildItemTemplate))
				Next
				Return oCollection
			End Get
		End Property

#End Region

#Region " Private Methods "

		Private ReadOnly Property GetNextKey() As String
			Get
				' Example: with keys "0" and "1" present and the counter at 0, the loop stops at 2
				' and returns "2"; the counter keeps that value for the next call.
				While InnerHashtable.ContainsKey(iNextKey.ToString)
					iNextKey += 1
				End While

				Return iNextKey.ToString
			End Get
		End Property

#End Region

	End Class

End Namespace
