' Holds a file path and a stream, both set once in the constructor and only readable afterwards.
Imports System.IO

Public Class SaveFileDialogResult
  Private _FilePath As String = ""
  Public ReadOnly Property FilePath As String
    Get
      Return _FilePath
    End Get
  End Property

  Private _SaveFileStream As Stream = Nothing
  Public ReadOnly Property SaveFileStream As Stream
    Get
      Return _SaveFileStream
    End Get
  End Property
  ''' <summary>
  ''' Neither argument is checked, and the stream is stored as given.
  ''' </summary>
  Public Sub New(ByVal path As String, ByVal fileStream As Stream)
    _FilePath = path
    _SaveFileStream = fileStream
  End Sub
End Class
