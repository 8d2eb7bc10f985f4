Option Explicit On
Option Infer Off

Imports Altalin.Models.Library
Imports Altalin.Enumerations
Imports Altalin.Utilities
Imports Altalin.Extensions

Namespace Models.Library

	''' <summary>
	''' represents a component template and implements a reference to the library model owning the component template compiled in the component template.
	''' </summary>
	''' <remarks>
	''' <para>The component template contains the model of an inventory or catalog component. The component template model consists of the child item templates compiled in the component template. </para>
	''' </remarks>
	Public Class ComponentTemplate
		Inherits AssemblyTemplate

#Region " Private Fields "

		''' <summary>
		''' Created in both constructors and restored by the property getter and setter, so members
		''' of this class read the field without a Nothing check.
		''' </summary>
		Private oChildItemTemplates As ChildItemTemplateDictionary

#End Region

#Region " Constructors "

		Public Sub New()
			MyBase.new()

			oChildItemTemplates = New ChildItemTemplateDictionary(Me)
		End Sub

		Public Sub New(ByVal TemplateID As String)
			MyBase.new()

			ID = TemplateID

			oChildItemTemplates = New ChildItemTemplateDictionary(Me)
		End Sub

#End Region

#Region " Form Methods "

		Protected Overrides Function GetClone() As Object
			Dim oClone As New ComponentTemplate
			CloneAssemblyTemplate(oClone)

			' Assigning through the property rather than the field re-points the cloned children's
			' parent at the clone instead of the source template, unless the clone is read-only.
			oClone.ChildItemTemplates = CType(ChildItemTemplates.Clone, ChildItemTemplateDictionary)

			Return oClone
		End Function

#End Region

#Region " ILockable "

		Friend Overrides Function PropagateModelLock(ByVal Key As String) As Boolean
			' Both lock steps always run, even when the template lock fails, so the children are
			' never skipped; the result is False if either step failed.
			Dim bSuccess As Boolean = PropagateTemplateModelLock(Key)

			If Not oChildItemTemplates.Lock(Key) Then
				bSuccess = False
			End If

			Return bSuccess
		End Function

		Friend Overrides Function PropagateModelUnlock(ByVal Key As String) As Boolean
			' The unlock mirrors the lock: both steps run and either failure makes the result
			' False.
			Dim bSuccess As Boolean = PropagateTemplateModelUnlock(Key)

			If Not oChildItemTemplates.Unlock(Key) Then
				bSuccess = False
			End If

			Return bSuccess
		End Function

#End Region

#Region " Library property Methods "

		Friend Overrides Sub PropagateParent()

			MyBase.PropagateParent()

			oChildItemTemplates.ParentItem = Me
		End Sub

#End Region


#Region " Public Properties "

		Public ReadOnly Property ContainsChildItemTemplates() As Boolean
			Get
				Return (oChildItemTemplates.Count <> 0)
			End Get
		End Property

		Public Property ChildItemTemplates() As ChildItemTemplateDictionary
			Get
				' The getter never returns Nothing.
				If oChildItemTemplates Is Nothing Then
					oChildItemTemplates = New ChildItemTemplateDictionary(Me)
				End If

				Return oChildItemTemplates
			End Get
			Set(ByVal Value As ChildItemTemplateDictionary)
				' A read-only template ignores the assignment without raising an error.
				If IsReadOnly Then Exit Property

				' Nothing resets the children to an empty dictionary owned by this template rather
				' than storing Nothing.
				If Value Is Nothing Then
					oChildItemTemplates = New ChildItemTemplateDictionary(Me)
				Else
					oChildItemTemplates = Value
					' An assigned dictionary is adopted and its parent is re-pointed to this
					' template.
					oChildItemTemplates.ParentItem = Me
				End If
			End Set
		End Property

#End Region

#Region " ITemplate "

		Public Overrides ReadOnly Property TemplateReference() As TemplateReference
			Get
				' The cast selects the TemplateReference constructor that takes an
				' AssemblyTemplate.
				Return New TemplateReference(CType(Me, AssemblyTemplate))
			End Get
		End Property

#End Region

	End Class

	''' <summary>
	''' Implements a Collection of references to ComponentTemplate objects
	''' </summary>
	''' <remarks></remarks>
	Public Class ComponentTemplateCollection
		Inherits ReadOnlyCollectionBase

