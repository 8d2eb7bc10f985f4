Namespace Interfaces
    ''' <summary>
    ''' Handles of a file writer component.
    ''' </summary>
    Public Interface IFileWriter
        Inherits IWriter

        ' Standard properties
        ' Standard methods

#Region " Properties "

        ''' <summary>Gets the file type filter.</summary>
        ReadOnly Property FileTypeFilter(ByVal Locale As String) As String

        ''' <summary>Gets the file's default extension.</summary>
        ReadOnly Property FileDefaultExtension() As String

        ''' <summary>Gets the ask overwrite flag.</summary>
        ReadOnly Property FileAskOverwrite() As Boolean

#End Region

    End Interface
End Namespace
