Namespace Common.Bus
''' <summary>
''' Backed by Short; each member has an explicit value, so reordering members leaves stored numbers
''' unchanged. The first two match the Silverlight library's enum.
''' </summary>
Public Enum enuFormatDatabasetype As Short
   eniAccess = 0
   eniSQLServer = 1
   eniDatatable = 2
   eniSqlServerV2 = 3
   eniVistaDB = 4
End Enum
End Namespace
