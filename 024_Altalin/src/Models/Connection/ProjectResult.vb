' A result carrying one Project, at first a new empty one. Payload can be set to Nothing.
Namespace Models.Connection
	Public Class ProjectResult
		Inherits Result

		Public Property Payload As Project
			Get
				Return oPayload
			End Get
			Set(ByVal value As Project)
				oPayload = value
			End Set
		End Property

#Region "Fields"
		Private oPayload As New Project
#End Region 'Fields
	End Class
End Namespace
