' Describes a file source by its full name and its type. It owns no other objects, so locking only
' blocks the two setters. Cloning rebuilds the object from those two values.
Namespace Models.Connection
	Public Class FileConnection
		Inherits ConnectionBase

#Region "Public Constructors"
		Public Sub New()
			MyBase.New()

		End Sub
		Public Sub New(ByVal FileNameWithPath As String, ByVal FileType As String)
			sFileNameWithPath = FileNameWithPath
			sFileType = FileType
		End Sub
#End Region 'Public Constructors

#Region "Public Properties"
		Public Property FileName As String
			Get
				Return sFileNameWithPath
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sFileNameWithPath = value
				End If
			End Set
		End Property

		Public Property FileType As String
			Get
				Return sFileType
			End Get
			Set(ByVal value As String)
				If Not IsReadOnly Then
					sFileType = value
				End If
			End Set
		End Property

		Public ReadOnly Property Path As String
			Get
				' A backslash after the first character splits off the folder, so "C:\data\a.xml"
				' gives "C:\data". With no backslash, or only one at index 0, the whole name is
				' returned. A file name must be set before this is read.
				If sFileNameWithPath.IndexOf("\") > 0 Then
					Return sFileNameWithPath.Substring(0, sFileNameWithPath.LastIndexOf("\"))
				Else
					Return sFileNameWithPath
				End If
			End Get
		End Property
#End Region 'Public Properties

#Region "Public Methods"
#End Region 'Public Methods

#Region "Private Methods"
		Protected Overrides Function InitializeClone() As Object
			' The constructor writes the fields directly, and the new object starts unlocked.
			Return New FileConnection(FileName, FileType)
		End Function

		Protected Overrides Sub PropagateReadOnly(ByVal Value As Boolean)
		End Sub
#End Region 'Private Methods

#Region "Private Fields"
		Private sFileNameWithPath As String
		Private sFileType As String
#End Region 'Private Fields


	End Class
End Namespace
