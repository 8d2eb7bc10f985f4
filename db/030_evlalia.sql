-- EVLALIA SOAP service (part 030), T-SQL as SQL Server runs it: the tables and columns its SQL, table
-- adapters and entity models use that the earlier db/ files do not make. The script can run again.

-- Project tag names (TCMProjectDataEntities.ProjectTagName; clsBProjectData inserts in this column order).
IF OBJECT_ID(N'dbo.ProjectTagName', N'U') IS NULL
CREATE TABLE [dbo].[ProjectTagName] (
    [Project_ID] int NOT NULL,
    [TagType] smallint NOT NULL,
    [TagName] nvarchar(50) NULL,
    [OrderNumber] int NOT NULL,
    CONSTRAINT [PK_ProjectTagName] PRIMARY KEY ([Project_ID], [TagType], [OrderNumber])
)
GO

-- Tags of building elements and components (GetAssemblyTemplateList, addAssemblyTemplateList2).
IF OBJECT_ID(N'dbo.BuildingElementTag', N'U') IS NULL
CREATE TABLE [dbo].[BuildingElementTag] (
    [BuildingElement_ID] int NOT NULL,
    [OrderNumber] int NOT NULL,
    [TagValue] nvarchar(40) NULL,
    CONSTRAINT [PK_BuildingElementTag] PRIMARY KEY ([BuildingElement_ID], [OrderNumber])
)
GO

IF OBJECT_ID(N'dbo.ComponentTag', N'U') IS NULL
CREATE TABLE [dbo].[ComponentTag] (
    [Component_ID] int NOT NULL,
    [OrderNumber] int NOT NULL,
    [TagValue] nvarchar(40) NULL,
    CONSTRAINT [PK_ComponentTag] PRIMARY KEY ([Component_ID], [OrderNumber])
)
GO

-- The project's group codes (getGroupList).
IF OBJECT_ID(N'dbo.ErittelyKoodi', N'U') IS NULL
CREATE TABLE [dbo].[ErittelyKoodi] (
    [ID] int NOT NULL,
    [Projekti_ID] int NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL,
    [Selite] nvarchar(255) NULL,
    [Muistio] nvarchar(max) NULL,
    CONSTRAINT [PK_ErittelyKoodi] PRIMARY KEY ([ID])
)
GO

-- A building element's measures, the variables of its components' quantity formulas (clsBFormula).
IF OBJECT_ID(N'dbo.RakenneMitta', N'U') IS NULL
CREATE TABLE [dbo].[RakenneMitta] (
    [RakenneMitta_ID] int NOT NULL,
    [Rakenne_ID] int NOT NULL,
    [Tunnus] nvarchar(50) NOT NULL,
    [Arvo] float NULL,
    CONSTRAINT [PK_RakenneMitta] PRIMARY KEY ([RakenneMitta_ID])
)
GO

