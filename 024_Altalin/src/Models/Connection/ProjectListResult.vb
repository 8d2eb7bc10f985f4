' A result carrying a ProjectDictionary that starts empty. Assigning Nothing is ignored, so
' Payload is never Nothing.
Namespace Models.Connection
	Public Class ProjectListResult
		Inherits Result

		Public Property Payload As ProjectDictionary
			Get
				Return oPayload
			End Get
			Set(ByVal value As ProjectDictionary)
				If value IsNot Nothing Then oPayload = value
			End Set
		End Property

#Region "Fields"
		Private oPayload As New ProjectDictionary
#End Region 'Fields
	End Class
End Namespace
