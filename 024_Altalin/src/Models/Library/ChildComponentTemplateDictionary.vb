Option Explicit On
Option Infer Off

Imports Altalin.Models.Library
Imports Altalin.Enumerations
Imports Altalin.Utilities
Imports Altalin.Extensions

Namespace Models.Library
	''' <summary>
	''' Specialized class implementing a dictionary to organize references to child component templates 
	''' </summary>
	''' <remarks>
	''' <para>This dictionary will be instantiated in the 
	''' BuildingElementTemplate 
	''' object and will organize references to the child component templates required to create instances of components in a project model.</para>
	''' <para>This dictionary implements a reference to the parent object and to the library model owning the component template.</para>
	''' </remarks>
	Public Class ChildComponentTemplateDictionary
		Inherits LibraryModelChildDictionaryBase

#Region " Constructors "

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByRef Template As BuildingElementTemplate)
			MyBase.new()

			ParentItem = Template
		End Sub

#End Region

#Region " Form Methods "

		Protected Overrides Function GetClone() As Object
			Dim oClone As New ChildComponentTemplateDictionary
			Dim oEntry As System.Collections.DictionaryEntry

			For Each oEntry In Dictionary
				oClone.Add(CType(oEntry.Value, ChildComponentTemplate).Clone)
			Next

			Return oClone
		End Function

		Friend Overrides Sub PropagateParentItem()
			Dim oEntry As System.Collections.DictionaryEntry

			For Each oEntry In Dictionary
				CType(oEntry.Value, ChildComponentTemplate).ParentDictionary = Me
			Next

		End Sub

#End Region

#Region " IDictionaryBase add/remove methods "

		Public Overloads Function Add(ByRef Item As ChildComponentTemplate) As Boolean
			Dim sKey As String

			'Check if this oject is a member of a document
			If IsReadOnly Then Return False

			If Item Is Nothing Then Return False

			' The key is the referenced component template's code, so an empty or Nothing code is
			' rejected.
			If Item.ComponentTemplateCode = "" Then Return False

			'assign the parent object
			Item.ParentDictionary = Me

			'add the new item to the dictionary
			'prepare the key to use it with a neutral character set
			sKey = Tools.GetNormalizedKey(Item.ComponentTemplateCode)

			' A second child for the same component template code replaces the first, and the
			' added notification is raised again.
			If Dictionary.Contains(sKey) Then
				Dictionary(sKey) = Item
			Else
				Dictionary.Add(sKey, Item)
			End If

			If LibraryModel IsNot Nothing Then LibraryModel.RaiseComponentTemplateAdded(CType(Item.TemplateReference.Clone, TemplateReference))

			Return True
		End Function

		Public Overloads Function Add(ByRef Item As ComponentTemplate) As ChildComponentTemplate
			Dim oChildComponentTemplate As ChildComponentTemplate

			If Item Is Nothing Then Return Nothing

			' Without a library model the template cannot be registered, so this throws instead of
			' returning Nothing.
			If LibraryModel Is Nothing Then
				'Model Context Exception
				Throw New InvalidModelContextException(Me.Context, "ChildComponentTemplateDictionary.Add(Item As ComponentTemplate)")
			Else
				' The template is registered in the library's component template dictionary first;
				' the child entry is only created when that succeeds.
				If LibraryModel.ComponentTemplateDictionary.Add(Item) Then
					oChildComponentTemplate = New ChildComponentTemplate(CType(ParentItem, BuildingElementTemplate), Item)
					' Returns Nothing if either registration fails.
					If Me.Add(oChildComponentTemplate) Then
						Return oChildComponentTemplate
					Else
						Return Nothing
					End If
				Else
					Return Nothing
				End If
			End If

		End Function

		Public Overloads Function Remove(ByRef Item As ChildComponentTemplate) As Boolean

			If Item Is Nothing Then Return False

			' Removal goes by component template code, the same key Add used.
			If Not Remove(Item.ComponentTemplateCode) Then Return False

			If LibraryModel IsNot Nothing Then LibraryModel.RaiseComponentTemplateRemoved(CType(Item.TemplateReference.Clone, TemplateReference))

			Return True
		End Function

#End Region

#Region " IDictionaryBase Methodes "

		Default Public ReadOnly Property Item(ByVal Code As String) As ChildComponentTemplate
			Get
				Dim sKey As String

				If Code = "" Then Return Nothing

				sKey = Tools.GetNormalizedKey(Code)

				If Dictionary.Contains(sKey) Then
					Return CType(Dictionary.Item(sKey), ChildComponentTemplate)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public ReadOnly Property Values() As ChildComponentTemplateCollection
			Get
				Dim oCollection As New ChildComponentTemplateCollection
				Dim oEntry As System.Collections.DictionaryEntry
				For Each oEntry In Dictionary
					oCollection.Add(CType(oEntry.Value, ChildComponentTemplate))
				Next
				Return oCollection
			End Get
		End Property

#End Region

#Region " Public Methods "

		''' <summary>
		''' Returns the code unique identifier belonging to the Code in the Dictionary.
		''' </summary>
		''' <param name="Code"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetComponentTemplateID(ByVal Code As String) As String
			Dim sKey As String

			If Code = "" Then Return ""

			sKey = Tools.GetNormalizedKey(Code)

			' Returns "" rather than Nothing when the code is empty or not found.
			If Not Dictionary.Contains(sKey) Then
				Return ""
			Else
				Return CType(Dictionary.Item(sKey), ChildComponentTemplate).ComponentTemplateID
			End If
		End Function

		Public Function GetChildComponentTemplateByID(ByVal ComponentTemplateID As String) As ChildComponentTemplate
			Dim oChildComponentTemplate As ChildComponentTemplate

			If ComponentTemplateID Is Nothing Then Return Nothing

			' Linear scan; the first child referencing the ID is returned.
			For Each entry As DictionaryEntry In Dictionary
				oChildComponentTemplate = CType(entry.Value, ChildComponentTemplate)
				If oChildComponentTemplate.ComponentTemplateID = ComponentTemplateID Then
					Return oChildComponentTemplate
				End If
			Next

			Return Nothing

		End Function

#End Region

	End Class

End Namespace
