' Keeps stream data in isolated storage in Deflate-compressed form and decompresses it when read.
' Compression happens as soon as DataToWrite is assigned, so the base class only ever holds the
' compressed bytes. Read reverses this into an in-memory stream.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports Infragistics.Compression
Imports Talnotec.Common.Bus
Imports Talnotec.FileSystem
Namespace FileSystem
Public Class SBCompressedIsolatedStorage
    Inherits SBIsolatedStorage

    Public Overrides Property DataToWrite As System.IO.Stream
        Get
            Return MyBase.DataToWrite
        End Get
        Set(value As System.IO.Stream)
            If value IsNot Nothing Then
                ' comprimo
                Using ms = New MemoryStream
                    ' The compressor is closed before ms.ToArray is taken so that its final block
                    ' is flushed into ms; copying the buffer while it is still open may give
                    ' incomplete data.
                    Using zipStream = New DeflateStream(ms, CompressionMode.Compress)
                        ' Copying starts at the stream's current position, so a caller must rewind
                        ' value to compress all of it.
                        value.CopyTo(zipStream)
                    End Using
                    MyBase.DataToWrite = New MemoryStream(ms.ToArray())
                End Using
            Else
                MyBase.DataToWrite = Nothing
            End If

        End Set
    End Property

    Public Sub New(voIsolatedStorageType As SBIsolatedStorage.IsolatedStorageType)
        MyBase.New(voIsolatedStorageType)
    End Sub

    Public Sub New(voIsolatedStorageType As SBIsolatedStorage.IsolatedStorageType, voStream As System.IO.Stream)
        Me.New(voIsolatedStorageType)
        ' Assigning through the overridden property means a stream passed to this constructor is
        ' also compressed.
        Me.DataToWrite = voStream
    End Sub

    Public Overrides Function Read() As SBFunctionResult(Of System.IO.Stream)
        Dim rtn As New SBFunctionResult(Of Stream)

        Try
            Using isound As IsolatedStorageFileStream = ISFile.OpenFile(Me.FilePath, FileMode.Open)
                Dim ms = New MemoryStream
                Using zipStream = New DeflateStream(isound, CompressionMode.Decompress)
                    zipStream.CopyTo(ms)
                End Using
                ' Rewound so the caller reads the decompressed bytes from the start; the stream is
                ' not disposed here and belongs to the caller.
                ms.Position = 0
                rtn.ReturnValue = ms
            End Using
        Catch ex As Exception
            ' Failures such as a missing file are recorded in the result instead of being thrown,
            ' and ReturnValue stays unset.
            rtn.SBErr.SetError(ex)
        End Try

        Return rtn
    End Function
End Class
End Namespace
