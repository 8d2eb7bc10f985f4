' Holds one user's migration settings: the user name, plus a rename choice and a disable-login
' choice; the one-argument constructor chains to the full one with keep_name and disable_login.
Namespace User
Public Class ContainedDatabaseUserMigration

    Public Property UserName As String
    Public Property Rename As RenameType
    Public Property DisableLogin As DisableLoginType


    Public Sub New(userName As String)
        Me.New(userName, RenameType.keep_name, DisableLoginType.disable_login)


    End Sub
    Public Sub New(userName As String, rename As RenameType, disableLogin As DisableLoginType)

        Me.UserName = userName
        Me.Rename = rename
        Me.DisableLogin = disableLogin

    End Sub

End Class
End Namespace
