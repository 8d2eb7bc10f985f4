Namespace Interfaces
	''' <summary>
	''' Handles of a file reader component.
	''' </summary>
	Public Interface IFileReader
        Inherits IReader


		' Standard properties
		' Standard methods


#Region " Properties "

		''' <summary>Gets the file type filter.</summary>
		Default ReadOnly Property FileTypeFilter(ByVal Locale As String) As String

		''' <summary>Gets the file's default extension.</summary>
		ReadOnly Property FileDefaultExtension() As String

#End Region

    End Interface
End Namespace
