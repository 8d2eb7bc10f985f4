-- Admin site (part 029, GalteDor) schema, T-SQL as SQL Server runs it; loaded after db/001_qb.sql and db/004_common.sql
-- (name order). Holds the tables that 029's own SQL touches and the earlier files do not define (users and rights
-- of the admin site, the general lookup tables, defaults and templates), and the columns 029 needs in their tables.
-- 029 inserts rows with "INSERT INTO t SELECT <value> AS <column>, ..." and MAX(ID)+1 keys (SBWebDb.SQLExecuteInsertID).
-- Booleans are stored as -1/0 in smallint columns. The script can run again: tables are created only where missing,
-- columns added only where missing.

-- Columns 029 writes and reads in the earlier files' tables.
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'license' AND LOWER(COLUMN_NAME) = 'activationcode')
    ALTER TABLE [dbo].[License] ADD [ActivationCode] nvarchar(255) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'license' AND LOWER(COLUMN_NAME) = 'quantity')
    ALTER TABLE [dbo].[License] ADD [Quantity] int NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'ylesakayttajatprojektiryhma' AND LOWER(COLUMN_NAME) = 'id')
    ALTER TABLE [dbo].[YleSAKayttajatProjektiRyhma] ADD [ID] int NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'yleprojektiryhma' AND LOWER(COLUMN_NAME) = 'marketarea')
    ALTER TABLE [dbo].[YleProjektiRyhma] ADD [MarketArea] nvarchar(255) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'ylerakennustyyppi' AND LOWER(COLUMN_NAME) = 'alatunnus')
    ALTER TABLE [dbo].[YleRakennusTyyppi] ADD [AlaTunnus] nvarchar(255) NULL
GO

-- The database role that user creation gives every login (ctfUser, SBWebUser.VMY_DB_TCMAPPUSER).
IF NOT EXISTS (SELECT * FROM sys.database_principals WHERE name = N'db_TCMAppUser' AND type = 'R')
    CREATE ROLE [db_TCMAppUser]
GO

-- Tables of 029.
IF OBJECT_ID(N'dbo.YleSAKayttajat', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajat] (
    [ID] nvarchar(255) NOT NULL,
    [kayttajaNimi] nvarchar(255) NULL,
    [oikeudet] int NULL,
    [salasana] nvarchar(255) NULL,
    [Ryhma] smallint NOT NULL DEFAULT 0,
    [ViimeinenProjektiAlakohdeID] int NULL,
    CONSTRAINT [PK_YleSAKayttajat] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleSAKayttajatTavoite', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajatTavoite] (
    [ID] nvarchar(255) NOT NULL,
    [kayttajaNimi] nvarchar(255) NULL,
    [oikeudet] int NULL,
    [salasana] nvarchar(255) NULL,
    [Ryhma] smallint NOT NULL DEFAULT 0,
    [ViimeinenProjektiAlakohdeID] int NULL,
    [ViimeinenProjektiAlakohdeIDTav] int NULL,
    CONSTRAINT [PK_YleSAKayttajatTavoite] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleSAKayttajatNimikkeisto', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajatNimikkeisto] (
    [YleSAKayttajat_ID] nvarchar(255) NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [OikeusTaso] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleSAKayttajatNimikkeisto] PRIMARY KEY ([YleSAKayttajat_ID], [YleNimikkeisto_ID])
)
GO

IF OBJECT_ID(N'dbo.YleSAKayttajatNimikkeistoTav', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajatNimikkeistoTav] (
    [YleSAKayttajat_ID] nvarchar(255) NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [OikeusTaso] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleSAKayttajatNimikkeistoTav] PRIMARY KEY ([YleSAKayttajat_ID], [YleNimikkeisto_ID])
)
GO

IF OBJECT_ID(N'dbo.YleSAKayttajatProjektiRyhmaTav', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajatProjektiRyhmaTav] (
    [ID] int NOT NULL,
    [YleSaKayttajat_ID] nvarchar(255) NOT NULL,
    [YleProjektiRyhma_ID] nvarchar(255) NOT NULL,
    [OikeusTaso] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleSAKayttajatProjektiRyhmaTav] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.ProjektiSuojausTavoite', N'U') IS NULL
CREATE TABLE [dbo].[ProjektiSuojausTavoite] (
    [ProjektiSuojausTavoite_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NULL,
    [YleSAKayttajatTavoite_ID] nvarchar(255) NOT NULL,
    [MuutosOikeus] smallint NOT NULL DEFAULT 0,
    [KatseluOikeus] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProjektiSuojausTavoite] PRIMARY KEY ([ProjektiSuojausTavoite_ID])
)
GO

IF OBJECT_ID(N'dbo.YleUserSettings', N'U') IS NULL
CREATE TABLE [dbo].[YleUserSettings] (
    [YleUserID] nvarchar(255) NOT NULL,
    [YleSection] nvarchar(255) NOT NULL,
    [YleKey] nvarchar(255) NOT NULL,
    [StringValue] nvarchar(max) NULL,
    [NumberValue] float NULL,
    [DateValue] datetime NULL,
    CONSTRAINT [PK_YleUserSettings] PRIMARY KEY ([YleUserID], [YleSection], [YleKey])
)
GO

IF OBJECT_ID(N'dbo.YleTehtava', N'U') IS NULL
CREATE TABLE [dbo].[YleTehtava] (
    [ID] nvarchar(255) NOT NULL,
    [Oletus] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleTehtava] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleAlue', N'U') IS NULL
CREATE TABLE [dbo].[YleAlue] (
    [ID] nvarchar(255) NOT NULL,
    [CoverPercent] float NULL,
    [Oletus] smallint NOT NULL DEFAULT 0,
    [AreaIndex] float NULL,
    [AreaIndexDescription] nvarchar(255) NULL,
    CONSTRAINT [PK_YleAlue] PRIMARY KEY ([ID])
)
GO

