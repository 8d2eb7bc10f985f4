Namespace User

''' <summary>
''' The @rename choices of sp_migrate_user_to_contained; the names are the procedure's values.
''' </summary>
Public Enum RenameType
    keep_name = 0
    copy_login_name = 1
End Enum

''' <summary>
''' The @disablelogin choices of sp_migrate_user_to_contained; the names are the procedure's values.
''' </summary>
Public Enum DisableLoginType
    disable_login = 0
    do_not_disable_login = 1
End Enum

End Namespace
