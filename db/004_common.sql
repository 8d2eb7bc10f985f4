-- selranix.common (part 004) schema, T-SQL as SQL Server runs it; loaded after db/001_qb.sql (name order).
-- Holds the tables that 004's own SQL, its typed data sets and its entity models (ProductionEntities, TCMProjectEntities)
-- touch and that 001_qb.sql does not define, and the columns 004 needs in 001's tables.
-- 004 inserts rows with "INSERT INTO t SELECT <value> AS <column>, ..." (SBDB gives the statement a column list from
-- the aliases) and MAX(ID)+1 keys from SBDB.SQLExecuteInsertID.
-- The script can run again: tables are created only where missing, columns added only where missing.

-- Columns 004 writes and reads in 001's tables.
IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'alakohde' AND LOWER(COLUMN_NAME) = 'nimi')
    ALTER TABLE [dbo].[Alakohde] ADD [Nimi] nvarchar(255) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'sijainti' AND LOWER(COLUMN_NAME) = 'tunnus')
    ALTER TABLE [dbo].[Sijainti] ADD [Tunnus] nvarchar(50) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'sijainti' AND LOWER(COLUMN_NAME) = 'selite')
    ALTER TABLE [dbo].[Sijainti] ADD [Selite] nvarchar(255) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'projekti' AND LOWER(COLUMN_NAME) = 'muistio')
    ALTER TABLE [dbo].[Projekti] ADD [Muistio] nvarchar(max) NULL
GO

IF NOT EXISTS (SELECT 1 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_SCHEMA = 'dbo' AND LOWER(TABLE_NAME) = 'tila' AND LOWER(COLUMN_NAME) = 'tila_id')
    ALTER TABLE [dbo].[Tila] ADD [Tila_ID] int NULL
GO

-- Project side tables of clsBProject (save, rights, locks, delete cascades).
IF OBJECT_ID(N'dbo.Projekti2', N'U') IS NULL
CREATE TABLE [dbo].[Projekti2] (
    [Projekti_ID] int NOT NULL,
    CONSTRAINT [PK_Projekti2] PRIMARY KEY ([Projekti_ID])
)
GO

IF OBJECT_ID(N'dbo.Valuuttakurssi', N'U') IS NULL
CREATE TABLE [dbo].[Valuuttakurssi] (
    [Valuuttakurssi_ID] int NOT NULL,
    [Projekti_ID] int NOT NULL,
    [Selite] nvarchar(255) NULL,
    [Kurssi] float NULL,
    [Tunnus] nvarchar(255) NULL,
    CONSTRAINT [PK_Valuuttakurssi] PRIMARY KEY ([Valuuttakurssi_ID])
)
GO

