Namespace Interfaces
    ''' <summary>
    ''' Represents a server reader reference component.
    ''' </summary>
    Public Interface IServerReaderReference
        ' This is a server specific interface.
        ' Other types of readers may be introduced with other converters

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
		''' Retrieves the list of project calculations that belong to the active project registered in the server.
		''' </summary>
        Function GetProjectCalculationList() As Models.Connection.ProjectCalculationListResult

#End Region

	End Interface
End Namespace
