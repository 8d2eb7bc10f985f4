Namespace Interfaces
    ''' <summary>
    ''' Represents a writer component.
    ''' </summary>
    Public Interface IWriter
        Inherits IAddonModule

#Region " Properties "

#End Region

#Region " Methods "

        ''' <summary>Tests the connection.</summary>
        Function TestConnection(ByRef TheConnection As Models.Connection.ConnectionBase) As Models.Connection.TestConnectionResult

		''' <summary>Connects to an entity.</summary>
        Function Connect(ByRef TheConnection As Models.Connection.ConnectionBase) As Models.Connection.ConnectionResult

        ''' <summary>Writes the results in the linked entity.</summary>
		Function Write() As Models.Result

        ''' <summary>Disconnects from the entity.</summary>
		Function Disconnect() As Models.Result

#End Region

	End Interface
End Namespace
