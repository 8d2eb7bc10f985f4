' A read-only list of Project references, filled only from inside the assembly as
' ProjectDictionary.Values does. IndexOf and Contains match by reference, since Project does not
' override Equals.
Namespace Models.Connection
	Public Class ProjectCollection
		Inherits System.Collections.ReadOnlyCollectionBase

		Friend Sub New()
		End Sub

		Friend Function Add(ByRef Item As Project) As Boolean
			Try
				Me.InnerList.Add(Item)
				Return True
			Catch ex As Exception
				Return False
			End Try
		End Function

		Default Public ReadOnly Property Item(ByVal Index As Integer) As Project
			Get
				Return CType(Me.InnerList(Index), Project)
			End Get
		End Property

		Public Function IndexOf(ByVal Value As Project) As Integer
			Return Me.InnerList.IndexOf(Value)
		End Function

		Public Function Contains(ByVal Value As Project) As Boolean
			Return Me.InnerList.Contains(Value)
		End Function
	End Class
End Namespace
