' Decides whether a path can be read, written, deleted or created by combining the entry's
' read-only attribute with the user's access rights. The constructor stores the path and sets the
' existence flag, which every Can check tests before using the attribute or rights objects.
' CanWrite and CanDelete need both sources to allow the action, while CanRead consults rights
' only. Exceptions are recorded in SBErr instead of being thrown, and HasError reports them
' afterwards.
Imports System.IO

Namespace Common.Bus

    ''' <summary>
    ''' Lesen Sie die Dateiattribute und Zugriffsrechte einer Datei im Dateisystem.
    ''' </summary>
    Public Class SBFileAccess
        Public SBErr As New SBErr
        Public FileAccessAttributes As SBFileAccessAttributes
        Public FileAccessUserRights As SBFileAccessUserRights

        Public FileNameWithPath As String
        Private _HasFile As Boolean

        Public ReadOnly Property CanCreateFile() As Boolean
            Get
                ' For an existing path, creating means overwriting, so the answer is simply
                ' CanWrite.
                If _HasFile Then
                    If CanWrite() Then
                        Return True
                    End If
                    Return False
                End If

                Try
                    ' For a missing path the parent folder decides: for a path such as
                    ' data\new.txt, the rights on data are checked for creating files.
                    Dim mDir As String = System.IO.Path.GetDirectoryName(Me.FileNameWithPath)
                    If System.IO.Directory.Exists(mDir) Then
                        Dim fua As SBFileAccessUserRights = New SBFileAccessUserRights(mDir)
                        If Not fua.canCreateFiles Then
                            Return False
                        End If
                        fua = Nothing
                        Return True
                    End If

                    ' A missing parent folder yields False, and no intermediate folders are
                    ' created.
                    Return False
                Catch e As Exception
                    Me.SBErr.SetError(e)
                    Return False
                End Try
            End Get
        End Property

        Public ReadOnly Property HasError() As Boolean
            Get
                ' Any non-blank error text counts, and nothing in this class resets it, so once
                ' set it keeps returning True.
                If Len(Trim(Me.SBErr.ErrorText)) > 0 Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Initialisieren Sie die klasse
        ''' </summary>
        Public Sub New(ByVal vPath As String)
            Try
                Me.FileNameWithPath = vPath
                ' The attribute and rights objects are built only for an existing file or folder
                ' and stay Nothing otherwise. Each check tests HasFile first so they are never used.
                If File.Exists(vPath) OrElse Directory.Exists(vPath) Then
                    Me.FileAccessAttributes = New SBFileAccessAttributes(vPath)
                    Me.FileAccessUserRights = New SBFileAccessUserRights(vPath)
                    Me._HasFile = True
                Else
                    Me._HasFile = False
                End If
            Catch e As Exception
                ' If either helper constructor throws, _HasFile is never set, so every Can check
                ' returns False.
                Me.SBErr.SetError(e)
            End Try
        End Sub

        Public Function CanRead() As Boolean
            If Me.HasFile = False Then Return False
            ' The read-only attribute does not block reading, so only rights are checked here.
            If Not Me.FileAccessUserRights.canRead() Then Return False
            Return True
        End Function

        Public Function CanDelete() As Boolean
            If Me.HasFile = False Then Return False
            If Not Me.FileAccessAttributes.CanDelete() Then Return False
            If Not Me.FileAccessUserRights.canDelete() Then Return False
            Return True
        End Function

        Public Function CanWrite() As Boolean
            If Me.HasFile = False Then Return False
            If Not Me.FileAccessAttributes.CanWrite() Then Return False
            If Not Me.FileAccessUserRights.canWrite() Then Return False
            Return True
        End Function

        Public Function HasFile() As Boolean
            Return Me._HasFile
        End Function
    End Class

End Namespace