#Region " Constructors "

		Public Sub New(ByVal ComponentTemplates As Collection)
			MyBase.New()

			Dim oComponentTemplate As Object

			' Entries of any other type are skipped without error.
			For Each oComponentTemplate In ComponentTemplates
				If TypeOf oComponentTemplate Is ComponentTemplate Then
					InnerList.Add(oComponentTemplate)
				End If
			Next

		End Sub

		Friend Sub New()
		End Sub

#End Region

#Region " Methods "

		''' <summary>
		''' Returns False instead of throwing when the inner list rejects the item.
		''' </summary>
		Friend Function Add(ByRef ComponentTemplate As ComponentTemplate) As Boolean

			Try
				InnerList.Add(ComponentTemplate)

				Return True
			Catch ex As Exception
				Return False
			End Try

		End Function

		Default Public ReadOnly Property Item(ByVal Index As Integer) As ComponentTemplate
			Get
				Return CType(InnerList.Item(Index), ComponentTemplate)
			End Get
		End Property

		Public Function IndexOf(ByVal Value As ComponentTemplate) As Integer
			Return InnerList.IndexOf(Value)
		End Function

		Public Function Contains(ByVal Value As ComponentTemplate) As Boolean
			Return InnerList.Contains(Value)
		End Function

		Public Sub CopyTo(ByRef array() As ComponentTemplate, ByVal index As Integer)
			InnerList.CopyTo(array, index)
		End Sub

#End Region

	End Class

	''' <summary>
	''' The ComponentTemplateDictionary implements a standardized access to references of the component templates of a library compiled in the 
	''' LibraryModel 
	''' object.
	''' </summary>
	''' <remarks>
	''' <para>The component template dictionary is compiled in the library document. The dictionary collects references to component templates which are used in the library model.</para>
	''' <para>The library model provides methods and properites to retrieve references to component templates.</para>
	''' </remarks>
	Public Class ComponentTemplateDictionary
		Inherits LibraryModelDictionaryBase

#Region " Constructors "

		Public Sub New()
			MyBase.New()
		End Sub

		Friend Sub New(ByRef LibraryModel As LibraryModel)
			MyBase.New(LibraryModel)
		End Sub

#End Region

#Region " Library property Methods "

		Friend Overrides Sub PropagateLibraryModel()
			Dim oEntry As System.Collections.DictionaryEntry

			For Each oEntry In Dictionary
				CType(oEntry.Value, ComponentTemplate).ParentDictionary = Me
			Next

		End Sub

#End Region

#Region " IDictionaryBase Public Methods "

		Protected Overrides Function GetClone() As Object
			' The clone is built with the parameterless constructor, so it has no library model;
			' every template is cloned and keyed again from its own code.
			Dim oClone As New ComponentTemplateDictionary
			Dim oEntry As System.Collections.DictionaryEntry

			For Each oEntry In Dictionary
				oClone.Add(CType(CType(oEntry.Value, ComponentTemplate).Clone, ComponentTemplate))
			Next

			Return oClone
		End Function

#End Region

