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

-- The cost calculation without location: one row per component and resource, the component's
-- quantity (MRMaara) the sum of its location rows; the columns as QKustannusLaskelmaSijaintiKurssilla
-- names them (clsBAssembly's component cost and cost templates, clsBItemTemplate's item lists).
-- QKustannusLaskelma is the same rows (the rate factor is 1 in this schema, as in its sibling);
-- QKustannusLaskelmaSijainti the rows by location, as getItemList reads them.
IF OBJECT_ID(N'dbo.QKustannusLaskelma', N'V') IS NOT NULL DROP VIEW [dbo].[QKustannusLaskelma]
GO
IF OBJECT_ID(N'dbo.QKustannusLaskelmaKurssilla', N'V') IS NOT NULL DROP VIEW [dbo].[QKustannusLaskelmaKurssilla]
GO
CREATE VIEW [dbo].[QKustannusLaskelmaKurssilla]
AS
SELECT
    CAST(1 AS float) AS [ValuuttaKurssiKerroin],
    CAST(COALESCE(P.ID, 0) AS int) AS [ProjektiID],
    CAST(COALESCE(A.ID, 0) AS int) AS [AlakohdeID],
    CAST(COALESCE(M.ID, 0) AS int) AS [MRID],
    CAST(COALESCE(Q.Maara, 0) AS float) AS [MRMaara],
    CAST(M.ErittelyTunnukset AS nvarchar(255)) AS [MRErittelyTunnukset],
    CAST(R.KustannusLaji_Tunnus AS nvarchar(255)) AS [MRPKustannusLaji_Tunnus],
    CAST(R.Nimi1 AS nvarchar(255)) AS [MRPNimi],
    CAST(R.MyyntiYksikko AS nvarchar(255)) AS [MRPMyyntiYksikko],
    CAST(R.ValuuttaTunnus AS nvarchar(255)) AS [MRPValuuttaTunnus],
    CAST(R.Hinta AS float) AS [MRPHinta],
    CAST(R.JarjestysNro AS nvarchar(255)) AS [MRPJarjestysNro],
    CAST(R.YlePanosAlaRyhma_Tunnus AS nvarchar(255)) AS [MRPYlePanosAlaRyhma_Tunnus],
    CAST(R.AlePros AS float) AS [MRPAlePros],
    CAST(R.HinnoiteltuPanoksilla AS smallint) AS [MRPHinnoiteltuPanoksilla],
    CAST(R.AlvPros AS float) AS [MRPAlvPros],
    CAST(R.Indeksi AS float) AS [MRPIndeksi],
    CAST(R.Ryhma AS nvarchar(255)) AS [MRPRyhma],
    CAST(R.YlePanosAlennusRyhma_ID AS nvarchar(255)) AS [MRPYlePanosAlennusRyhma_ID],
    CAST(R.Sopimus AS nvarchar(255)) AS [MRPSopimus],
    CAST(R.Voimassa AS datetime) AS [MRPVoimassa],
    CAST(R.MuutosPvm AS datetime) AS [MRPMuutosPvm],
    CAST(R.EANKoodi AS nvarchar(255)) AS [MRPEANKoodi],
    CAST(R.YleToimittaja_ID AS nvarchar(255)) AS [MRPYleToimittaja_ID],
    CAST(R.ToimittajaTunnus AS nvarchar(255)) AS [MRPToimittajaTunnus],
    CAST(R.MyyntiEranYksikko AS nvarchar(255)) AS [MRPMyyntiEranYksikko],
    CAST(R.MyyntiEranNettoSisalto AS float) AS [MRPMyyntiEranNettoSisalto],
    CAST(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) AS float) AS [HintaOmallaValuutalla],
    CAST(COALESCE(Q.Maara, 0) * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [PanoksenMaara],
    CAST(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END) AS float) AS [HYks]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    LEFT JOIN (SELECT MaaraRivi_ID, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID) Q ON Q.MaaraRivi_ID = M.ID
    LEFT JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
    LEFT JOIN KustannusLaji K ON K.Projekti_ID = P.ID AND K.Tunnus = R.KustannusLaji_Tunnus
GO
CREATE VIEW [dbo].[QKustannusLaskelma]
AS
SELECT * FROM QKustannusLaskelmaKurssilla
GO

IF OBJECT_ID(N'dbo.QKustannusLaskelmaSijainti', N'V') IS NOT NULL DROP VIEW [dbo].[QKustannusLaskelmaSijainti]
GO
CREATE VIEW [dbo].[QKustannusLaskelmaSijainti]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [ProjektiID],
    CAST(COALESCE(A.ID, 0) AS int) AS [AlakohdeID],
    CAST(COALESCE(M.ID, 0) AS int) AS [MRID],
    CAST(S.Sijainti_Tunnus AS nvarchar(255)) AS [MRSSijainti_Tunnus],
    CAST(R.KustannusLaji_Tunnus AS nvarchar(255)) AS [MRPKustannusLaji_Tunnus],
    CAST(R.Nimi1 AS nvarchar(255)) AS [MRPNimi],
    CAST(R.MyyntiYksikko AS nvarchar(255)) AS [MRPMyyntiYksikko],
    CAST(R.ValuuttaTunnus AS nvarchar(255)) AS [MRPValuuttaTunnus],
    CAST(R.Hinta AS float) AS [MRPHinta],
    CAST(R.JarjestysNro AS nvarchar(255)) AS [MRPJarjestysNro],
    CAST(R.YlePanosAlaRyhma_Tunnus AS nvarchar(255)) AS [MRPYlePanosAlaRyhma_Tunnus],
    CAST(R.AlePros AS float) AS [MRPAlePros],
    CAST(R.HinnoiteltuPanoksilla AS smallint) AS [MRPHinnoiteltuPanoksilla],
    CAST(R.AlvPros AS float) AS [MRPAlvPros],
    CAST(R.Indeksi AS float) AS [MRPIndeksi],
    CAST(R.YlePanosAlennusRyhma_ID AS nvarchar(255)) AS [MRPYlePanosAlennusRyhma_ID],
    CAST(R.Sopimus AS nvarchar(255)) AS [MRPSopimus],
    CAST(R.Voimassa AS datetime) AS [MRPVoimassa],
    CAST(R.MuutosPvm AS datetime) AS [MRPMuutosPvm],
    CAST(R.EANKoodi AS nvarchar(255)) AS [MRPEANKoodi],
    CAST(R.YleToimittaja_ID AS nvarchar(255)) AS [MRPYleToimittaja_ID],
    CAST(R.ToimittajaTunnus AS nvarchar(255)) AS [MRPToimittajaTunnus],
    CAST(R.MyyntiEranYksikko AS nvarchar(255)) AS [MRPMyyntiEranYksikko],
    CAST(R.MyyntiEranNettoSisalto AS float) AS [MRPMyyntiEranNettoSisalto],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [PanoksenMaara]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
GO