-- External data of calculations, building elements and components (dsExternalData; the project's is ProjektiPropertySet).
IF OBJECT_ID(N'dbo.AlakohdePropertySet', N'U') IS NULL
CREATE TABLE [dbo].[AlakohdePropertySet] (
    [AlakohdePropertySet_ID] int NOT NULL,
    [Alakohde_ID] int NOT NULL,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [PropertyName] nvarchar(50) NOT NULL,
    [PropertyValue] nvarchar(max) NULL,
    [CreateTime] datetime NULL DEFAULT GETUTCDATE(),
    CONSTRAINT [PK_AlakohdePropertySet] PRIMARY KEY ([AlakohdePropertySet_ID])
)
GO

IF OBJECT_ID(N'dbo.RakennePropertySet', N'U') IS NULL
CREATE TABLE [dbo].[RakennePropertySet] (
    [RakennePropertySet_ID] int NOT NULL,
    [Rakenne_ID] int NOT NULL,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [PropertyName] nvarchar(50) NOT NULL,
    [PropertyValue] nvarchar(max) NULL,
    [CreateTime] datetime NULL DEFAULT GETUTCDATE(),
    CONSTRAINT [PK_RakennePropertySet] PRIMARY KEY ([RakennePropertySet_ID])
)
GO

IF OBJECT_ID(N'dbo.MaarariviPropertySet', N'U') IS NULL
CREATE TABLE [dbo].[MaarariviPropertySet] (
    [MaarariviPropertySet_ID] int NOT NULL,
    [Maararivi_ID] int NOT NULL,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [PropertyName] nvarchar(50) NOT NULL,
    [PropertyValue] nvarchar(max) NULL,
    [CreateTime] datetime NULL DEFAULT GETUTCDATE(),
    CONSTRAINT [PK_MaarariviPropertySet] PRIMARY KEY ([MaarariviPropertySet_ID])
)
GO

-- Columns 030 reads in the earlier parts' tables.
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'alakohde' AND LOWER(COLUMN_NAME) = 'nimi')
    ALTER TABLE [dbo].[Alakohde] ADD [Nimi] nvarchar(255) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'sijainti' AND LOWER(COLUMN_NAME) = 'tunnus')
    ALTER TABLE [dbo].[Sijainti] ADD [Tunnus] nvarchar(50) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'sijainti' AND LOWER(COLUMN_NAME) = 'selite')
    ALTER TABLE [dbo].[Sijainti] ADD [Selite] nvarchar(255) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'sijainti' AND LOWER(COLUMN_NAME) = 'jarjestysnro')
    ALTER TABLE [dbo].[Sijainti] ADD [JarjestysNro] float NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'rakenne' AND LOWER(COLUMN_NAME) = 'rtkoodi')
    ALTER TABLE [dbo].[Rakenne] ADD [RTKoodi] nvarchar(40) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'rakenne' AND LOWER(COLUMN_NAME) = 'rtselite')
    ALTER TABLE [dbo].[Rakenne] ADD [RTSelite] nvarchar(255) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'rakenne' AND LOWER(COLUMN_NAME) = 'koodi')
    ALTER TABLE [dbo].[Rakenne] ADD [Koodi] nvarchar(20) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'sijainti_tunnus')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Sijainti_Tunnus] nvarchar(50) NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'jarjestysnro')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [JarjestysNro] float NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'maaralahde')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Maaralahde] smallint NOT NULL DEFAULT 0
GO
-- The digitized quantity and its six factors (clsBAssembly's component quantity from building element components).
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'digitoitumaara')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Digitoitumaara] float NOT NULL DEFAULT 0
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin1')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin1] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin2')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin2] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin3')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin3] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin1b')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin1b] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin2b')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin2b] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'kerroin3b')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [Kerroin3b] float NOT NULL DEFAULT 1
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'username')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [UserName] nvarchar(255) NOT NULL DEFAULT N''
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'createtime')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [CreateTime] datetime NULL
GO
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE LOWER(TABLE_NAME) = 'raedigitointi' AND LOWER(COLUMN_NAME) = 'sourceapplication')
    ALTER TABLE [dbo].[RaEDigitointi] ADD [SourceApplication] nvarchar(255) NOT NULL DEFAULT N''
GO

-- Building elements with their quantity: the sum of their location rows.
IF OBJECT_ID(N'dbo.QRakenneMaaralla', N'V') IS NOT NULL DROP VIEW [dbo].[QRakenneMaaralla]
GO
CREATE VIEW [dbo].[QRakenneMaaralla]
AS
SELECT R.Rakenne_ID, R.Alakohde_ID, R.RTKoodi, R.RTSelite, R.Koodi, R.Yks, R.Muistio,
       COALESCE((SELECT SUM(S.Maara) FROM RASijainti S WHERE S.Rakenne_ID = R.Rakenne_ID), 0) AS RakenteenMaara
FROM Rakenne R
GO
