''' <summary>
''' Names SQL Server error numbers for login, database user and role failures, such as a missing,
''' already existing or still logged-in account, so callers can compare error numbers by name.
''' </summary>
Public Class SBSQLErr
    Public Enum pnuSQLErrorCode
        UserDoesNotExistInCurrentDatabase = 15008
        LoginIsAliasedOrMappedToOneOrMoreDatabase = 15175
        Cannot_Action_Object_BecauseDoesNotExistOrNoPermission_SQL2005 = 15151
        CouldNotDropLoginCurrentlyLoggedIn = 15434
        NotValidLoginOrNoPermission = 15007
        LoginAlreadyExists = 15025
        UserAlreadyExistsInCurrentDatabase = 15023
        LoginAlreadyHasAccountUnderDifferentUserName = 15063
        UserOrRoleDoesNotExistInDatabase = 15410
    End Enum
End Class
