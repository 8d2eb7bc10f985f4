' A keyed store of Project objects that works like ProjectCalculationDictionary. Every key is the
' ID passed through Tools.GetNormalizedKey, a repeated ID replaces the stored project, and Values
' gives a read-only snapshot.
Imports Altalin.Utilities

Namespace Models.Connection
	Public Class ProjectDictionary
		Inherits ModelDictionaryBase

#Region "Public Methods"
		Protected Overrides Function GetClone() As Object
			Dim NewProjects As New ProjectDictionary

			For Each de As DictionaryEntry In Dictionary
				' Project.Clone leaves ProjectCalculations unset, so the copied projects carry no
				' calculation dictionaries.
				Dim project As Project = CType(CType(de.Value, Project).Clone, Project)
				NewProjects.Add(project)
			Next

			Return NewProjects
		End Function

		Public Function Add(ByRef Item As Project) As Boolean
			If Item Is Nothing Then Return False
			' This also rejects an ID of Nothing, which VB's = treats as equal to "".
			If Item.ID = "" Then Return False

			Dim sKey As String = Tools.GetNormalizedKey(Item.ID)
			If Dictionary.Contains(sKey) Then
				Dictionary(sKey) = Item
			Else
				Dictionary.Add(sKey, Item)
			End If

			Return True
		End Function

		Public Function Remove(ByVal ProjectID As String) As Boolean
			If ProjectID = "" Then Return False

			If Not Dictionary.Contains(Tools.GetNormalizedKey(ProjectID)) Then
				Return False
			Else
				Dictionary.Remove(Tools.GetNormalizedKey(ProjectID))
				Return True
			End If
		End Function

#End Region 'Public Methods

#Region "Public Readonly Properties"
		Default Public ReadOnly Property Item(ByVal ProjectID As String) As Project
			Get
				' A missing or empty ID returns Nothing rather than throwing, so callers must
				' check the result.
				If ProjectID = "" Then Return Nothing

				If Dictionary.Contains(Tools.GetNormalizedKey(ProjectID)) Then
					Return CType(Dictionary(Tools.GetNormalizedKey(ProjectID)), Project)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public ReadOnly Property Values() As ProjectCollection
			Get
				Dim coll As New ProjectCollection

				For Each de As DictionaryEntry In Dictionary
					coll.Add(CType(de.Value, Project))
				Next

				Return coll
			End Get
		End Property

#End Region 'Public Readonly Properties

	End Class
End Namespace
