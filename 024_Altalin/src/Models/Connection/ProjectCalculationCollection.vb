' A read-only list of ProjectCalculation references, filled through the Friend Add as
' ProjectCalculationDictionary.Values does. Outside callers can index and search it but cannot
' change it.
Namespace Models.Connection
	Public Class ProjectCalculationCollection
		Inherits System.Collections.ReadOnlyCollectionBase

		Friend Sub New()
		End Sub

		Friend Function Add(ByRef Item As ProjectCalculation) As Boolean
			Try
				Me.InnerList.Add(Item)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function

		Default Public ReadOnly Property Item(ByVal Index As Integer) As ProjectCalculation
			Get
				Return CType(Me.InnerList(Index), ProjectCalculation)
			End Get
		End Property

		''' <summary>
		''' IndexOf and Contains match by reference, since ProjectCalculation does not override
		''' Equals.
		''' </summary>
		Public Function IndexOf(ByVal Value As ProjectCalculation) As Integer
			Return Me.InnerList.IndexOf(Value)
		End Function

		Public Function Contains(ByVal Value As ProjectCalculation) As Boolean
			Return Me.InnerList.Contains(Value)
		End Function
	End Class
End Namespace
