' A keyed store of ProjectCalculation objects. Every add, remove and lookup first passes the ID
' through Tools.GetNormalizedKey, so all of them agree on one key form. Values returns a read-only
' snapshot, and GetClone builds a deep copy through Add.
Imports System.Collections.Generic
Imports Altalin.Interfaces
Imports Altalin.Utilities

Namespace Models.Connection
	Public Class ProjectCalculationDictionary
		Inherits ModelDictionaryBase

#Region "Protected Methods"
		Protected Overrides Function GetClone() As Object
			Dim NewProjectCalculations As New ProjectCalculationDictionary

			For Each de As DictionaryEntry In Dictionary
				' Each entry is cloned before it is added, so the copy shares no calculation
				' objects with this one. Its keys are rebuilt from the cloned IDs.
				Dim projectcalculation As ProjectCalculation = CType(CType(de.Value, ProjectCalculation).Clone, ProjectCalculation)
				NewProjectCalculations.Add(projectcalculation)
			Next

			Return NewProjectCalculations
		End Function
#End Region 'Protected Methods

#Region "Public Methods"
		Public Function Add(ByRef Item As ProjectCalculation) As Boolean
			If Item Is Nothing Then Return False
			' VB's = treats Nothing as equal to "", so a calculation with no ID is rejected as
			' well.
			If Item.ID = "" Then Return False

			Dim sKey As String = Tools.GetNormalizedKey(Item.ID)
			' A second calculation with the same normalized ID replaces the first instead of
			' failing, and Add still returns True.
			If Dictionary.Contains(sKey) Then
				Dictionary(sKey) = Item
			Else
				Dictionary.Add(sKey, Item)
			End If

			Return True
		End Function

		Public Function Remove(ByVal ProjectCalculationID As String) As Boolean
			If ProjectCalculationID = "" Then Return False

			If Not Dictionary.Contains(Tools.GetNormalizedKey(ProjectCalculationID)) Then
				Return False
			Else
				Dictionary.Remove(Tools.GetNormalizedKey(ProjectCalculationID))
				Return True
			End If
		End Function

#End Region 'Public Methods

#Region "Public Readonly Properties"
		Default Public ReadOnly Property Item(ByVal ProjectCalculationID As String) As ProjectCalculation
			Get
				If ProjectCalculationID = "" Then Return Nothing

				If Dictionary.Contains(Tools.GetNormalizedKey(ProjectCalculationID)) Then
					Return CType(Dictionary(Tools.GetNormalizedKey(ProjectCalculationID)), ProjectCalculation)
				Else
					Return Nothing
				End If
			End Get
		End Property

		Public ReadOnly Property Values() As ProjectCalculationCollection
			Get
				' A new collection is built on each call. It holds the same objects, so edits to
				' them show through, but adds or removes made later do not.
				Dim coll As New ProjectCalculationCollection

				For Each de As DictionaryEntry In Dictionary
					coll.Add(CType(de.Value, ProjectCalculation))
				Next

				Return coll
			End Get
		End Property

#End Region 'Public Readonly Properties

	End Class
End Namespace