IF OBJECT_ID(N'dbo.ViiteKohde', N'U') IS NULL
CREATE TABLE [dbo].[ViiteKohde] (
    [ID] int NOT NULL,
    [Projekti_ID] int NOT NULL,
    [Alakohde_ID] int NOT NULL,
    CONSTRAINT [PK_ViiteKohde] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleRakennusTyypinStandardiKohteet', N'U') IS NULL
CREATE TABLE [dbo].[YleRakennusTyypinStandardiKohteet] (
    [ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NULL,
    [YleHankeTyyppi_ID] nvarchar(255) NULL,
    [YleRakennusTyyppi_ID] nvarchar(255) NULL,
    [Alakohde_ID] int NULL,
    [KopioiHinta] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleRakennusTyypinStandardiKohteet] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.TalousArvioTieto', N'U') IS NULL
CREATE TABLE [dbo].[TalousArvioTieto] (
    [ID] int NOT NULL,
    [Projekti_ID] int NOT NULL,
    CONSTRAINT [PK_TalousArvioTieto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleLukitusProjekti', N'U') IS NULL
CREATE TABLE [dbo].[YleLukitusProjekti] (
    [ID] int NOT NULL,
    [KoneTunnus] nvarchar(255) NULL,
    [Aika] datetime NULL,
    [KayttajaNimi] nvarchar(255) NULL
)
GO

IF OBJECT_ID(N'dbo.ProjectAreaGroup', N'U') IS NULL
CREATE TABLE [dbo].[ProjectAreaGroup] (
    [ProjectAreaGroup_ID] int NOT NULL,
    [Projekti_ID] int NOT NULL,
    [ProjectAreaGroupName] nvarchar(255) NULL,
    CONSTRAINT [PK_ProjectAreaGroup] PRIMARY KEY ([ProjectAreaGroup_ID])
)
GO

IF OBJECT_ID(N'dbo.ProjectReportHeading', N'U') IS NULL
CREATE TABLE [dbo].[ProjectReportHeading] (
    [ProjectReportHeading_ID] int NOT NULL,
    [Description] nvarchar(255) NULL,
    [OrderNumber] int NULL,
    [Projekti_ID] int NOT NULL,
    CONSTRAINT [PK_ProjectReportHeading] PRIMARY KEY ([ProjectReportHeading_ID])
)
GO

IF OBJECT_ID(N'dbo.NimikkeistoRyhmaReportHeading', N'U') IS NULL
CREATE TABLE [dbo].[NimikkeistoRyhmaReportHeading] (
    [NimikkeistoRyhmaReportHeading_ID] int NOT NULL,
    [NimikkeistoRyhma_ID] int NOT NULL,
    [ProjectReportHeading_ID] int NULL,
    CONSTRAINT [PK_NimikkeistoRyhmaReportHeading] PRIMARY KEY ([NimikkeistoRyhmaReportHeading_ID])
)
GO

IF OBJECT_ID(N'dbo.HuoneistoSijainti', N'U') IS NULL
CREATE TABLE [dbo].[HuoneistoSijainti] (
    [ID] int NOT NULL,
    [Alakohde_ID] int NULL,
    [Sijainti_Tunnus] nvarchar(255) NULL,
    [Huoneisto_ID] int NULL,
    [Sijainti] nvarchar(255) NULL,
    CONSTRAINT [PK_HuoneistoSijainti] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.TilaSijainti', N'U') IS NULL
CREATE TABLE [dbo].[TilaSijainti] (
    [ID] int NOT NULL,
    [Alakohde_ID] int NULL,
    [Sijainti_Tunnus] nvarchar(255) NULL,
    [Tila_ID] int NULL,
    [Sijainti] nvarchar(255) NULL,
    CONSTRAINT [PK_TilaSijainti] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.RaEDigitointi', N'U') IS NULL
CREATE TABLE [dbo].[RaEDigitointi] (
    [ID] int NOT NULL,
    [RaErittely_ID] int NULL,
    CONSTRAINT [PK_RaEDigitointi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.Osamitta', N'U') IS NULL
CREATE TABLE [dbo].[Osamitta] (
    [Osamitta_ID] int NOT NULL,
    [Tila_ID] int NULL,
    [MaaraRivi_ID] int NULL,
    [Rakenne_ID] int NULL,
    CONSTRAINT [PK_Osamitta] PRIMARY KEY ([Osamitta_ID])
)
GO

IF OBJECT_ID(N'dbo.KalusteetJaVarusteet', N'U') IS NULL
CREATE TABLE [dbo].[KalusteetJaVarusteet] (
    [KalusteVaruste_ID] int NOT NULL,
    [Tila_ID] int NULL,
    [MaaraRivi_ID] int NULL,
    [Rakenne_ID] int NULL,
    CONSTRAINT [PK_KalusteetJaVarusteet] PRIMARY KEY ([KalusteVaruste_ID])
)
GO

-- Classification (Yle) tables of the typed data sets dsOther, dsLibraryType, dsCustomerField, dsYle and dsECE.
IF OBJECT_ID(N'dbo.YleHankeTyyppi', N'U') IS NULL
CREATE TABLE [dbo].[YleHankeTyyppi] (
    [ID] nvarchar(50) NOT NULL,
    CONSTRAINT [PK_YleHankeTyyppi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleRakennusTyyppi', N'U') IS NULL
CREATE TABLE [dbo].[YleRakennusTyyppi] (
    [ID] nvarchar(255) NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    [Otsikko] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleRakennusTyyppi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleProjektiRyhma', N'U') IS NULL
CREATE TABLE [dbo].[YleProjektiRyhma] (
    [ID] nvarchar(101) NOT NULL,
    [YritysNumero] nvarchar(255) NULL,
    CONSTRAINT [PK_YleProjektiRyhma] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleCustomerField', N'U') IS NULL
CREATE TABLE [dbo].[YleCustomerField] (
    [YleCustomerField_ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [Code] nvarchar(255) NOT NULL,
    [DataS] nvarchar(255) NULL,
    [DataN] float NULL,
    [DataD] datetime NULL,
    CONSTRAINT [PK_YleCustomerField] PRIMARY KEY ([YleCustomerField_ID])
)
GO

IF OBJECT_ID(N'dbo.YleKustannusLaji', N'U') IS NULL
CREATE TABLE [dbo].[YleKustannusLaji] (
    [ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    [Selite] nvarchar(255) NULL,
    [SosiaaliKuluPros] float NULL,
    [TyoKasittely] smallint NOT NULL DEFAULT 0,
    [Nousuvaraus] float NULL,
    [TarkkailuSosiaalikulu] float NULL,
    CONSTRAINT [PK_YleKustannusLaji] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleNimikkeistoRyhma', N'U') IS NULL
CREATE TABLE [dbo].[YleNimikkeistoRyhma] (
    [ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [Tunnus] nvarchar(255) NULL,
    [Selite] nvarchar(255) NULL,
    [NaytaRakennusosalaskelmassa] smallint NOT NULL DEFAULT 0,
    [AluekorjausHuomioi] smallint NOT NULL DEFAULT 0,
    [IndeksiHuomioi] smallint NOT NULL DEFAULT 0,
    [MuutKustannuksetHuomioi] smallint NOT NULL DEFAULT 0,
    [CalculateWithPercent] smallint NOT NULL DEFAULT 0,
    [YleAreaGroup_ID] nvarchar(255) NULL,
    [IncludeVAT] smallint NULL,
    [CoverGroup] int NULL,
    CONSTRAINT [PK_YleNimikkeistoRyhma] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleReportHeading', N'U') IS NULL
CREATE TABLE [dbo].[YleReportHeading] (
    [YleReportHeading_ID] int NOT NULL,
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL,
    [Description] nvarchar(255) NULL,
    [OrderNumber] int NULL,
    CONSTRAINT [PK_YleReportHeading] PRIMARY KEY ([YleReportHeading_ID])
)
GO

IF OBJECT_ID(N'dbo.YleNimikkeistoRyhmaReportHeading', N'U') IS NULL
CREATE TABLE [dbo].[YleNimikkeistoRyhmaReportHeading] (
    [YleNimikkeistoRyhma_ID] int NOT NULL,
    [YleReportHeading_ID] int NOT NULL,
    CONSTRAINT [PK_YleNimikkeistoRyhmaReportHeading] PRIMARY KEY ([YleNimikkeistoRyhma_ID], [YleReportHeading_ID])
)
GO

IF OBJECT_ID(N'dbo.YleNimikkeistoRyhmaCalculationRule', N'U') IS NULL
CREATE TABLE [dbo].[YleNimikkeistoRyhmaCalculationRule] (
    [YleNimikkeistoRyhmaCalculationRule_ID] int NOT NULL,
    [YleNimikkeistoRyhma_ID] int NOT NULL,
    [YleNimikkeistoRyhma_Rule_ID] int NOT NULL,
    CONSTRAINT [PK_YleNimikkeistoRyhmaCalculationRule] PRIMARY KEY ([YleNimikkeistoRyhmaCalculationRule_ID])
)
GO

-- Rule rows (clsBYle, dsYle.YleSaannostorivi); InsertYleSaannostoRivi fills them by position in this order.
IF OBJECT_ID(N'dbo.YleSaannostoRivi', N'U') IS NULL
CREATE TABLE [dbo].[YleSaannostoRivi] (
    [ID] int NOT NULL,
    [YleSaannosto_ID] int NULL,
    [Panoslaji] nvarchar(255) NULL,
    [Panos] nvarchar(255) NULL,
    [Panosalaryhma] nvarchar(255) NULL,
    [Koodi] nvarchar(255) NULL,
    [Erittelykoodi] nvarchar(255) NULL,
    [Littera] nvarchar(255) NULL,
    [Yksikko] nvarchar(255) NULL,
    [Summaus] smallint NOT NULL DEFAULT 0,
    [JarjestysNro] float NULL,
    [Luokka] nvarchar(255) NULL,
    [RakenneLuokka] nvarchar(255) NULL,
    [RakenneKoodi] nvarchar(255) NULL,
    CONSTRAINT [PK_YleSaannostoRivi] PRIMARY KEY ([ID])
)
GO

-- Tables of the production entity model (Models/ProductionModel.ssdl) that 001 does not hold.
IF OBJECT_ID(N'dbo.YleNimikkeisto', N'U') IS NULL
CREATE TABLE [dbo].[YleNimikkeisto] (
    [ID] nvarchar(255) NOT NULL,
    [StandardiEhdokas_Alakohde_ID] int NULL,
    [MuutosvarausHuomioidaanTarkkailussa] smallint NOT NULL,
    [MuutosvarausLaskunSummiin] smallint NOT NULL,
    [MuutosvarausLittera] nvarchar(255) NULL,
    [OletusLaskuKL] nvarchar(255) NULL,
    [OletusPalkkaKL] nvarchar(255) NULL,
    [upsize_ts] timestamp,
    [PerustaUudetLitterat] smallint NOT NULL,
    [LitteraJarjestelmaNumero] nvarchar(255) NOT NULL,
    [SosiaaliKulunNayttoKL] nvarchar(255) NOT NULL,
    [SosiaaliKuluLitteraTunnus] nvarchar(255) NOT NULL,
    [KeskiTuntiAnsio] float NOT NULL,
    [Tyyppi] smallint NOT NULL,
    [KayttoLiittymaAsetus] int NOT NULL,
    CONSTRAINT [PK_YleNimikkeisto] PRIMARY KEY ([ID])
)
GO
