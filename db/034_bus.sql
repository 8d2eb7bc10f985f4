-- Bus schema (part 034, the QB server's session business object), T-SQL as SQL Server runs it; loaded after db/001_qb.sql.
-- The database roles that TCMDBRoles asks SQL Server about (sp_helprolemember): the role decides what a login may
-- do in the Quantity Browser (QBWebAppRights) and which programs it may use (db_TCMBrowser, db_TCMProduction).
-- The script can run again: a role is created only where missing.

IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_TCMRestrictedUser' AND type = 'R')
    CREATE ROLE [db_TCMRestrictedUser]
GO
IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_TCMItemTemplateListAdmin' AND type = 'R')
    CREATE ROLE [db_TCMItemTemplateListAdmin]
GO
IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_GalteDoristrator' AND type = 'R')
    CREATE ROLE [db_GalteDoristrator]
GO
IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_TCMBrowser' AND type = 'R')
    CREATE ROLE [db_TCMBrowser]
GO
IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_TCMProduction' AND type = 'R')
    CREATE ROLE [db_TCMProduction]
GO
