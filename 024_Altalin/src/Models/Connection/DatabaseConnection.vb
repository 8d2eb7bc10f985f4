' Holds database connection settings plus a selected Project and ProjectCalculation. While the
' base lock is on, every setter does nothing. Locking passes the same key down to both owned
' objects, so they cannot be edited either. Cloning copies the plain values and deep-copies both
' child objects.
Imports Altalin.Utilities

Namespace Models.Connection
	Public Class DatabaseConnection
		Inherits ConnectionBase

#Region "Constructors"
		Public Sub New()
			MyBase.New()
		End Sub
#End Region 'Constructors

#Region "Properties"
		Public Property Server As String
			Get
				Return sServer
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sServer = value
				End If
			End Set
		End Property

		Public Property Port As Integer
			Get
				Return iPort
			End Get
			Set(ByVal value As Integer)
				If Not IsReadOnly Then
					iPort = value
				End If
			End Set
		End Property

		Public Property Database As String
			Get
				Return sDatabase
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sDatabase = value
				End If
			End Set
		End Property

		Public Property UserName As String
			Get
				Return sUserName
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sUserName = value
				End If
			End Set
		End Property

		Public Property Password As String
			Get
				Return sPassword
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sPassword = value
				End If
			End Set
		End Property

		Public Property Project As Project
			Get
				Return oProject
			End Get
			Set(ByVal value As Project)
				' Nothing is ignored, so Project is never Nothing when PropagateReadOnly calls
				' Lock on it. While locked, the owned project cannot be swapped for another.
				If Not IsReadOnly AndAlso value IsNot Nothing Then
					oProject = value
				End If
			End Set
		End Property

		Public Property ProjectCalculation As ProjectCalculation
			Get
				Return oProjectCalculation
			End Get
			Set(ByVal value As ProjectCalculation)
				If Not IsReadOnly AndAlso value IsNot Nothing Then
					oProjectCalculation = value
				End If
			End Set
		End Property
#End Region 'Properties

#Region "Methods"
		Protected Overrides Function InitializeClone() As Object
			' The new instance starts unlocked, so every setter below takes effect. The clone is
			' returned unlocked whatever this object's state.
			Dim NewConnection As New DatabaseConnection

			NewConnection.Server = Server
			NewConnection.Port = Port
			NewConnection.Database = Database
			NewConnection.UserName = UserName
			NewConnection.Password = Password
			' Project.Clone copies the project fields and tag lists but leaves ProjectCalculations
			' unset, so the cloned project carries no calculations.
			NewConnection.Project = CType(Project.Clone, Project)
			NewConnection.ProjectCalculation = CType(ProjectCalculation.Clone, ProjectCalculation)

			Return NewConnection
		End Function

		''' <summary>
		''' Lock calls this after the key is stored and Unlock calls it before the key is cleared,
		''' so both children always get the connection's key.
		''' </summary>
		Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
			If Value Then
				oProject.Lock(sLockKey)
				oProjectCalculation.Lock(sLockKey)
			Else
				oProject.Unlock(sLockKey)
				oProjectCalculation.Unlock(sLockKey)
			End If
		End Sub
#End Region 'Methods

#Region "Fields"
		Private sServer As String
		Private iPort As Integer
		Private sDatabase As String
		Private sUserName As String
		Private sPassword As String

		Private oProject As New Project
		Private oProjectCalculation As New ProjectCalculation

#End Region 'Fields

	End Class
End Namespace

#Region "Documentation"
#End Region 'Documentation
