Imports Altalin.Interfaces

Namespace Models.Connection
	''' <summary>
	''' One calculation within a project, identified by ID, code and name. It can be locked and
	''' cloned like Project.
	''' </summary>
	Public Class ProjectCalculation
		Implements IWithModelLock, ICloneable

#Region "Constructors"
		Public Sub New() '<- use this one as a base in the class. Do not allow parameters
			MyBase.New()
		End Sub

		Public Sub New(ByVal ID As String)
			MyBase.New()
			sID = ID
		End Sub

#End Region 'Constructors

#Region "Properties"

#Region "Interfaces"
		''' <summary>
		''' Copies ID, code, name and description into a new unlocked instance. The lock key is not
		''' carried over.
		''' </summary>
		Public Function Clone() As Object Implements ICloneable.Clone
			Dim NewProjectCalculation As New ProjectCalculation

			With NewProjectCalculation
				.ID = ID
				.Code = Code
				.Name = Name
				.Description = Description
			End With

			Return NewProjectCalculation
		End Function

#Region "IWithModelLock"
		Public ReadOnly Property IsReadOnly As Boolean Implements IWithModelLock.IsReadOnly
			Get
				Return bReadOnly
			End Get
		End Property

		Public Function Lock(ByVal Key As String) As Boolean Implements IWithModelLock.Lock
			bReadOnly = True
			sLockKey = Key
			Return True
		End Function

		''' <summary>
		''' Only the key given to Lock clears the flag; on a mismatch the instance stays read-only.
		''' </summary>
		Public Function Unlock(ByVal Key As String) As Boolean Implements IWithModelLock.Unlock
			If Key = sLockKey Then
				bReadOnly = False
				sLockKey = ""
				Return True
			Else
				Return False
			End If
		End Function
#End Region 'IWithModelLock
#End Region 'Interfaces
		''' <summary>
		''' Represents the unique identifier for this project calculation, within the data source
		''' </summary>
		Public Property ID As String
			Get
				Return sID
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sID = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the unique code for this calculation
		''' </summary>
		Public Property Code As String
			Get
				Return sCode
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sCode = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the name of this project calculation
		''' </summary>
		Public Property Name As String
			Get
				Return sName
			End Get

			Set(ByVal value As String)
				If Not bReadOnly Then
					sName = value
				End If
			End Set
		End Property

		''' <summary>
		''' Represents the description of this project calculation
		''' </summary>
		Public Property Description As String
			Get
				Return sDescription
			End Get
			Set(ByVal value As String)
				If Not bReadOnly Then
					sDescription = value
				End If
			End Set
		End Property

#End Region 'Properties

#Region "Methods"
		''' <summary>
		''' Display text, e.g. code "01" and name "Base" give "01 Base".
		''' </summary>
		Public Overrides Function ToString() As String
			Return Code & " " & Name
		End Function
#End Region 'Methods

#Region "Nested Types"
#End Region 'Nested Types

#Region "Fields"
		Private sID As String
		Private sCode As String
		Private sName As String
		Private sDescription As String
		Private bReadOnly As Boolean = False
		Private sLockKey As String
#End Region 'Fields

	End Class
End Namespace
