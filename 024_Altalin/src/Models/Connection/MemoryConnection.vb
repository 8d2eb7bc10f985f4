' A connection with no settings and no owned objects. Locking only toggles the base flag, and
' cloning returns a fresh instance.
Imports Altalin.Utilities

Namespace Models.Connection
	Public Class MemoryConnection
		Inherits ConnectionBase

#Region "Constructors"
#End Region 'Constructors

#Region "Properties"
#End Region 'Properties

#Region "Methods"
		Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
		End Sub

		Protected Overrides Function InitializeClone() As Object
			Return New MemoryConnection
		End Function

#End Region 'Methods

#Region "Nested Types"
#End Region 'Nested Types

#Region "Fields"
#End Region 'Fields

	End Class
End Namespace

#Region "Documentation"
#End Region 'Documentation