#Region " Public Methods "

		Public Function Add(ByRef Item As ComponentTemplate) As Boolean
			Dim sKey As String

			'Check if this object is amember of a document
			If IsReadOnly Then Return False

			If Item Is Nothing Then Return False

			' Visual Basic compares Nothing equal to "", so a missing code is rejected as well;
			' the code is what the key is built from.
			If Item.Code = "" Then Return False

			'assign the parent object
			Item.ParentDictionary = Me

			'add the new item to the dictionary
			'prepare the key to use it with a neutral character set
			sKey = Tools.GetNormalizedKey(Item.Code)

			' A code that normalises to an existing key replaces the earlier template, and the
			' added notification is still raised.
			If Dictionary.Contains(sKey) Then
				Dictionary.Item(sKey) = Item
			Else
				Dictionary.Add(sKey, Item)
			End If

			If LibraryModel IsNot Nothing Then LibraryModel.RaiseComponentTemplateAdded(DirectCast(Item.TemplateReference.Clone, TemplateReference))

			Return True
		End Function

		Public Overloads Function Remove(ByRef Item As ComponentTemplate) As Boolean

			If Item Is Nothing Then Return False
			If Not Remove(Item.Code) Then Return False

			' Removal also drops the component instances built from this template: from the
			' project model in Model context, from the model manager in Managed context. Other
			' contexts only lose the dictionary entry.
			If LibraryModel IsNot Nothing Then
			Select Case LibraryModel.Context
				Case ModelContext.Model
					CType(LibraryModel.ParentDictionary, LibraryModelDictionary).ProjectModel.RemoveComponentInstance(New TemplateReference(Item))
				Case ModelContext.Managed
					CType(LibraryModel.ParentDictionary, LibraryModelDictionary).ModelManager.RemoveComponentInstances(New TemplateReference(Item))
			End Select

			LibraryModel.RaiseComponentTemplateRemoved(DirectCast(Item.TemplateReference.Clone, TemplateReference))
			End If

			Return True
		End Function

		Default Public ReadOnly Property Item(ByVal Code As String) As ComponentTemplate
			Get
				Dim sKey As String

				' An empty or Nothing code returns Nothing instead of throwing.
				If Code = "" Then Return Nothing

				' Lookups normalise the code the same way Add does, so any spelling that maps to
				' the same key finds the template.
				sKey = Tools.GetNormalizedKey(Code)

				If Dictionary.Contains(sKey) Then
					Return CType(Dictionary.Item(sKey), ComponentTemplate)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public ReadOnly Property Values() As ComponentTemplateCollection
			Get
				Dim oCollection As New ComponentTemplateCollection
				Dim oEntry As System.Collections.DictionaryEntry
				For Each oEntry In Dictionary
					oCollection.Add(CType(oEntry.Value, ComponentTemplate))
				Next
				Return oCollection
			End Get
		End Property

		Public ReadOnly Property FilteredValues(ByVal ClassPattern As String, ByVal CodePattern As String, ByVal NamePattern As String, ByVal DescriptionPattern As String, ByVal UnitCode As String) As ComponentTemplateCollection
			Get
				Dim oCollection As New ComponentTemplateCollection
				Dim oComponentTemplate As ComponentTemplate
				Dim bIsValid As Boolean
				For Each oEntry As DictionaryEntry In Dictionary
					oComponentTemplate = CType(oEntry.Value, ComponentTemplate)
					' add to collection only if all conditions are filled
					bIsValid = True
					' ClassPattern, CodePattern, NamePattern and DescriptionPattern must not be
					' Nothing because Trim is called on them; UnitCode may be Nothing or empty,
					' which skips the unit test. Unit codes match ignoring case and outer spaces,
					' so " m2 " matches "M2".
					If bIsValid And UnitCode <> "" AndAlso oComponentTemplate.UnitDefinition.UnitCode.Trim.ToUpper <> UnitCode.Trim.ToUpper Then bIsValid = False
					If bIsValid And ClassPattern.Trim <> "" Then bIsValid = SelectionEngine.MatchIdentity(oComponentTemplate.ClassName, ClassPattern, False)
					If bIsValid And CodePattern.Trim <> "" Then bIsValid = SelectionEngine.MatchIdentity(oComponentTemplate.Code, CodePattern, False)
					If bIsValid And NamePattern.Trim <> "" Then bIsValid = SelectionEngine.MatchDefinition(oComponentTemplate.Name, NamePattern, False)
					If bIsValid And DescriptionPattern.Trim <> "" Then bIsValid = SelectionEngine.MatchDefinition(oComponentTemplate.Description, DescriptionPattern, False)
					If bIsValid Then oCollection.Add(oComponentTemplate)
				Next
				Return oCollection
			End Get
		End Property

		''' <summary>
		''' Searches for the component template belonging to the TemplateCode in the Dictionary and returns its id.
		''' </summary>
		''' <param name="TemplateCode"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetComponentTemplateID(ByVal TemplateCode As String) As String
			Dim sKey As String

			' Returns "" rather than Nothing when the code is empty or not found.
			If TemplateCode = "" Then Return ""

			sKey = Tools.GetNormalizedKey(TemplateCode)

			If Not Dictionary.Contains(sKey) Then
				Return ""
			Else
				Return CType(Dictionary.Item(sKey), ComponentTemplate).ID
			End If
		End Function

		''' <summary>
		''' Searches for the component template witrh the provided id in the library and returns the component template if found.
		''' </summary>
		''' <param name="ID"></param>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Function GetComponentTemplateByID(ByVal ID As String) As ComponentTemplate
			Dim oComponentTemplate As ComponentTemplate

			If ID Is Nothing Then Return Nothing

			' IDs are not keys, so this is a linear scan that returns the first template with a
			' matching ID.
			For Each entry As DictionaryEntry In Dictionary
				oComponentTemplate = CType(entry.Value, ComponentTemplate)
				If oComponentTemplate.ID = ID Then
					Return oComponentTemplate
				End If
			Next

			Return Nothing
		End Function

#End Region

	End Class

End Namespace
