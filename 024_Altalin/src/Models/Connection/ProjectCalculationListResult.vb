' A result carrying a ProjectCalculationDictionary. It starts empty and ignores an assignment of
' Nothing, so Payload is never Nothing.
Namespace Models.Connection
	Public Class ProjectCalculationListResult
		Inherits Result

		Public Property Payload As ProjectCalculationDictionary
			Get
				Return oPayload
			End Get
			Set(ByVal value As ProjectCalculationDictionary)
				If value IsNot Nothing Then oPayload = value
			End Set
		End Property

#Region "Fields"
		Private oPayload As New ProjectCalculationDictionary
#End Region 'Fields
	End Class
End Namespace
