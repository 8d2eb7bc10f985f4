Imports System.IO

Namespace Common.Bus

    ''' <summary>
    ''' The rights the current user has on a file or a folder, found by trying the access itself,
    ''' so the answer is the one the file system gives (ACLs on Windows, permission bits on Unix).
    ''' </summary>
    Public Class SBFileAccessUserRights
        Private ReadOnly _Path As String
        Private ReadOnly _IsDirectory As Boolean

        Public Sub New(ByVal vPath As String)
            _Path = vPath
            _IsDirectory = Directory.Exists(vPath)
        End Sub

        ''' <summary>
        ''' A file opens for reading; a folder lists its entries.
        ''' </summary>
        Public Function canRead() As Boolean
            Try
                If _IsDirectory Then
                    Directory.GetFileSystemEntries(_Path)
                Else
                    Using aStream As New FileStream(_Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    End Using
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A file opens for writing (its content is left as it is); a folder takes a new file.
        ''' </summary>
        Public Function canWrite() As Boolean
            If _IsDirectory Then Return canCreateFiles()
            Try
                Using aStream As New FileStream(_Path, FileMode.Open, FileAccess.Write, FileShare.ReadWrite Or FileShare.Delete)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Removing an entry is a write to the folder that holds it.
        ''' </summary>
        Public Function canDelete() As Boolean
            Dim aParent As String = Path.GetDirectoryName(Path.GetFullPath(_Path))
            If String.IsNullOrEmpty(aParent) Then Return False
            Return CanCreateFileIn(aParent)
        End Function

        ''' <summary>
        ''' A folder takes a new file; for a file the folder that holds it is asked.
        ''' </summary>
        Public Function canCreateFiles() As Boolean
            If _IsDirectory Then Return CanCreateFileIn(_Path)
            Return CanCreateFileIn(Path.GetDirectoryName(Path.GetFullPath(_Path)))
        End Function

        Private Shared Function CanCreateFileIn(ByVal vFolder As String) As Boolean
            Try
                Dim aProbe As String = Path.Combine(vFolder, "~sbaccess" & Guid.NewGuid.ToString("N") & ".tmp")
                Using aStream As New FileStream(aProbe, FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

End Namespace
