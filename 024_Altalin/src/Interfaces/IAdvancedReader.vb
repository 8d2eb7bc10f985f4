Namespace Interfaces
	''' <summary>
	''' Represents an advanced reader component.
	''' </summary>
	Public Interface IAdvancedReader
        Inherits IReader

        ' Advanced reader method to be used by the descendant reader components
        ' Non-standard methods and properties that are part of the API of the component

#Region " Properties "

        ''' <summary>Gets or sets the ID of the active project in the server.</summary>
        Property ActiveProjectID() As String

        ''' <summary>Gets or sets the ID of the active project calculation in the server.</summary>
		Property ActiveProjectCalculationID() As String

#End Region

#Region " Methods "

        ''' <summary>
		''' Retrieves the list of projects registered in the server in the default way.
		''' </summary>
		Function GetProjectList() As Models.Connection.ProjectListResult

		''' <summary>
		''' Retrieves the list of projects registered in the server.
		''' </summary>
		''' <param name="getTags">Determines whether the Tags field of the project is retrieved or not.</param>
		Function GetProjectList(ByVal getTags As Boolean) As Models.Connection.ProjectListResult

        ''' <summary>
        ''' Retrieves the list of project calculations that belong to the active project registered in the server.
        ''' </summary>
        Function GetProjectCalculationList() As Models.Connection.ProjectCalculationListResult

#End Region

	End Interface
End Namespace
