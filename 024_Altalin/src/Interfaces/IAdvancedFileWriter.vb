Namespace Interfaces
    ''' <summary>
    ''' Handles of a file writer component.
    ''' </summary>
    Public Interface IAdvancedFileWriter
        Inherits IFileWriter

        ' Non-standard methods and properties that are part of the API of the component

#Region " Properties "

        ''' <summary>Gets the file encoding.</summary>
        ReadOnly Property FileEncondig() As System.Text.Encoding

        ''' <summary>Gets the type of the component.</summary>
        ReadOnly Property TypeObject() As Type

#End Region

#Region " Methods "

#End Region

    End Interface
End Namespace
