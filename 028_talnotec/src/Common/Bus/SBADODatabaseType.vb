Namespace Common.Bus
Public Class SBConst

    ''' <summary>
    ''' Fixed integer codes. Excel3 and Excel4 share 5, so they cannot be told apart, and ToString
    ''' of 5 may return either name.
    ''' </summary>
    Public Enum SBADODatabaseType
        ''' <summary>
        ''' -1 keeps 0 free for Access.
        ''' </summary>
        enuSBADODatabaseTypeNone = -1
        enuSBADODatabaseTypeAccess = 0
        enuSBADODatabaseTypeMicrosoftSQLServer = 1
        enuSBADODatabaseTypeDBaseIII = 2 ' Dbase III
        enuSBADODatabaseTypeDBaseIV = 3 ' Dbase IV

        enuSBADODatabaseTypeDBase5 = 4

        enuSBADODatabaseTypeExcel3 = 5
        enuSBADODatabaseTypeExcel4 = 5 ' Excel-4

        enuSBADODatabaseTypeExcel95 = 6
        enuSBADODatabaseTypeExcel97 = 7
        enuSBADODatabaseTypeExcel2000 = 8

        ' The short names the DB helpers use; SBDBSQL maps 0 to ACCESS and 1 to SQLSERVER.
        Access = enuSBADODatabaseTypeAccess
        SBAccessDB = enuSBADODatabaseTypeAccess
        SQLServer = enuSBADODatabaseTypeMicrosoftSQLServer
        SqlServer2000 = enuSBADODatabaseTypeMicrosoftSQLServer

    End Enum

    Public Enum SBApplicationType
        enuSBApplicationTypeWindows
        enuSBApplicationTypeWeb
    End Enum

End Class
End Namespace