-- The areas list (clsBOther.ReturnYleAlueDataReader) selects Pros.
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'ylealue' AND LOWER(COLUMN_NAME) = 'pros')
    ALTER TABLE [dbo].[YleAlue] ADD [Pros] float NULL
GO

IF OBJECT_ID(N'dbo.YleYritys', N'U') IS NULL
CREATE TABLE [dbo].[YleYritys] (
    [ID] int NOT NULL,
    [Nimi] nvarchar(255) NULL,
    CONSTRAINT [PK_YleYritys] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YhteysHenkilo', N'U') IS NULL
CREATE TABLE [dbo].[YhteysHenkilo] (
    [YhteysHenkilo_ID] int IDENTITY(1,1) NOT NULL,
    [YleYritys_ID] int NULL,
    [Area] nvarchar(255) NULL,
    CONSTRAINT [PK_YhteysHenkilo] PRIMARY KEY ([YhteysHenkilo_ID])
)
GO

IF OBJECT_ID(N'dbo.YleRakenneMitta', N'U') IS NULL
CREATE TABLE [dbo].[YleRakenneMitta] (
    [YleRakenneMitta_ID] int NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    [Selite] nvarchar(255) NULL,
    CONSTRAINT [PK_YleRakenneMitta] PRIMARY KEY ([YleRakenneMitta_ID])
)
GO

IF OBJECT_ID(N'dbo.YleToteutusMuoto', N'U') IS NULL
CREATE TABLE [dbo].[YleToteutusMuoto] (
    [ID] nvarchar(255) NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    CONSTRAINT [PK_YleToteutusMuoto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleRahoitusMuoto', N'U') IS NULL
CREATE TABLE [dbo].[YleRahoitusMuoto] (
    [ID] nvarchar(255) NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    CONSTRAINT [PK_YleRahoitusMuoto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleTypeCategory', N'U') IS NULL
CREATE TABLE [dbo].[YleTypeCategory] (
    [YleTypeCategory_ID] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_YleTypeCategory] PRIMARY KEY ([YleTypeCategory_ID])
)
GO

IF OBJECT_ID(N'dbo.YleAddressArea', N'U') IS NULL
CREATE TABLE [dbo].[YleAddressArea] (
    [YleAddressArea_ID] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_YleAddressArea] PRIMARY KEY ([YleAddressArea_ID])
)
GO

IF OBJECT_ID(N'dbo.YleCostCategory', N'U') IS NULL
CREATE TABLE [dbo].[YleCostCategory] (
    [YleCostCategory_ID] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_YleCostCategory] PRIMARY KEY ([YleCostCategory_ID])
)
GO

IF OBJECT_ID(N'dbo.YleAreaGroup', N'U') IS NULL
CREATE TABLE [dbo].[YleAreaGroup] (
    [YleAreaGroup_ID] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_YleAreaGroup] PRIMARY KEY ([YleAreaGroup_ID])
)
GO

IF OBJECT_ID(N'dbo.YleAreaGroupCorrection', N'U') IS NULL
CREATE TABLE [dbo].[YleAreaGroupCorrection] (
    [YleAreaGroupCorrection_ID] int NOT NULL,
    [YleAreaGroup_ID] nvarchar(255) NOT NULL,
    [YleAlue_ID] nvarchar(255) NOT NULL,
    [CorrectionNumber] float NULL,
    [WorkTreatment] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleAreaGroupCorrection] PRIMARY KEY ([YleAreaGroupCorrection_ID])
)
GO

IF OBJECT_ID(N'dbo.YleLaajuustieto', N'U') IS NULL
CREATE TABLE [dbo].[YleLaajuustieto] (
    [ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NULL,
    [Tunnus] nvarchar(255) NULL,
    [Selite] nvarchar(255) NULL,
    [Pakollinen] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleLaajuustieto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleMaararivinPeilaus', N'U') IS NULL
CREATE TABLE [dbo].[YleMaararivinPeilaus] (
    [ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NULL,
    [LahdeKoodi] nvarchar(255) NULL,
    [LahdePL] nvarchar(255) NULL,
    [KohdeKoodi] nvarchar(255) NULL,
    [KohdePL] nvarchar(255) NULL,
    [Prosentti] float NULL,
    [Selite] nvarchar(255) NULL,
    [KasitteleOmanaPaaryhmana] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleMaararivinPeilaus] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleMalli', N'U') IS NULL
CREATE TABLE [dbo].[YleMalli] (
    [ID] int NOT NULL,
    [Nimi] nvarchar(255) NULL,
    CONSTRAINT [PK_YleMalli] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleMuutErat', N'U') IS NULL
CREATE TABLE [dbo].[YleMuutErat] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Nimi] nvarchar(255) NULL,
    [Kaava] nvarchar(max) NULL,
    [KerrointyyppiA] int NULL,
    [KerrointyyppiB] int NULL,
    [KerrointyyppiC] int NULL,
    CONSTRAINT [PK_YleMuutErat] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.NimikkeistoRyhmaCalculationRule', N'U') IS NULL
CREATE TABLE [dbo].[NimikkeistoRyhmaCalculationRule] (
    [NimikkeistoRyhmaCalculationRule_ID] int NOT NULL,
    [NimikkeistoRyhma_ID] int NOT NULL,
    [NimikkeistoRyhma_Rule_ID] int NOT NULL,
    CONSTRAINT [PK_NimikkeistoRyhmaCalculationRule] PRIMARY KEY ([NimikkeistoRyhmaCalculationRule_ID])
)
GO
