' Declares a disposable contract for one file named by FilePath, with checks for reading, writing
' and existence, and parameterless read, write and delete calls that return result objects.
Imports Talnotec.Common.Bus

Namespace FileSystem
    Public Interface ISBSilverlightFileSystem
        Inherits IDisposable

        Function CanWrite() As Boolean
        Function CanRead() As Boolean
        Function FileExists() As Boolean
        Function Write() As SBFunctionErrorResult
        Function Read() As SBFunctionResult(Of IO.Stream)
        Function DeleteFile() As SBFunctionErrorResult
        Property DataToWrite As IO.Stream
        Property FilePath As String
        ReadOnly Property IsFileSystemEnabled As Boolean

    End Interface
End Namespace
