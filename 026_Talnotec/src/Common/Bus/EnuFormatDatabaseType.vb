' Enumerates two database format choices as Short values 0 and 1.
Namespace Common.Bus
Public Enum enuFormatDatabasetype As Short
   eniAccess = 0
   eniSQLServer = 1
End Enum
End Namespace
