' Gives connection settings a shared clone and lock protocol. Clone hands off to each subclass's
' InitializeClone. Lock and Unlock keep the read-only flag and key here, and PropagateReadOnly
' lets a subclass pass the lock on to the objects it owns.
Imports Altalin.Interfaces

Namespace Models.Connection
	Public MustInherit Class ConnectionBase
		Implements ICloneable
#Region "Constructors"
#End Region 'Constructors

#Region "Properties"
#Region "Interfaces"
#Region "Cloneable"
		Public Function Clone() As Object Implements ICloneable.Clone
			Return InitializeClone()
		End Function
#End Region 'Cloneable

#Region "IWithModelLock"
		Private bReadOnly As Boolean
#End Region 'IWithModelLock
#End Region 'Interfaces
#End Region 'Properties

#Region "Methods"
#Region "Protected"
		''' <summary>
		''' Lock sets this before it calls PropagateReadOnly, so a subclass reads the caller's key
		''' here when it locks its children.
		''' </summary>
		Protected sLockKey As String

		Protected MustOverride Function InitializeClone() As Object

		Protected MustOverride Sub PropagateReadOnly(ByVal Value As Boolean)
#End Region 'Protected

#Region "Interfaces"
#Region "Cloneable"
#End Region 'Cloneable

#Region "IWithModelLock"
		Public ReadOnly Property IsReadOnly As Boolean
			Get
				Return bReadOnly
			End Get
		End Property

		Public Sub Lock(ByVal Key As String)
			sLockKey = Key
			bReadOnly = True
			PropagateReadOnly(True)
		End Sub

		Public Function Unlock(ByVal Key As String) As Boolean
			' PropagateReadOnly runs before sLockKey is cleared, so children are unlocked with the
			' same key they were locked with. A wrong key returns False and leaves everything
			' locked.
			If Key = sLockKey Then
				PropagateReadOnly(False)
				bReadOnly = False
				sLockKey = ""
				Return True
			End If
			Return False
		End Function
#End Region 'IWithModelLock
#End Region 'Interfaces
#End Region 'Methods

#Region "Nested Types"
#End Region 'Nested Types
	End Class
End Namespace
