-- QB schema (part 001, the Quantity Browser entity models; read by 034/035/036), T-SQL as SQL Server runs it.
-- Tables carry the columns that the three EF models (001 src/Models/edmTCM*.ssdl) and the raw SQL of 034/035/036 name.
-- The script can run again: tables are created only where missing, views, functions and procedures are replaced.
-- No licence rows: License stays empty and the licence settings stay absent.

IF OBJECT_ID(N'dbo.Alakohde', N'U') IS NULL
CREATE TABLE [dbo].[Alakohde] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [Muistio] nvarchar(max) NULL,
    [MukanaLaajuusTiedoissa] smallint NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    CONSTRAINT [PK_Alakohde] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.MaaraRivi', N'U') IS NULL
CREATE TABLE [dbo].[MaaraRivi] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Alakohde_ID] int NOT NULL DEFAULT 0,
    [Merkitty] smallint NULL,
    [MuistiLappuTunnus] smallint NULL,
    [Koodi] nvarchar(255) NULL,
    [Selite] nvarchar(255) NULL,
    [Muistio] nvarchar(max) NULL,
    [Yksikko] nvarchar(255) NULL,
    [tyyppi] smallint NULL,
    [ErittelyTunnukset] nvarchar(255) NULL,
    [AikaLeima] datetime NULL,
    [alkupera] smallint NULL,
    [ClassCode] nvarchar(255) NOT NULL DEFAULT N'',
    [MalliSuorite] smallint NOT NULL DEFAULT 0,
    [ExtraID] nvarchar(255) NOT NULL DEFAULT N'',
    [LastPicture] nvarchar(255) NULL,
    [LastZoom] nvarchar(255) NULL,
    [LayerFile] varbinary(max) NULL,
    [LayerFileSize] int NOT NULL DEFAULT 0,
    [External_ID] uniqueidentifier NULL,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [upsize_ts] timestamp,
    [Osakoodi] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_MaaraRivi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.MaaraRivinPanokset', N'U') IS NULL
CREATE TABLE [dbo].[MaaraRivinPanokset] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Menekki] float NULL,
    [HukkaPros] float NULL,
    [MaaraRivi_ID] int NOT NULL DEFAULT 0,
    [Hinta] float NULL,
    [ValuuttaTunnus] nvarchar(255) NULL,
    [Kiintea] nvarchar(255) NULL,
    [KustannusLaji_Tunnus] nvarchar(255) NULL,
    [AlePros] float NOT NULL DEFAULT 0,
    [AlvPros] float NULL,
    [Indeksi] float NULL,
    [YlePanosHinnasto_OmaTunnus] nvarchar(255) NULL,
    [YlePanosHinnasto_YID] int NULL,
    [HinnoiteltuPanoksilla] smallint NOT NULL DEFAULT 0,
    [YlePanosAlaRyhma_Tunnus] nvarchar(255) NULL,
    [JarjestysNro] nvarchar(255) NULL,
    [HintaLukittu] smallint NOT NULL DEFAULT 0,
    [Nimi1] nvarchar(255) NULL,
    [MyyntiYksikko] nvarchar(255) NULL,
    [Ryhma] nvarchar(255) NOT NULL DEFAULT N'',
    [Kerroin] float NOT NULL DEFAULT 0,
    [Sopimus] nvarchar(255) NOT NULL DEFAULT N'',
    [YlePanosAlennusRyhma_ID] nvarchar(255) NULL,
    [Voimassa] datetime NULL,
    [MuutosPvm] datetime NULL,
    [EANKoodi] nvarchar(255) NULL,
    [YleToimittaja_ID] nvarchar(255) NULL,
    [ToimittajaTunnus] nvarchar(255) NULL,
    [MyyntiEranYksikko] nvarchar(255) NULL,
    [MyyntiEranNettoSisalto] float NULL,
    [TSPercent] float NOT NULL DEFAULT 0,
    [Littera] nvarchar(255) NULL,
    [Summa] smallint NULL,
    [LitteraKohdistusPanos] smallint NOT NULL DEFAULT 0,
    [YlePriceList_ID] nvarchar(255) NULL,
    [Nimi2] nvarchar(255) NOT NULL DEFAULT N'',
    [RowCode] nvarchar(255) NOT NULL DEFAULT N'',
    [Source] smallint NOT NULL DEFAULT 0,
    [Weblink] nvarchar(255) NOT NULL DEFAULT N'',
    [ContractArea] nvarchar(255) NOT NULL DEFAULT N'',
    [ContractCategory] smallint NOT NULL DEFAULT 0,
    [PriceSource] smallint NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    CONSTRAINT [PK_MaaraRivinPanokset] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.MRSijainti', N'U') IS NULL
CREATE TABLE [dbo].[MRSijainti] (
    [MRSijainti_ID] int IDENTITY(1,1) NOT NULL,
    [MaaraRivi_ID] int NOT NULL DEFAULT 0,
    [Sijainti_Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Maara] float NOT NULL DEFAULT 0,
    [MaaraLahde] smallint NOT NULL DEFAULT 0,
    [RaErittely_ID] int NULL,
    [Tila_Tunnus] nvarchar(255) NULL,
    [Selite] nvarchar(255) NOT NULL DEFAULT N'',
    [Ryhma] nvarchar(255) NOT NULL DEFAULT N'',
    [Tila_ID] int NULL,
    [Osamitta_ID] int NULL,
    [KalusteVaruste_ID] int NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [CreateTime] datetime NULL,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_MRSijainti] PRIMARY KEY ([MRSijainti_ID])
)
GO

IF OBJECT_ID(N'dbo.RaErittely', N'U') IS NULL
CREATE TABLE [dbo].[RaErittely] (
    [RaErittely_ID] int IDENTITY(1,1) NOT NULL,
    [Rakenne_ID] int NOT NULL DEFAULT 0,
    [Menekki] float NOT NULL DEFAULT 0,
    [Kaava] nvarchar(255) NOT NULL DEFAULT N'',
    [MaaraRivi_ID] int NOT NULL DEFAULT 0,
    [MaaraLahde] smallint NOT NULL DEFAULT 0,
    [ArchiCAD] smallint NOT NULL DEFAULT 0,
    [JarjestysNro] float NULL,
    CONSTRAINT [PK_RaErittely] PRIMARY KEY ([RaErittely_ID])
)
GO

IF OBJECT_ID(N'dbo.Rakenne', N'U') IS NULL
CREATE TABLE [dbo].[Rakenne] (
    [Rakenne_ID] int IDENTITY(1,1) NOT NULL,
    [Alakohde_ID] int NOT NULL DEFAULT 0,
    [Koodi] nvarchar(255) NOT NULL DEFAULT N'',
    [ClassName] nvarchar(255) NOT NULL DEFAULT N'',
    [RTKoodi] nvarchar(255) NOT NULL DEFAULT N'',
    [RTSelite] nvarchar(255) NOT NULL DEFAULT N'',
    [Yks] nvarchar(255) NOT NULL DEFAULT N'',
    [Kommentti] nvarchar(255) NULL,
    [Muistio] nvarchar(max) NULL,
    [AikaLeima] datetime NULL,
    [GroupFlag] int NOT NULL DEFAULT 0,
    [ExtraID] nvarchar(255) NOT NULL DEFAULT N'',
    [ArchiCAD] smallint NOT NULL DEFAULT 0,
    [LayerFile] varbinary(max) NULL,
    [LayerFileSize] int NOT NULL DEFAULT 0,
    [LastPicture] nvarchar(255) NULL,
    [LastZoom] nvarchar(255) NULL,
    [External_ID] uniqueidentifier NULL,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_Rakenne] PRIMARY KEY ([Rakenne_ID])
)
GO

IF OBJECT_ID(N'dbo.RASijainti', N'U') IS NULL
CREATE TABLE [dbo].[RASijainti] (
    [RASijainti_ID] int IDENTITY(1,1) NOT NULL,
    [Rakenne_ID] int NOT NULL DEFAULT 0,
    [Sijainti_Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Maara] float NOT NULL DEFAULT 0,
    [Selite] nvarchar(255) NOT NULL DEFAULT N'',
    [Ryhma] nvarchar(255) NOT NULL DEFAULT N'',
    [Osamitta_ID] int NULL,
    [KalusteVaruste_ID] int NULL,
    [MaaraLahde] smallint NOT NULL DEFAULT 0,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [CreateTime] datetime NULL,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_RASijainti] PRIMARY KEY ([RASijainti_ID])
)
GO

IF OBJECT_ID(N'dbo.Projekti', N'U') IS NULL
CREATE TABLE [dbo].[Projekti] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Projektitunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Versio] nvarchar(255) NOT NULL DEFAULT N'',
    [Nimi] nvarchar(255) NULL,
    [Osoite] nvarchar(255) NULL,
    [PostiNumero] nvarchar(255) NULL,
    [PostiToimiPaikka] nvarchar(255) NULL,
    [YleHankeTyyppi_ID] nvarchar(255) NULL,
    [YleRakennusTyyppi_ID] nvarchar(255) NULL,
    [PerustamisPaiva] datetime NULL,
    [TarjousPaiva] datetime NULL,
    [YleProjektiRyhma_ID] nvarchar(255) NULL,
    [YleNimikkeisto_ID] nvarchar(255) NULL,
    [Description] nvarchar(255) NULL,
    [OletusValuutta] nvarchar(255) NULL,
    [LaskentaValuutta] nvarchar(255) NULL,
    [EiValuuttaKasittelya] smallint NOT NULL DEFAULT 0,
    [SalaSana] nvarchar(255) NULL,
    [StandardiAlakohde_ID] int NULL,
    [KopioiStandardiAlakohteeltaHinnat] smallint NOT NULL DEFAULT 0,
    [merkki] smallint NULL,
    [tunnusluku11] nvarchar(255) NULL,
    [tunnusluku12] nvarchar(255) NULL,
    [tunnusluku21] nvarchar(255) NULL,
    [tunnusluku22] nvarchar(255) NULL,
    [tunnusluku31] nvarchar(255) NULL,
    [tunnusluku32] nvarchar(255) NULL,
    [tunnusluku41] nvarchar(255) NULL,
    [tunnusluku42] nvarchar(255) NULL,
    [sarakemalli] nvarchar(255) NULL,
    [lisasumma] nvarchar(255) NULL,
    [TarjousMerkki] smallint NULL,
    [TarjousTunnusluku1] nvarchar(255) NULL,
    [Tarjoustunnusluku2] nvarchar(255) NULL,
    [Tarjoustunnusluku3] nvarchar(255) NULL,
    [TarjousTunnusluku4] nvarchar(255) NULL,
    [TarjousSarakemalli] nvarchar(255) NULL,
    [TarjousLisasumma] nvarchar(255) NULL,
    [MuutosvarausKiinteatPros] float NULL,
    [MuutosvarausEiKiinteatPros] float NULL,
    [YleiskulutPros] float NULL,
    [MuitaEria] float NULL,
    [RiskivarausPros] float NULL,
    [Kate] float NULL,
    [ErikoisurakatPros] float NULL,
    [ErittelyRiskivarausSoskuluPros] float NULL,
    [ErittelyRiskivarausMuitaEriaPros] float NULL,
    [ErittelyMuutosvarausKiinteaSoskuluPros] float NULL,
    [ErittelyMuutosvarausKiinteaMuitaEriaPros] float NULL,
    [ErittelyMuutosvarausEiKiinteaSoskuluPros] float NULL,
    [ErittelyMuutosvarausEiKiinteaMuitaEriaPros] float NULL,
    [ErittelyYleiskulutSoskuluPros] float NULL,
    [ErittelyYleiskulutMuitaEriaPros] float NULL,
    [ErittelyYleiskulutMuutosvarausKiinteaPros] float NULL,
    [ErittelyYleiskulutMuutosvarausEiKiinteaPros] float NULL,
    [ErittelyYleiskulutErikoisurakatPros] float NULL,
    [Indeksi] float NULL,
    [erittelyyleiskulutriskivarauspros] float NULL,
    [erittelyKateRiskivarauspros] float NULL,
    [erittelyKateMuitaEriapros] float NULL,
    [erittelyKateSosKulupros] float NULL,
    [erittelyKateMuutosvarausKiinteapros] float NULL,
    [erittelyKateMuutosvarausEiKiinteapros] float NULL,
    [erittelyKateErikoisurakatpros] float NULL,
    [erittelyKateYleiskulupros] float NULL,
    [toteutusmuoto] nvarchar(255) NULL,
    [rahoitusmuoto] nvarchar(255) NULL,
    [kalleusluokka] nvarchar(255) NULL,
    [tyyppiluokka] nvarchar(255) NULL,
    [rakennusaika] nvarchar(255) NULL,
    [Tavoitelaskenta] smallint NOT NULL DEFAULT 0,
    [TarjousLaskenta] smallint NOT NULL DEFAULT 0,
    [Tarkkailulaskenta] smallint NOT NULL DEFAULT 0,
    [LitteraNimikkeisto] nvarchar(255) NULL,
    [Saannosto] nvarchar(255) NULL,
    [OletuslitteraTunnus] nvarchar(255) NULL,
    [OletuslitteraSelite] nvarchar(255) NULL,
    [OletuslitteraYksikko] nvarchar(255) NULL,
    [SosiaalikuluLitteraTunnus] nvarchar(255) NULL,
    [SosiaalikuluLitteraSelite] nvarchar(255) NULL,
    [SosiaalikuluLitteraYksikko] nvarchar(255) NULL,
    [SosiaalikulutMukanaSummissa] smallint NOT NULL DEFAULT 0,
    [YleVastuuHenkilo_ID] nvarchar(255) NULL,
    [MuutosvarausHuomioidaanTarkkailussa] smallint NOT NULL DEFAULT 0,
    [MuutosvarausLaskunSummiin] smallint NOT NULL DEFAULT 0,
    [MuutosvarausLittera] nvarchar(255) NULL,
    [OletusLaskuKL] nvarchar(255) NULL,
    [OletusPalkkaKL] nvarchar(255) NULL,
    [TakSosiaalikuluLitteraTunnus] nvarchar(255) NULL,
    [TakSosiaalikuluLitteraSelite] nvarchar(255) NULL,
    [TakSosiaalikuluLitteraYksikko] nvarchar(255) NULL,
    [TakSosiaalikulutMukanaSummissa] smallint NOT NULL DEFAULT 0,
    [RakennusAikaKK] float NULL,
    [RakennusAikaTEHKK] float NULL,
    [IndeksiKausi] nvarchar(255) NULL,
    [OmaKohde] smallint NOT NULL DEFAULT 0,
    [AlvProsOmaKohde] float NULL,
    [Tilanne] smallint NULL,
    [AlvPros] float NULL,
    [Merkitty] smallint NULL,
    [ViiteHankeListIndex] int NULL,
    [pohjakurssivaluutta] nvarchar(255) NULL,
    [apupanoshinnasto_ProjektiID] int NULL,
    [TilaluettelonOletuskieli] smallint NULL,
    [Kaltevuuskaava] nvarchar(255) NULL,
    [KaltevuuskaavanSymboli] nvarchar(255) NULL,
    [PohjaAlaSymboli] nvarchar(255) NULL,
    [PiiriSymboli] nvarchar(255) NULL,
    [KorkeusSymboli] nvarchar(255) NULL,
    [KaltevuusSymboli] nvarchar(255) NULL,
    [Tyyppi] smallint NULL,
    [TarjousSosiaalikuluPros] float NULL,
    [AluePros] float NULL,
    [YleAlue_ID] nvarchar(255) NULL,
    [LaskAjankIndeksi] float NULL,
    [erittelyYleiskulutAluePros] float NULL,
    [erittelyRiskivarausAluePros] float NULL,
    [erittelyKateAluePros] float NULL,
    [erittelyYleiskulutTyomaatekniikkaPros] float NULL,
    [erittelyKateTyomaatekniikkaPros] float NULL,
    [erittelyRiskivarausTyomaatekniikkaPros] float NULL,
    [erittelyRiskivarausYleiskuluPros] float NULL,
    [UrakkaSumma] float NOT NULL DEFAULT 0,
    [Insinoorinkate] smallint NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    [PerustaUudetLitterat] smallint NOT NULL DEFAULT 0,
    [SosiaaliKulunNayttoKL] nvarchar(255) NOT NULL DEFAULT N'',
    [Valmiusasteprosenttikaytossa] smallint NOT NULL DEFAULT 0,
    [KeskiTuntiAnsio] float NOT NULL DEFAULT 0,
    [YleProjektiAlaRyhma_ID] nvarchar(255) NULL,
    [TarkistaLitteratProjektilta] smallint NOT NULL DEFAULT 0,
    [SiirrettyTavoitteeseen] smallint NOT NULL DEFAULT 0,
    [ArchiCAD] smallint NOT NULL DEFAULT 0,
    [TavIndeksi] float NULL,
    [TakIndeksi] float NULL,
    [RakennusAikaAlkaa] datetime NULL,
    [RakennusAikaPaattyy] datetime NULL,
    [Vaihe] nvarchar(255) NULL,
    [ROL_SuhdanneKorjaus] float NOT NULL DEFAULT 0,
    [ROL_TyomaaKatePros] float NOT NULL DEFAULT 0,
    [ROL_RKIndeksiKorjaus] float NOT NULL DEFAULT 0,
    [NaytaPanoskerroin] smallint NOT NULL DEFAULT 0,
    [TilaKytkennatPaivitetty] smallint NOT NULL DEFAULT 0,
    [OhjelmaTyyppi] int NOT NULL DEFAULT 0,
    [KayttoLiittymaAsetus] int NOT NULL DEFAULT 0,
    [TilaLTStandardiProjekti_ID] int NULL,
    [ShiftHours] float NOT NULL DEFAULT 0,
    [Area] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_Projekti] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.Asiakaskentta', N'U') IS NULL
CREATE TABLE [dbo].[Asiakaskentta] (
    [Asiakaskentta_ID] int IDENTITY(1,1) NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Projekti_ID] int NULL,
    [ArvoS] nvarchar(255) NULL,
    [ArvoN] float NULL,
    [Tyyppi] int NOT NULL DEFAULT 0,
    [Alakohde_ID] int NULL,
    [ArvoD] datetime NULL,
    CONSTRAINT [PK_Asiakaskentta] PRIMARY KEY ([Asiakaskentta_ID])
)
GO

IF OBJECT_ID(N'dbo.ProjectUserSettings', N'U') IS NULL
CREATE TABLE [dbo].[ProjectUserSettings] (
    [SettingKey] nvarchar(255) NOT NULL,
    [UserID] nvarchar(255) NOT NULL,
    [Projekti_ID] int NOT NULL,
    [StringValue] nvarchar(255) NOT NULL DEFAULT N'',
    [NumberValue] float NOT NULL DEFAULT 0,
    [DateValue] datetime NULL,
    CONSTRAINT [PK_ProjectUserSettings] PRIMARY KEY ([SettingKey], [UserID], [Projekti_ID])
)
GO

IF OBJECT_ID(N'dbo.KustannusLaji', N'U') IS NULL
CREATE TABLE [dbo].[KustannusLaji] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Selite] nvarchar(255) NULL,
    [SosiaaliKuluPros] float NULL,
    [TyoKasittely] smallint NOT NULL DEFAULT 0,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [Tunnus] nvarchar(255) NULL,
    [MuutosvarausKiinteatPros] float NULL,
    [MuutosvarausEiKiinteatPros] float NULL,
    [RiskiProsentti] float NULL,
    [YleisKulutprosentti] float NULL,
    [Kateprosentti] float NULL,
    [TavoitesarakeMkTunnus] nvarchar(255) NULL,
    [TavoitesarakeTuntiTunnus] nvarchar(255) NULL,
    [Nousuvaraus] float NULL,
    [TarkkailuSosiaalikulu] float NULL,
    [upsize_ts] timestamp,
    [Kerroin] float NOT NULL DEFAULT 0,
    [TavSosiaaliKuluPros] float NULL,
    [TakSosiaaliKuluPros] float NULL,
    [AlvKasittely] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_KustannusLaji] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.ProgramAccessLog', N'U') IS NULL
CREATE TABLE [dbo].[ProgramAccessLog] (
    [ProgramCode] nvarchar(255) NOT NULL,
    [UserID] nvarchar(255) NOT NULL,
    [UserType] smallint NOT NULL,
    [FirstAccessDate] datetime NULL,
    [LastAccessDate] datetime NULL,
    [Active] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProgramAccessLog] PRIMARY KEY ([ProgramCode], [UserID], [UserType])
)
GO

IF OBJECT_ID(N'dbo.ProjectTemporaryUsers', N'U') IS NULL
CREATE TABLE [dbo].[ProjectTemporaryUsers] (
    [Project_ID] int NOT NULL,
    [UserID] nvarchar(255) NOT NULL,
    [ProgramCode] nvarchar(255) NOT NULL,
    [Password] nvarchar(255) NOT NULL DEFAULT N'',
    [CreatedDate] datetime NOT NULL DEFAULT GETDATE(),
    [ExpireDate] datetime NULL,
    CONSTRAINT [PK_ProjectTemporaryUsers] PRIMARY KEY ([Project_ID], [UserID], [ProgramCode])
)
GO

IF OBJECT_ID(N'dbo.LitteraConnect', N'U') IS NULL
CREATE TABLE [dbo].[LitteraConnect] (
    [LitteraConnect_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Littera] nvarchar(255) NOT NULL DEFAULT N'',
    [Rakenne_ID] int NULL,
    [MaaraRivi_ID] int NULL,
    [MRPanos_ID] int NULL,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [ScheduleQuantity] float NOT NULL DEFAULT 0,
    [StartDate] datetime NULL,
    [EndDate] datetime NULL,
    [Summa] smallint NOT NULL DEFAULT 0,
    [ProjektiLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    [ConnectType] int NOT NULL DEFAULT 0,
    [Sijainti_Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Tila_ID] int NULL,
    CONSTRAINT [PK_LitteraConnect] PRIMARY KEY ([LitteraConnect_ID])
)
GO

IF OBJECT_ID(N'dbo.LitteraRivi', N'U') IS NULL
CREATE TABLE [dbo].[LitteraRivi] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Yksikko] nvarchar(255) NULL,
    [Maara] float NULL,
    [upsize_ts] timestamp,
    [Kapasiteetti] float NOT NULL DEFAULT 0,
    [ProjektiLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    [Muistio] nvarchar(max) NULL,
    [WorkingConsumption] float NOT NULL DEFAULT 0,
    [ScheduleQuantity] float NOT NULL DEFAULT 0,
    [StartDate] datetime NULL,
    [EndDate] datetime NULL,
    [ExternalLock] nvarchar(255) NOT NULL DEFAULT N'',
    [External_ID] uniqueidentifier NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [CreateTime] datetime NULL,
    [ProcurementType_ID] uniqueidentifier NULL,
    [ResponsibilityTitle_ID] uniqueidentifier NULL,
    [Duration] float NOT NULL DEFAULT 0,
    [DetailLevel] smallint NOT NULL DEFAULT 0,
    [State] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_LitteraRivi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.LitteraWorkingGroup', N'U') IS NULL
CREATE TABLE [dbo].[LitteraWorkingGroup] (
    [LitteraWorkingGroup_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Litterarivi_ID] int NOT NULL DEFAULT 0,
    [ResourceTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Amount] int NOT NULL DEFAULT 0,
    [ParticipantPercent] float NOT NULL DEFAULT 0,
    [WorkingConsumption] float NOT NULL DEFAULT 0,
    [Unit] nvarchar(255) NOT NULL DEFAULT N'',
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [Duration] float NOT NULL DEFAULT 0,
    CONSTRAINT [PK_LitteraWorkingGroup] PRIMARY KEY ([LitteraWorkingGroup_ID])
)
GO

IF OBJECT_ID(N'dbo.ProjektiLitteraNimikkeisto', N'U') IS NULL
CREATE TABLE [dbo].[ProjektiLitteraNimikkeisto] (
    [ProjektiLitteraNimikkeisto_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [LitteraNimikkeisto] nvarchar(255) NOT NULL DEFAULT N'',
    [NimikkeistoTyyppi] smallint NOT NULL DEFAULT 0,
    [Saannosto] nvarchar(255) NULL,
    [OletusLitteraTunnus] nvarchar(255) NULL,
    [OletusLitteraSelite] nvarchar(255) NULL,
    [OletusLitteraYksikko] nvarchar(255) NULL,
    [SosiaalikuluLitteraTunnus] nvarchar(255) NULL,
    [SosiaalikuluLitteraSelite] nvarchar(255) NULL,
    [SosiaalikuluLitteraYksikko] nvarchar(255) NULL,
    [SosiaalikulutMukanaSummissa] smallint NOT NULL DEFAULT 0,
    [MaaraSummausTaso] smallint NOT NULL DEFAULT 0,
    [PlannerDataDate] datetime NULL,
    [CalculateLetterValues] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProjektiLitteraNimikkeisto] PRIMARY KEY ([ProjektiLitteraNimikkeisto_ID])
)
GO

IF OBJECT_ID(N'dbo.YleLitteraNimikkeisto', N'U') IS NULL
CREATE TABLE [dbo].[YleLitteraNimikkeisto] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Selite] nvarchar(255) NOT NULL DEFAULT N'',
    [YleNimikkeisto_ID] nvarchar(255) NOT NULL DEFAULT N'',
    [Oletuslitteratunnus] nvarchar(255) NULL,
    [OletuslitteraSelite] nvarchar(255) NULL,
    [OletuslitteraYksikko] nvarchar(255) NULL,
    [SosiaalikuluLitteraTunnus] nvarchar(255) NULL,
    [SosiaalikuluLitteraSelite] nvarchar(255) NULL,
    [SosiaalikuluLitteraYksikko] nvarchar(255) NULL,
    [SosiaalikulutMukanaSummissa] smallint NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    [Valmiusasteprosenttikaytossa] smallint NOT NULL DEFAULT 0,
    [NimikkeistoTyyppi] smallint NOT NULL DEFAULT 0,
    [Oletus] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleLitteraNimikkeisto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleLitterarivi', N'U') IS NULL
CREATE TABLE [dbo].[YleLitterarivi] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [YleLitteranimikkeisto_ID] int NOT NULL DEFAULT 0,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Yksikko] nvarchar(255) NULL,
    [upsize_ts] timestamp,
    [Kapasiteetti] float NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleLitterarivi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleSaannosto', N'U') IS NULL
CREATE TABLE [dbo].[YleSaannosto] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [YleLitteranimikkeisto_ID] int NOT NULL DEFAULT 0,
    [Selite] nvarchar(255) NULL,
    [upsize_ts] timestamp,
    CONSTRAINT [PK_YleSaannosto] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.YleSaannostoRivi', N'U') IS NULL
CREATE TABLE [dbo].[YleSaannostoRivi] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [YleSaannosto_ID] int NOT NULL DEFAULT 0,
    [Panoslaji] nvarchar(255) NULL,
    [Panos] nvarchar(255) NULL,
    [Panosalaryhma] nvarchar(255) NULL,
    [Koodi] nvarchar(255) NULL,
    [Erittelykoodi] nvarchar(255) NULL,
    [Littera] nvarchar(255) NULL,
    [Yksikko] nvarchar(255) NULL,
    [Summaus] smallint NOT NULL DEFAULT 0,
    [JarjestysNro] float NULL,
    [Luokka] nvarchar(255) NOT NULL DEFAULT N'',
    [RakenneLuokka] nvarchar(255) NOT NULL DEFAULT N'',
    [RakenneKoodi] nvarchar(255) NOT NULL DEFAULT N'',
    [upsize_ts] timestamp,
    CONSTRAINT [PK_YleSaannostoRivi] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.Sijainti', N'U') IS NULL
CREATE TABLE [dbo].[Sijainti] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    [JarjestysNro] float NOT NULL DEFAULT 0,
    [Unit] nvarchar(255) NOT NULL DEFAULT N'',
    [Scale] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_Sijainti] PRIMARY KEY ([ID])
)
GO

IF OBJECT_ID(N'dbo.ResourceTitle', N'U') IS NULL
CREATE TABLE [dbo].[ResourceTitle] (
    [ResourceTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(10) NOT NULL DEFAULT N'',
    [ProjektiLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ResourceTitle] PRIMARY KEY ([ResourceTitle_ID])
)
GO

IF OBJECT_ID(N'dbo.YleProcurementType', N'U') IS NULL
CREATE TABLE [dbo].[YleProcurementType] (
    [YleProcurementType_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(255) NOT NULL DEFAULT N'',
    [YleLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleProcurementType] PRIMARY KEY ([YleProcurementType_ID])
)
GO

IF OBJECT_ID(N'dbo.YleResourceTitle', N'U') IS NULL
CREATE TABLE [dbo].[YleResourceTitle] (
    [YleResourceTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(255) NOT NULL DEFAULT N'',
    [YleLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleResourceTitle] PRIMARY KEY ([YleResourceTitle_ID])
)
GO

IF OBJECT_ID(N'dbo.YleResponsibilityTitle', N'U') IS NULL
CREATE TABLE [dbo].[YleResponsibilityTitle] (
    [YleResponsibilityTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(255) NOT NULL DEFAULT N'',
    [YleLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleResponsibilityTitle] PRIMARY KEY ([YleResponsibilityTitle_ID])
)
GO

IF OBJECT_ID(N'dbo.YleWorkingGroup', N'U') IS NULL
CREATE TABLE [dbo].[YleWorkingGroup] (
    [YleWorkingGroup_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [YleLitterarivi_ID] int NOT NULL DEFAULT 0,
    [YleResourceTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Amount] int NOT NULL DEFAULT 0,
    [ParticipantPercent] float NOT NULL DEFAULT 0,
    [WorkingConsumption] float NOT NULL DEFAULT 0,
    [Unit] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_YleWorkingGroup] PRIMARY KEY ([YleWorkingGroup_ID])
)
GO

IF OBJECT_ID(N'dbo.ProcurementType', N'U') IS NULL
CREATE TABLE [dbo].[ProcurementType] (
    [ProcurementType_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(255) NOT NULL DEFAULT N'',
    [ProjektiLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProcurementType] PRIMARY KEY ([ProcurementType_ID])
)
GO

IF OBJECT_ID(N'dbo.ResponsibilityTitle', N'U') IS NULL
CREATE TABLE [dbo].[ResponsibilityTitle] (
    [ResponsibilityTitle_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Code] nvarchar(255) NOT NULL DEFAULT N'',
    [ProjektiLitteraNimikkeisto_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ResponsibilityTitle] PRIMARY KEY ([ResponsibilityTitle_ID])
)
GO

IF OBJECT_ID(N'dbo.PrecursivePlan', N'U') IS NULL
CREATE TABLE [dbo].[PrecursivePlan] (
    [PrecursivePlan_ID] uniqueidentifier NOT NULL DEFAULT NEWID(),
    [Litterarivi_ID] int NOT NULL DEFAULT 0,
    [Name] nvarchar(255) NOT NULL DEFAULT N'',
    [Quantity] float NOT NULL DEFAULT 0,
    [Price] float NOT NULL DEFAULT 0,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [PrecursivePlanDate] datetime NULL,
    [Unit] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_PrecursivePlan] PRIMARY KEY ([PrecursivePlan_ID])
)
GO

IF OBJECT_ID(N'dbo.Huoneisto', N'U') IS NULL
CREATE TABLE [dbo].[Huoneisto] (
    [Huoneisto_ID] int IDENTITY(1,1) NOT NULL,
    [Huoneisto] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [Lukumaara] int NULL,
    [TunnusUlkopuolisessaJarjestelmassa] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_Huoneisto] PRIMARY KEY ([Huoneisto_ID])
)
GO

IF OBJECT_ID(N'dbo.Tila', N'U') IS NULL
CREATE TABLE [dbo].[Tila] (
    [Tila_ID] int IDENTITY(1,1) NOT NULL,
    [pohjaala] float NULL,
    [Tunnus] nvarchar(255) NULL,
    [piiri] float NULL,
    [korkeus] float NULL,
    [kaltevuus] float NULL,
    [selite] nvarchar(255) NULL,
    [selite2] nvarchar(255) NULL,
    [selite3] nvarchar(255) NULL,
    [selite4] nvarchar(255) NULL,
    [selite5] nvarchar(255) NULL,
    [sijainti] nvarchar(255) NULL,
    [sijainti2] nvarchar(255) NULL,
    [sijainti3] nvarchar(255) NULL,
    [sijainti4] nvarchar(255) NULL,
    [sijainti5] nvarchar(255) NULL,
    [huom] nvarchar(255) NULL,
    [huom2] nvarchar(255) NULL,
    [huom3] nvarchar(255) NULL,
    [huom4] nvarchar(255) NULL,
    [huom5] nvarchar(255) NULL,
    [Kaltevuusluku] float NULL,
    [upsize_ts] timestamp,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [Huoneisto_ID] int NULL,
    [Huoneistokerroin] int NULL,
    [ArchiCAD] smallint NOT NULL DEFAULT 0,
    [ArchiCAD_ID] nvarchar(255) NULL,
    CONSTRAINT [PK_Tila] PRIMARY KEY ([Tila_ID])
)
GO

IF OBJECT_ID(N'dbo.ProjektiPropertySet', N'U') IS NULL
CREATE TABLE [dbo].[ProjektiPropertySet] (
    [ProjektiPropertySet_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [SourceApplication] nvarchar(255) NOT NULL DEFAULT N'',
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    [PropertyName] nvarchar(255) NOT NULL DEFAULT N'',
    [PropertyValue] nvarchar(max) NULL,
    [CreateTime] datetime NULL DEFAULT GETUTCDATE(),
    CONSTRAINT [PK_ProjektiPropertySet] PRIMARY KEY ([ProjektiPropertySet_ID])
)
GO

IF OBJECT_ID(N'dbo.LocationSnapshot', N'U') IS NULL
CREATE TABLE [dbo].[LocationSnapshot] (
    [LocationSnapshot_ID] int IDENTITY(1,1) NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Projekti_ID] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_LocationSnapshot] PRIMARY KEY ([LocationSnapshot_ID])
)
GO

IF OBJECT_ID(N'dbo.NimikkeistoRyhma', N'U') IS NULL
CREATE TABLE [dbo].[NimikkeistoRyhma] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [Selite] nvarchar(255) NULL,
    [Projekti_ID] int NOT NULL DEFAULT 0,
    [upsize_ts] timestamp,
    [Lukittu] smallint NOT NULL DEFAULT 0,
    [ProsArvio] float NULL,
    [Summa] float NULL,
    [Valuutta] nvarchar(255) NULL,
    [SummaSyotetty] smallint NOT NULL DEFAULT 0,
    [AluekorjausHuomioi] smallint NOT NULL DEFAULT 0,
    [IndeksiHuomioi] smallint NOT NULL DEFAULT 0,
    [MuutKustannuksetHuomioi] smallint NOT NULL DEFAULT 0,
    [NaytaRakennusosalaskelmassa] smallint NOT NULL DEFAULT 0,
    [ProjectAreaGroup_ID] int NULL,
    [IncludeVAT] smallint NULL,
    [CoverGroup] smallint NULL,
    [CalculateWithPercent] smallint NOT NULL DEFAULT 0,
    [Tyyppi] smallint NOT NULL DEFAULT 0,
    [Ehto] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_NimikkeistoRyhma] PRIMARY KEY ([ID])
)
GO

-- Settings, database version and licence rows that 034 reads by raw SQL.
IF OBJECT_ID(N'dbo.YleSettings', N'U') IS NULL
CREATE TABLE [dbo].[YleSettings] (
    [TCMSection] nvarchar(255) NOT NULL,
    [TCMKey] nvarchar(255) NOT NULL,
    [StringValue] nvarchar(max) NULL,
    [NumberValue] float NULL,
    CONSTRAINT [PK_YleSettings] PRIMARY KEY ([TCMSection], [TCMKey])
)
GO

IF OBJECT_ID(N'dbo.YleVersio', N'U') IS NULL
CREATE TABLE [dbo].[YleVersio] (
    [Yleinen] int NOT NULL
)
GO

IF OBJECT_ID(N'dbo.License', N'U') IS NULL
CREATE TABLE [dbo].[License] (
    [Code] nvarchar(255) NOT NULL,
    [LicenseType] smallint NOT NULL,
    CONSTRAINT [PK_License] PRIMARY KEY ([Code])
)
GO

-- Project rights (the admin site writes them): per-project rows and project-group rows per user or group ID.
IF OBJECT_ID(N'dbo.ProjektiSuojaus', N'U') IS NULL
CREATE TABLE [dbo].[ProjektiSuojaus] (
    [ProjektiSuojaus_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL,
    [YleSAKayttajat_ID] nvarchar(255) NOT NULL,
    [MuutosOikeus] smallint NOT NULL DEFAULT 0,
    [KatseluOikeus] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProjektiSuojaus] PRIMARY KEY ([ProjektiSuojaus_ID])
)
GO

IF OBJECT_ID(N'dbo.YleSAKayttajatProjektiRyhma', N'U') IS NULL
CREATE TABLE [dbo].[YleSAKayttajatProjektiRyhma] (
    [YleSAKayttajat_ID] nvarchar(255) NOT NULL,
    [YleProjektiRyhma_ID] nvarchar(255) NOT NULL,
    [OikeusTaso] int NOT NULL DEFAULT 0,
    CONSTRAINT [PK_YleSAKayttajatProjektiRyhma] PRIMARY KEY ([YleSAKayttajat_ID], [YleProjektiRyhma_ID])
)
GO

-- ---------------------------------------------------------------------------------------------
-- Views (the Q* entity sets of the models and the views the reports read by raw SQL).
-- ---------------------------------------------------------------------------------------------
-- The cost calculation by location: one row per component location row and resource, in the project's own currency.
IF OBJECT_ID(N'dbo.QKustannusLaskelmaSijaintiKurssilla', N'V') IS NOT NULL DROP VIEW [dbo].[QKustannusLaskelmaSijaintiKurssilla]
GO
CREATE VIEW [dbo].[QKustannusLaskelmaSijaintiKurssilla]
AS
SELECT
    CAST(1 AS float) AS [ValuuttaKurssiKerroin],
    CAST(COALESCE(P.ID, 0) AS int) AS [ProjektiID],
    CAST(1 AS float) AS [LaskentaValuuttaJakaja],
    CAST(P.OletusValuutta AS nvarchar(255)) AS [ProjektiPohjaKurssiValuutta],
    CAST(P.LaskentaValuutta AS nvarchar(255)) AS [ProjektinLaskentaValuutta],
    CAST(COALESCE(P.Projektitunnus, N'') AS nvarchar(255)) AS [Projektitunnus],
    CAST(P.Nimi AS nvarchar(255)) AS [Nimi],
    CAST(COALESCE(P.Versio, N'') AS nvarchar(255)) AS [Versio],
    CAST(R.Indeksi AS float) AS [Indeksi],
    CAST(P.YleNimikkeisto_ID AS nvarchar(255)) AS [YleNimikkeisto_ID],
    CAST(COALESCE(A.ID, 0) AS int) AS [AlakohdeID],
    CAST(COALESCE(M.ID, 0) AS int) AS [MRID],
    CAST(M.Koodi AS nvarchar(255)) AS [MRKoodi],
    CAST(M.Selite AS nvarchar(255)) AS [MRSelite],
    CAST(M.Yksikko AS nvarchar(255)) AS [MRYksikko],
    CAST(COALESCE(M.Osakoodi, N'') AS nvarchar(255)) AS [MROsaKoodi],
    CAST(R.ID AS int) AS [MRPanoksetID],
    CAST(S.Maara AS float) AS [MRSMaara],
    CAST(S.Sijainti_Tunnus AS nvarchar(255)) AS [MRSSijainti_Tunnus],
    CAST(M.tyyppi AS smallint) AS [MRTyyppi],
    CAST(R.Kiintea AS nvarchar(255)) AS [MRPKiintea],
    CAST(R.KustannusLaji_Tunnus AS nvarchar(255)) AS [MRPKustannusLaji_Tunnus],
    CAST(M.Merkitty AS smallint) AS [MRMerkitty],
    CAST(M.MuistiLappuTunnus AS smallint) AS [MRMuistiLappuTunnus],
    CAST(M.ErittelyTunnukset AS nvarchar(255)) AS [MRErittelyTunnukset],
    CAST(M.AikaLeima AS datetime) AS [MRAikaleima],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [AlakohdeTunnus],
    CAST(R.RowCode AS nvarchar(255)) AS [MRPRowCode],
    CAST(R.Nimi1 AS nvarchar(255)) AS [MRPNimi],
    CAST(R.Nimi2 AS nvarchar(255)) AS [MRPNimi2],
    CAST(R.Menekki AS float) AS [MRPMenekki],
    CAST(R.HukkaPros AS float) AS [MRPHukkapros],
    CAST(R.MyyntiYksikko AS nvarchar(255)) AS [MRPMyyntiYksikko],
    CAST(R.ValuuttaTunnus AS nvarchar(255)) AS [MRPValuuttaTunnus],
    CAST(R.Hinta AS float) AS [MRPHinta],
    CAST(R.JarjestysNro AS nvarchar(255)) AS [MRPJarjestysNro],
    CAST(R.YlePanosAlaRyhma_Tunnus AS nvarchar(255)) AS [MRPYlePanosAlaRyhma_Tunnus],
    CAST(R.AlePros AS float) AS [MRPAlePros],
    CAST(R.HinnoiteltuPanoksilla AS smallint) AS [MRPHinnoiteltuPanoksilla],
    CAST(M.Muistio AS nvarchar(255)) AS [MRMuistio],
    CAST(R.AlvPros AS float) AS [MRPAlvPros],
    CAST(R.Indeksi AS float) AS [MRPIndeksi],
    CAST(R.YlePanosHinnasto_YID AS int) AS [MRPYlePanosHinnasto_YID],
    CAST(R.HintaLukittu AS smallint) AS [MRPHintaLukittu],
    CAST(R.Ryhma AS nvarchar(255)) AS [MRPRyhma],
    CAST(COALESCE(R.Kerroin, 1) AS float) AS [MRPKerroin],
    CAST(R.YlePanosAlennusRyhma_ID AS nvarchar(255)) AS [MRPYlePanosAlennusRyhma_ID],
    CAST(R.Sopimus AS nvarchar(255)) AS [MRPSopimus],
    CAST(R.Voimassa AS datetime) AS [MRPVoimassa],
    CAST(R.MuutosPvm AS datetime) AS [MRPMuutosPvm],
    CAST(R.EANKoodi AS nvarchar(255)) AS [MRPEANKoodi],
    CAST(R.YleToimittaja_ID AS nvarchar(255)) AS [MRPYleToimittaja_ID],
    CAST(R.ToimittajaTunnus AS nvarchar(255)) AS [MRPToimittajaTunnus],
    CAST(R.MyyntiEranYksikko AS nvarchar(255)) AS [MRPMyyntiEranYksikko],
    CAST(R.MyyntiEranNettoSisalto AS float) AS [MRPMyyntiEranNettoSisalto],
    CAST(R.YlePanosHinnasto_OmaTunnus AS nvarchar(255)) AS [MRPYlePanosHinnasto_OmaTunnus],
    CAST(R.YlePriceList_ID AS nvarchar(255)) AS [MRPYlePriceList_ID],
    CAST(R.Source AS smallint) AS [MRPSource],
    CAST(R.Weblink AS nvarchar(255)) AS [MRPWeblink],
    CAST(R.ContractArea AS nvarchar(255)) AS [MRPContractArea],
    CAST(R.ContractCategory AS smallint) AS [MRPContractCategory],
    CAST(R.PriceSource AS smallint) AS [MRPPriceSource],
    CAST(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) AS float) AS [HintaOmallaValuutalla],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [PanoksenMaara],
    CAST(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END) AS float) AS [HYks],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END) AS float) AS [H],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END) AS float) AS [ValH],
    CAST(R.ValuuttaTunnus AS nvarchar(255)) AS [RivinValuuttaTunnus],
    CAST(S.RaErittely_ID AS int) AS [RAEID],
    CAST(S.Tila_ID AS int) AS [TilaID],
    CAST(S.MRSijainti_ID AS int) AS [MRSID],
    CAST(R.TSPercent AS float) AS [MRPTSPercent]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
    LEFT JOIN KustannusLaji K ON K.Projekti_ID = P.ID AND K.Tunnus = R.KustannusLaji_Tunnus
GO

-- Totals of a project.
IF OBJECT_ID(N'dbo.QProjectTotals_M', N'V') IS NOT NULL DROP VIEW [dbo].[QProjectTotals_M]
GO
CREATE VIEW [dbo].[QProjectTotals_M]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(PT.TotalPrice AS float) AS [TotalPrice],
    CAST(PT.TotalPriceIncSoc AS float) AS [TotalPriceIncSoc],
    CAST(PT.TotalHours AS float) AS [TotalHours]
FROM Projekti P
    LEFT JOIN (SELECT A.Projekti_ID, SUM(S.Maara * U.UnitPrice) AS TotalPrice, SUM(S.Maara * U.UnitPriceIncSoc) AS TotalPriceIncSoc, SUM(S.Maara * U.UnitHours) AS TotalHours
               FROM Alakohde A INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
                    INNER JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
               GROUP BY A.Projekti_ID) PT ON PT.Projekti_ID = P.ID
GO

-- Components of a project summed by code.
IF OBJECT_ID(N'dbo.QComponentBasicSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentBasicSummary]
GO
CREATE VIEW [dbo].[QComponentBasicSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(M.ClassCode, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(M.Koodi, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(M.Selite, N'') AS nvarchar(255)) AS [Name],
    CAST(SUM(S.Maara) AS float) AS [Quantity],
    CAST(COALESCE(M.Yksikko, N'') AS nvarchar(255)) AS [Unit],
    CAST(SUM(S.Maara * U.UnitHours) AS float) AS [TotalHours],
    CAST(SUM(S.Maara * U.UnitPrice) AS float) AS [TotalPrice]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
GROUP BY P.ID, M.ClassCode, M.Koodi, M.Selite, M.Yksikko
GO

-- Components of a project by calculation, building element and location.
IF OBJECT_ID(N'dbo.QComponentDetailedSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentDetailedSummary]
GO
CREATE VIEW [dbo].[QComponentDetailedSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(B.Koodi AS nvarchar(255)) AS [BEClassCode],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BECode],
    CAST(B.RTSelite AS nvarchar(255)) AS [BEName],
    CAST(COALESCE(M.ClassCode, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(M.Koodi AS nvarchar(255)) AS [Code],
    CAST(M.Selite AS nvarchar(255)) AS [Name],
    CAST(S.Sijainti_Tunnus AS nvarchar(255)) AS [LocationCode],
    CAST(L.Selite AS nvarchar(255)) AS [LocationName],
    CAST(SUM(S.Maara) AS float) AS [Quantity],
    CAST(M.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(U.UnitPrice AS float) AS [PricePerUnit],
    CAST(U.UnitHours AS float) AS [HoursPerUnit],
    CAST(COALESCE(B.Rakenne_ID, 0) AS int) AS [BuildingElement_ID],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(COALESCE(A.ID, 0) AS int) AS [Calculation_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalcCode],
    CAST(A.Selite AS nvarchar(255)) AS [CalcDescription],
    CAST(B.ClassName AS nvarchar(255)) AS [BEClassDescription],
    CAST(G.Tunnus AS nvarchar(255)) AS [GroupCode],
    CAST(G.Selite AS nvarchar(255)) AS [GroupDescription]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
    LEFT JOIN NimikkeistoRyhma G ON G.Projekti_ID = P.ID AND G.Tunnus = LEFT(M.ClassCode, 1)
GROUP BY P.ID, A.ID, A.Tunnus, A.Selite, B.Rakenne_ID, B.Koodi, B.ClassName, B.RTKoodi, B.RTSelite, M.ID, M.ClassCode, M.Koodi, M.Selite, M.Yksikko, S.Sijainti_Tunnus, L.Selite, U.UnitPrice, U.UnitHours, G.Tunnus, G.Selite
GO

-- Resources of a project summed by cost class, name and unit.
IF OBJECT_ID(N'dbo.QResourceBasicSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QResourceBasicSummary]
GO
CREATE VIEW [dbo].[QResourceBasicSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(R.KustannusLaji_Tunnus, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(R.Nimi1, N'') AS nvarchar(255)) AS [Name],
    CAST(SUM(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100)) AS float) AS [Quantity],
    CAST(COALESCE(R.MyyntiYksikko, N'') AS nvarchar(255)) AS [Unit],
    CAST(K.TyoKasittely AS smallint) AS [CostClassLabor],
    CAST(SUM(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS float) AS [TotalPrice]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    INNER JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
    LEFT JOIN KustannusLaji K ON K.Projekti_ID = P.ID AND K.Tunnus = R.KustannusLaji_Tunnus
GROUP BY P.ID, R.KustannusLaji_Tunnus, R.Nimi1, R.MyyntiYksikko, K.TyoKasittely
GO

-- Resources of a project by calculation, building element, component and location.
IF OBJECT_ID(N'dbo.QResourceDetailedSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QResourceDetailedSummary]
GO
CREATE VIEW [dbo].[QResourceDetailedSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(B.Koodi, N'') AS nvarchar(255)) AS [BEClassCode],
    CAST(COALESCE(B.RTKoodi, N'') AS nvarchar(255)) AS [BECode],
    CAST(COALESCE(B.RTSelite, N'') AS nvarchar(255)) AS [BEName],
    CAST(COALESCE(M.ClassCode, N'') AS nvarchar(255)) AS [COClassCode],
    CAST(COALESCE(M.Koodi, N'') AS nvarchar(255)) AS [COCode],
    CAST(COALESCE(M.Selite, N'') AS nvarchar(255)) AS [COName],
    CAST(COALESCE(R.KustannusLaji_Tunnus, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(R.Nimi1, N'') AS nvarchar(255)) AS [Name],
    CAST(COALESCE(S.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(L.Selite, N'') AS nvarchar(255)) AS [LocationName],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [Quantity],
    CAST(COALESCE(R.MyyntiYksikko, N'') AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) AS float) AS [PricePerUnit],
    CAST(COALESCE(B.Rakenne_ID, 0) AS int) AS [BuildingElement_ID],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(COALESCE(A.ID, 0) AS int) AS [Calculation_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalcCode],
    CAST(A.Selite AS nvarchar(255)) AS [CalcDescription],
    CAST(COALESCE(R.ID, 0) AS int) AS [Resource_ID],
    CAST(G.Tunnus AS nvarchar(255)) AS [GroupCode],
    CAST(G.Selite AS nvarchar(255)) AS [GroupDescription],
    CAST(K.Selite AS nvarchar(255)) AS [ClassDescription],
    CAST(B.ClassName AS nvarchar(255)) AS [BEClassDescription],
    CAST(K.TyoKasittely AS smallint) AS [CostClassLabor]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    INNER JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
    LEFT JOIN KustannusLaji K ON K.Projekti_ID = P.ID AND K.Tunnus = R.KustannusLaji_Tunnus
    LEFT JOIN NimikkeistoRyhma G ON G.Projekti_ID = P.ID AND G.Tunnus = LEFT(R.KustannusLaji_Tunnus, 1)
GO

-- Building elements of a project summed by code.
IF OBJECT_ID(N'dbo.QBuildingElementBasicSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QBuildingElementBasicSummary]
GO
CREATE VIEW [dbo].[QBuildingElementBasicSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(B.Koodi, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(B.ClassName, N'') AS nvarchar(255)) AS [ClassDescription],
    CAST(COALESCE(B.RTKoodi, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(B.RTSelite, N'') AS nvarchar(255)) AS [Name],
    CAST(SUM(Q.Maara) AS float) AS [Quantity],
    CAST(COALESCE(B.Yks, N'') AS nvarchar(255)) AS [Unit],
    CAST(SUM(Q.Maara * BU.UnitPrice) AS float) AS [TotalPrice],
    CAST(SUM(Q.Maara * BU.UnitHours) AS float) AS [TotalHours]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN Rakenne B ON B.Alakohde_ID = A.ID
    INNER JOIN RASijainti Q ON Q.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = Q.Sijainti_Tunnus
    LEFT JOIN (SELECT E.Rakenne_ID, SUM(COALESCE(E.Menekki, 0) * U.UnitPrice) AS UnitPrice, SUM(COALESCE(E.Menekki, 0) * U.UnitHours) AS UnitHours
      FROM RaErittely E INNER JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = E.MaaraRivi_ID
      GROUP BY E.Rakenne_ID) BU ON BU.Rakenne_ID = B.Rakenne_ID
GROUP BY P.ID, B.Koodi, B.ClassName, B.RTKoodi, B.RTSelite, B.Yks
GO

-- Building elements of a project by calculation and location.
IF OBJECT_ID(N'dbo.QBuildingElementDetailedSummary', N'V') IS NOT NULL DROP VIEW [dbo].[QBuildingElementDetailedSummary]
GO
CREATE VIEW [dbo].[QBuildingElementDetailedSummary]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(A.ID AS int) AS [Calculation_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalcCode],
    CAST(COALESCE(A.Selite, N'') AS nvarchar(255)) AS [CalcDescription],
    CAST(COALESCE(B.Rakenne_ID, 0) AS int) AS [BuildingElement_ID],
    CAST(COALESCE(B.Koodi, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(B.ClassName, N'') AS nvarchar(255)) AS [ClassDescription],
    CAST(COALESCE(B.RTKoodi, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(B.RTSelite, N'') AS nvarchar(255)) AS [Name],
    CAST(Q.Maara AS float) AS [Quantity],
    CAST(COALESCE(B.Yks, N'') AS nvarchar(255)) AS [Unit],
    CAST(Q.Sijainti_Tunnus AS nvarchar(255)) AS [LocationCode],
    CAST(L.Selite AS nvarchar(255)) AS [LocationName],
    CAST(BU.UnitPrice AS float) AS [PricePerUnit],
    CAST(BU.UnitHours AS float) AS [HoursPerUnit]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN Rakenne B ON B.Alakohde_ID = A.ID
    INNER JOIN RASijainti Q ON Q.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = Q.Sijainti_Tunnus
    LEFT JOIN (SELECT E.Rakenne_ID, SUM(COALESCE(E.Menekki, 0) * U.UnitPrice) AS UnitPrice, SUM(COALESCE(E.Menekki, 0) * U.UnitHours) AS UnitHours
      FROM RaErittely E INNER JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = E.MaaraRivi_ID
      GROUP BY E.Rakenne_ID) BU ON BU.Rakenne_ID = B.Rakenne_ID
GO

-- Building elements of a project summed by code and cost class.
IF OBJECT_ID(N'dbo.QBuildingElementBasicSummaryByCostClass', N'V') IS NOT NULL DROP VIEW [dbo].[QBuildingElementBasicSummaryByCostClass]
GO
CREATE VIEW [dbo].[QBuildingElementBasicSummaryByCostClass]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(B.Koodi, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(B.RTKoodi, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(B.RTSelite, N'') AS nvarchar(255)) AS [Name],
    CAST(COALESCE(B.Yks, N'') AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(BU.CostClassCode, N'') AS nvarchar(255)) AS [CostClassCode],
    CAST(MAX(BU.CostClassLabor) AS smallint) AS [CostClassLabor],
    CAST(SUM(Q.Maara * BU.UnitPriceIncSoc) AS float) AS [TotalPriceIncSoc]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN Rakenne B ON B.Alakohde_ID = A.ID
    INNER JOIN RASijainti Q ON Q.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = Q.Sijainti_Tunnus
    INNER JOIN (SELECT E.Rakenne_ID, U.CostClassCode, MAX(U.CostClassLabor) AS CostClassLabor, SUM(COALESCE(E.Menekki, 0) * U.UnitPriceIncSoc) AS UnitPriceIncSoc
      FROM RaErittely E INNER JOIN (SELECT R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'') AS CostClassCode, MAX(K.TyoKasittely) AS CostClassLabor,
             SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'')) U ON U.MaaraRivi_ID = E.MaaraRivi_ID
      GROUP BY E.Rakenne_ID, U.CostClassCode) BU ON BU.Rakenne_ID = B.Rakenne_ID
GROUP BY P.ID, B.Koodi, B.RTKoodi, B.RTSelite, B.Yks, BU.CostClassCode
GO

-- Building elements of a project by location and cost class.
IF OBJECT_ID(N'dbo.QBuildingElementDetailedSummaryByCostClass', N'V') IS NOT NULL DROP VIEW [dbo].[QBuildingElementDetailedSummaryByCostClass]
GO
CREATE VIEW [dbo].[QBuildingElementDetailedSummaryByCostClass]
AS
SELECT
    CAST(P.ID AS int) AS [Project_ID],
    CAST(COALESCE(B.Rakenne_ID, 0) AS int) AS [BuildingElement_ID],
    CAST(COALESCE(Q.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(BU.CostClassCode, N'') AS nvarchar(255)) AS [CostClassCode],
    CAST(MAX(BU.CostClassLabor) AS smallint) AS [CostClassLabor],
    CAST(SUM(Q.Maara * BU.UnitPriceIncSoc) AS float) AS [TotalPriceIncSoc]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN Rakenne B ON B.Alakohde_ID = A.ID
    INNER JOIN RASijainti Q ON Q.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = Q.Sijainti_Tunnus
    INNER JOIN (SELECT E.Rakenne_ID, U.CostClassCode, MAX(U.CostClassLabor) AS CostClassLabor, SUM(COALESCE(E.Menekki, 0) * U.UnitPriceIncSoc) AS UnitPriceIncSoc
      FROM RaErittely E INNER JOIN (SELECT R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'') AS CostClassCode, MAX(K.TyoKasittely) AS CostClassLabor,
             SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'')) U ON U.MaaraRivi_ID = E.MaaraRivi_ID
      GROUP BY E.Rakenne_ID, U.CostClassCode) BU ON BU.Rakenne_ID = B.Rakenne_ID
GROUP BY P.ID, B.Rakenne_ID, Q.Sijainti_Tunnus, BU.CostClassCode
GO

-- Components of a project summed by code and cost class.
IF OBJECT_ID(N'dbo.QComponentBasicSummaryByCostClass', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentBasicSummaryByCostClass]
GO
CREATE VIEW [dbo].[QComponentBasicSummaryByCostClass]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(M.ClassCode, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(COALESCE(M.Koodi, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(M.Selite, N'') AS nvarchar(255)) AS [Name],
    CAST(COALESCE(M.Yksikko, N'') AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(U.CostClassCode, N'') AS nvarchar(255)) AS [CostClassCode],
    CAST(MAX(U.CostClassLabor) AS smallint) AS [CostClassLabor],
    CAST(SUM(S.Maara * U.UnitPriceIncSoc) AS float) AS [TotalPriceIncSoc]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    INNER JOIN (SELECT R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'') AS CostClassCode, MAX(K.TyoKasittely) AS CostClassLabor,
             SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'')) U ON U.MaaraRivi_ID = M.ID
GROUP BY P.ID, M.ClassCode, M.Koodi, M.Selite, M.Yksikko, U.CostClassCode
GO

-- Components of a project by building element, location and cost class.
IF OBJECT_ID(N'dbo.QComponentDetailedSummaryByCostClass', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentDetailedSummaryByCostClass]
GO
CREATE VIEW [dbo].[QComponentDetailedSummaryByCostClass]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [Project_ID],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(COALESCE(B.Rakenne_ID, 0) AS int) AS [BuildingElement_ID],
    CAST(COALESCE(S.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(U.CostClassCode, N'') AS nvarchar(255)) AS [CostClassCode],
    CAST(MAX(U.CostClassLabor) AS smallint) AS [CostClassLabor],
    CAST(SUM(S.Maara * U.UnitPriceIncSoc) AS float) AS [TotalPriceIncSoc]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    INNER JOIN (SELECT R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'') AS CostClassCode, MAX(K.TyoKasittely) AS CostClassLabor,
             SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID, COALESCE(R.KustannusLaji_Tunnus, N'')) U ON U.MaaraRivi_ID = M.ID
GROUP BY P.ID, M.ID, B.Rakenne_ID, S.Sijainti_Tunnus, U.CostClassCode
GO

-- Letter connections of components with the component's quantity and cost at the connected location.
IF OBJECT_ID(N'dbo.QComponentCostItems', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentCostItems]
GO
CREATE VIEW [dbo].[QComponentCostItems]
AS
SELECT
    CAST(C.LitteraConnect_ID AS uniqueidentifier) AS [LetterConnect_ID],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(M.Koodi AS nvarchar(255)) AS [Code],
    CAST(M.Selite AS nvarchar(255)) AS [Name],
    CAST(SQ.Maara AS float) AS [Quantity],
    CAST(M.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(C.Summa, 0) AS smallint) AS [SumQuantity],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(C.Sijainti_Tunnus AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(C.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(COALESCE(C.Littera, N'') AS nvarchar(255)) AS [LetterCode],
    CAST(COALESCE(C.ProjektiLitteraNimikkeisto_ID, 0) AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(SQ.Maara, 0) * U.UnitPriceIncSoc AS float) AS [TotalSum],
    CAST(COALESCE(SQ.Maara, 0) * U.UnitPrice AS float) AS [TotalSumWithoutSocExp]
FROM LitteraConnect C
    INNER JOIN MaaraRivi M ON C.MaaraRivi_ID = M.ID
    INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID
    LEFT JOIN (SELECT MaaraRivi_ID, Sijainti_Tunnus, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID, Sijainti_Tunnus) SQ ON SQ.MaaraRivi_ID = M.ID AND SQ.Sijainti_Tunnus = C.Sijainti_Tunnus
    LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
    LEFT JOIN Rakenne B ON C.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Tila T ON C.Tila_ID = T.Tila_ID
WHERE C.MRPanos_ID IS NULL
GO

-- As QComponentCostItems, read by location in the reports.
IF OBJECT_ID(N'dbo.QComponentCostItemsByLocation', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentCostItemsByLocation]
GO
CREATE VIEW [dbo].[QComponentCostItemsByLocation]
AS
SELECT
    CAST(C.LitteraConnect_ID AS uniqueidentifier) AS [LetterConnect_ID],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(M.Koodi AS nvarchar(255)) AS [Code],
    CAST(M.Selite AS nvarchar(255)) AS [Name],
    CAST(SQ.Maara AS float) AS [Quantity],
    CAST(M.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(C.Summa, 0) AS smallint) AS [SumQuantity],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(C.Sijainti_Tunnus AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(C.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(COALESCE(C.Littera, N'') AS nvarchar(255)) AS [LetterCode],
    CAST(COALESCE(C.ProjektiLitteraNimikkeisto_ID, 0) AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(SQ.Maara, 0) * U.UnitPriceIncSoc AS float) AS [TotalSum],
    CAST(COALESCE(SQ.Maara, 0) * U.UnitPrice AS float) AS [TotalSumWithoutSocExp]
FROM LitteraConnect C
    INNER JOIN MaaraRivi M ON C.MaaraRivi_ID = M.ID
    INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID
    LEFT JOIN (SELECT MaaraRivi_ID, Sijainti_Tunnus, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID, Sijainti_Tunnus) SQ ON SQ.MaaraRivi_ID = M.ID AND SQ.Sijainti_Tunnus = C.Sijainti_Tunnus
    LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
    LEFT JOIN Rakenne B ON C.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Tila T ON C.Tila_ID = T.Tila_ID
WHERE C.MRPanos_ID IS NULL
GO

-- Letter connections of resources with the resource's quantity and price at the connected location.
IF OBJECT_ID(N'dbo.QResourceCostItems', N'V') IS NOT NULL DROP VIEW [dbo].[QResourceCostItems]
GO
CREATE VIEW [dbo].[QResourceCostItems]
AS
SELECT
    CAST(C.LitteraConnect_ID AS uniqueidentifier) AS [LetterConnect_ID],
    CAST(R.ID AS int) AS [Resource_ID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(R.KustannusLaji_Tunnus AS nvarchar(255)) AS [ResourceClass],
    CAST(R.YlePanosAlaRyhma_Tunnus AS nvarchar(255)) AS [ResourceGroup],
    CAST(R.RowCode AS nvarchar(255)) AS [ResourceNumber],
    CAST(R.Nimi1 AS nvarchar(255)) AS [Name],
    CAST(COALESCE(SQ.Maara, 0) * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [Quantity],
    CAST(R.MyyntiYksikko AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(C.Summa, 0) AS smallint) AS [SumQuantity],
    CAST(COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1) AS float) AS [PricePerUnit],
    CAST(M.Koodi AS nvarchar(255)) AS [Component],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(C.Sijainti_Tunnus AS nvarchar(255)) AS [LocationCode],
    CAST(COALESCE(C.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(COALESCE(C.Littera, N'') AS nvarchar(255)) AS [LetterCode],
    CAST(COALESCE(C.ProjektiLitteraNimikkeisto_ID, 0) AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(R.HinnoiteltuPanoksilla AS smallint) AS [PricingWithResources]
FROM LitteraConnect C
    INNER JOIN MaaraRivinPanokset R ON C.MRPanos_ID = R.ID
    INNER JOIN MaaraRivi M ON R.MaaraRivi_ID = M.ID
    INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID
    LEFT JOIN KustannusLaji K ON K.Projekti_ID = A.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
    LEFT JOIN (SELECT MaaraRivi_ID, Sijainti_Tunnus, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID, Sijainti_Tunnus) SQ ON SQ.MaaraRivi_ID = M.ID AND SQ.Sijainti_Tunnus = C.Sijainti_Tunnus
    LEFT JOIN Rakenne B ON C.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Tila T ON C.Tila_ID = T.Tila_ID
GO

-- Component location rows of a project with the letter connection of that location, if any.
IF OBJECT_ID(N'dbo.QComponentQuantityWithLetterConnect', N'V') IS NOT NULL DROP VIEW [dbo].[QComponentQuantityWithLetterConnect]
GO
CREATE VIEW [dbo].[QComponentQuantityWithLetterConnect]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [ProjectID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(COALESCE(M.ClassCode, N'') AS nvarchar(255)) AS [ClassCode],
    CAST(M.Koodi AS nvarchar(255)) AS [Code],
    CAST(M.Selite AS nvarchar(255)) AS [Name],
    CAST(COALESCE(S.Maara, 0) AS float) AS [Quantity],
    CAST(M.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(C.ProjektiLitteraNimikkeisto_ID AS int) AS [ProjectLetterLibraryID],
    CAST(C.UserName AS nvarchar(255)) AS [UserName],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(C.Littera AS nvarchar(255)) AS [LetterCode],
    CAST(COALESCE(S.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(COALESCE(M.ID, 0) AS int) AS [ComponentID],
    CAST(S.Tila_ID AS int) AS [Space_ID],
    CAST(E.Rakenne_ID AS int) AS [BuildingElementID]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    LEFT JOIN LitteraConnect C ON C.MaaraRivi_ID = M.ID AND C.MRPanos_ID IS NULL AND C.Sijainti_Tunnus = S.Sijainti_Tunnus
    LEFT JOIN Tila T ON S.Tila_ID = T.Tila_ID
GO

-- Resource rows of a project's component locations with the letter connection of that location, if any.
IF OBJECT_ID(N'dbo.QResourceQuantityWithLetterConnect', N'V') IS NOT NULL DROP VIEW [dbo].[QResourceQuantityWithLetterConnect]
GO
CREATE VIEW [dbo].[QResourceQuantityWithLetterConnect]
AS
SELECT
    CAST(COALESCE(P.ID, 0) AS int) AS [ProjectID],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(R.KustannusLaji_Tunnus AS nvarchar(255)) AS [ResourceClass],
    CAST(R.YlePanosAlaRyhma_Tunnus AS nvarchar(255)) AS [ResourceGroup],
    CAST(R.RowCode AS nvarchar(255)) AS [ResourceNumber],
    CAST(R.Nimi1 AS nvarchar(255)) AS [Name],
    CAST(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS float) AS [Quantity],
    CAST(R.MyyntiYksikko AS nvarchar(255)) AS [Unit],
    CAST(COALESCE(M.ID, 0) AS int) AS [ComponentID],
    CAST(M.Koodi AS nvarchar(255)) AS [Component],
    CAST(E.Rakenne_ID AS int) AS [BuildingElementID],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(COALESCE(S.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(C.Littera AS nvarchar(255)) AS [LetterCode],
    CAST(C.ProjektiLitteraNimikkeisto_ID AS int) AS [ProjectLetterLibraryID],
    CAST(C.UserName AS nvarchar(255)) AS [UserName],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(S.Tila_ID AS int) AS [Space_ID],
    CAST(COALESCE(R.HinnoiteltuPanoksilla, 0) AS smallint) AS [PricingWithResources]
FROM Projekti P
    INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
    INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
    INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
    LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    LEFT JOIN Rakenne B ON E.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Sijainti L ON L.Projekti_ID = P.ID AND L.Tunnus = S.Sijainti_Tunnus
    INNER JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
    LEFT JOIN LitteraConnect C ON C.MRPanos_ID = R.ID AND C.Sijainti_Tunnus = S.Sijainti_Tunnus
    LEFT JOIN Tila T ON S.Tila_ID = T.Tila_ID
GO

-- Letters with the quantities and costs of their connections, counted as BudgetQuery counts them: the cost and hours from the
-- resource connections (ConnectType 4, each priced as its cost rows QKustannusLaskelmaSijaintiKurssilla), the quantity from the counted component location connections (ConnectType 5) or,
-- on the resource sum level (MaaraSummausTaso 2), from the counted resource connections; such a letter's quantity is locked.
IF OBJECT_ID(N'dbo.QBudgetLetter', N'V') IS NOT NULL DROP VIEW [dbo].[QBudgetLetter]
GO
CREATE VIEW [dbo].[QBudgetLetter]
AS
SELECT
    CAST(L.ProjektiLitteraNimikkeisto_ID AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(L.Projekti_ID, 0) AS int) AS [Projekti_ID],
    CAST(COALESCE(L.ID, 0) AS int) AS [Letter_ID],
    CAST(COALESCE(L.Tunnus, N'') AS nvarchar(255)) AS [Code],
    CAST(L.Selite AS nvarchar(255)) AS [Name],
    CAST(L.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(CS.ComponentQuantity AS float) AS [ComponentQuantity],
    CAST(LS.ResourceQuantity AS float) AS [ResourceQuantity],
    CAST(L.Maara AS float) AS [LetterQuantity],
    CAST(CASE WHEN (COALESCE(PL.MaaraSummausTaso, 0) = 2 AND LS.ResourceQuantity IS NOT NULL) OR (COALESCE(PL.MaaraSummausTaso, 0) <> 2 AND CS.ComponentQuantity IS NOT NULL) THEN -1 ELSE 0 END AS int) AS [QuantityLocked],
    CAST(LS.TotalPrice AS float) AS [KuaTotalPrice],
    CAST(COALESCE(L.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(L.CreateTime AS datetime) AS [CreateTime],
    CAST(L.Muistio AS nvarchar(255)) AS [Muistio]
FROM LitteraRivi L
    LEFT JOIN ProjektiLitteraNimikkeisto PL ON PL.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID
    LEFT JOIN (SELECT C.ProjektiLitteraNimikkeisto_ID, C.Littera,
             SUM(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS TotalPrice,
             SUM(CASE WHEN K.TyoKasittely <> 0 THEN S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) ELSE 0 END) AS TotalHours,
             SUM(CASE WHEN C.Summa <> 0 THEN S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) ELSE 0 END) AS ResourceQuantity
      FROM LitteraConnect C
           INNER JOIN MaaraRivinPanokset R ON R.ID = C.MRPanos_ID AND R.MaaraRivi_ID = C.MaaraRivi_ID
           INNER JOIN (MRSijainti S LEFT JOIN RaErittely RAE ON S.RaErittely_ID = RAE.RaErittely_ID) ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus
                AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(RAE.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0)
           INNER JOIN MaaraRivi M ON M.ID = C.MaaraRivi_ID INNER JOIN Alakohde A ON A.ID = M.Alakohde_ID
           LEFT JOIN KustannusLaji K ON K.Projekti_ID = A.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      WHERE C.ConnectType = 4
      GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera) LS ON LS.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND LS.Littera = L.Tunnus
    LEFT JOIN (SELECT C.ProjektiLitteraNimikkeisto_ID, C.Littera, SUM(S.Maara) AS ComponentQuantity
      FROM LitteraConnect C INNER JOIN (MRSijainti S LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID)
           ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(E.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0)
      WHERE C.ConnectType = 5 AND C.Summa <> 0
      GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera) CS ON CS.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND CS.Littera = L.Tunnus
GO

-- Procurement letters with the quantities, costs and precursive plans of their connections.
IF OBJECT_ID(N'dbo.QProcurementLetter', N'V') IS NOT NULL DROP VIEW [dbo].[QProcurementLetter]
GO
CREATE VIEW [dbo].[QProcurementLetter]
AS
SELECT
    CAST(L.ProjektiLitteraNimikkeisto_ID AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(L.Projekti_ID, 0) AS int) AS [Projekti_ID],
    CAST(COALESCE(L.ID, 0) AS int) AS [Letter_ID],
    CAST(COALESCE(L.Tunnus, N'') AS nvarchar(255)) AS [Code],
    CAST(L.Selite AS nvarchar(255)) AS [Name],
    CAST(L.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(CS.ComponentQuantity AS float) AS [ComponentQuantity],
    CAST(LS.ResourceQuantity AS float) AS [ResourceQuantity],
    CAST(L.Maara AS float) AS [LetterQuantity],
    CAST(CASE WHEN (COALESCE(PL.MaaraSummausTaso, 0) = 2 AND LS.ResourceQuantity IS NOT NULL) OR (COALESCE(PL.MaaraSummausTaso, 0) <> 2 AND CS.ComponentQuantity IS NOT NULL) THEN -1 ELSE 0 END AS int) AS [QuantityLocked],
    CAST(LS.TotalHours AS float) AS [KuaTotalHours],
    CAST((SELECT SUM(COALESCE(PP.Quantity, 0) * COALESCE(PP.Price, 0)) FROM PrecursivePlan PP WHERE PP.Litterarivi_ID = L.ID) AS float) AS [PrecursivePlanTotalSum],
    CAST(L.ProcurementType_ID AS uniqueidentifier) AS [ProcurementType_ID],
    CAST(L.ResponsibilityTitle_ID AS uniqueidentifier) AS [ResponsibilityTitle_ID],
    CAST(COALESCE(L.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(L.CreateTime AS datetime) AS [CreateTime],
    CAST(L.Muistio AS nvarchar(255)) AS [Muistio],
    CAST(LS.TotalPrice AS float) AS [KuaTotalPrice],
    CAST(COALESCE(L.DetailLevel, 0) AS smallint) AS [DetailLevel],
    CAST(L.StartDate AS datetime) AS [StartDate],
    CAST(L.EndDate AS datetime) AS [EndDate],
    CAST(COALESCE(L.State, 0) AS smallint) AS [State]
FROM LitteraRivi L
    LEFT JOIN ProjektiLitteraNimikkeisto PL ON PL.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID
    LEFT JOIN (SELECT C.ProjektiLitteraNimikkeisto_ID, C.Littera,
             SUM(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS TotalPrice,
             SUM(CASE WHEN K.TyoKasittely <> 0 THEN S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) ELSE 0 END) AS TotalHours,
             SUM(CASE WHEN C.Summa <> 0 THEN S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) ELSE 0 END) AS ResourceQuantity
      FROM LitteraConnect C
           INNER JOIN MaaraRivinPanokset R ON R.ID = C.MRPanos_ID AND R.MaaraRivi_ID = C.MaaraRivi_ID
           INNER JOIN (MRSijainti S LEFT JOIN RaErittely RAE ON S.RaErittely_ID = RAE.RaErittely_ID) ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus
                AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(RAE.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0)
           INNER JOIN MaaraRivi M ON M.ID = C.MaaraRivi_ID INNER JOIN Alakohde A ON A.ID = M.Alakohde_ID
           LEFT JOIN KustannusLaji K ON K.Projekti_ID = A.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      WHERE C.ConnectType = 4
      GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera) LS ON LS.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND LS.Littera = L.Tunnus
    LEFT JOIN (SELECT C.ProjektiLitteraNimikkeisto_ID, C.Littera, SUM(S.Maara) AS ComponentQuantity
      FROM LitteraConnect C INNER JOIN (MRSijainti S LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID)
           ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(E.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0)
      WHERE C.ConnectType = 5 AND C.Summa <> 0
      GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera) CS ON CS.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND CS.Littera = L.Tunnus
GO

-- Schedule letters with the hours of their counted connections.
IF OBJECT_ID(N'dbo.QScheduleLetter', N'V') IS NOT NULL DROP VIEW [dbo].[QScheduleLetter]
GO
CREATE VIEW [dbo].[QScheduleLetter]
AS
SELECT
    CAST(L.ProjektiLitteraNimikkeisto_ID AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(L.Projekti_ID, 0) AS int) AS [Projekti_ID],
    CAST(COALESCE(L.ID, 0) AS int) AS [Letter_ID],
    CAST(COALESCE(L.Tunnus, N'') AS nvarchar(255)) AS [Code],
    CAST(L.Selite AS nvarchar(255)) AS [Name],
    CAST(L.Yksikko AS nvarchar(255)) AS [Unit],
    CAST(L.Maara AS float) AS [Quantity],
    CAST(COALESCE(0, 0) AS int) AS [QuantityLocked],
    CAST(COALESCE(CASE WHEN COALESCE(L.ExternalLock, N'') <> N'' THEN 1 ELSE 0 END, 0) AS int) AS [Locked],
    CAST(COALESCE(L.Kapasiteetti, 0) AS float) AS [Capacity],
    CAST(COALESCE(L.WorkingConsumption, 0) AS float) AS [WorkingConsumption],
    CAST(LS.TotalHours AS float) AS [KuaTotalHours],
    CAST(L.StartDate AS datetime) AS [StartDate],
    CAST(L.EndDate AS datetime) AS [EndDate],
    CAST(COALESCE(L.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(L.CreateTime AS datetime) AS [CreateTime],
    CAST(COALESCE(L.ScheduleQuantity, 0) AS float) AS [ScheduleQuantity],
    CAST(L.Muistio AS nvarchar(255)) AS [Muistio],
    CAST(COALESCE(L.Duration, 0) AS float) AS [Duration],
    CAST(COALESCE(L.ScheduleQuantity, 0) * COALESCE(L.WorkingConsumption, 0) AS float) AS [TotalHours]
FROM LitteraRivi L
    LEFT JOIN (SELECT C.ProjektiLitteraNimikkeisto_ID, C.Littera,
             SUM(CASE WHEN C.MRPanos_ID IS NULL THEN COALESCE(SQ.Maara, 0) ELSE 0 END) AS ComponentQuantity,
             SUM(CASE WHEN C.MRPanos_ID IS NOT NULL THEN COALESCE(SQ.Maara, 0) * RU.ResUnit ELSE 0 END) AS ResourceQuantity,
             SUM(CASE WHEN C.MRPanos_ID IS NULL THEN COALESCE(SQ.Maara, 0) * COALESCE(U.UnitPriceIncSoc, 0) ELSE COALESCE(SQ.Maara, 0) * RU.ResUnit * RU.ResPriceIncSoc END) AS TotalPrice,
             SUM(CASE WHEN C.MRPanos_ID IS NULL THEN COALESCE(SQ.Maara, 0) * COALESCE(U.UnitHours, 0) ELSE COALESCE(SQ.Maara, 0) * RU.ResUnit * RU.ResLabor END) AS TotalHours
      FROM LitteraConnect C
           LEFT JOIN (SELECT MaaraRivi_ID, Sijainti_Tunnus, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID, Sijainti_Tunnus) SQ ON SQ.MaaraRivi_ID = C.MaaraRivi_ID AND SQ.Sijainti_Tunnus = C.Sijainti_Tunnus
           LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = C.MaaraRivi_ID
           LEFT JOIN (SELECT R.ID, COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) AS ResUnit, COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1) AS ResPriceIncSoc, (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END) AS ResLabor FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus) RU ON RU.ID = C.MRPanos_ID
      WHERE C.Summa <> 0 AND C.MaaraRivi_ID IS NOT NULL
      GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera) LS ON LS.ProjektiLitteraNimikkeisto_ID = L.ProjektiLitteraNimikkeisto_ID AND LS.Littera = L.Tunnus
GO

-- Letter connections of components with their schedule.
IF OBJECT_ID(N'dbo.QScheduleCostItem', N'V') IS NOT NULL DROP VIEW [dbo].[QScheduleCostItem]
GO
CREATE VIEW [dbo].[QScheduleCostItem]
AS
SELECT
    CAST(COALESCE(SQ.Maara, 0) AS float) AS [Quantity],
    CAST(COALESCE(C.Sijainti_Tunnus, N'') AS nvarchar(255)) AS [LocationCode],
    CAST(T.Tunnus AS nvarchar(255)) AS [SpaceCode],
    CAST(B.RTKoodi AS nvarchar(255)) AS [BuildingElement],
    CAST(COALESCE(A.Tunnus, N'') AS nvarchar(255)) AS [CalculationCode],
    CAST(COALESCE(M.ID, 0) AS int) AS [Component_ID],
    CAST(M.Koodi AS nvarchar(255)) AS [ComponentCode],
    CAST(M.Selite AS nvarchar(255)) AS [ComponentName],
    CAST(M.Yksikko AS nvarchar(255)) AS [ComponentUnit],
    CAST(COALESCE(C.Summa, 0) AS smallint) AS [SumQuantity],
    CAST(C.StartDate AS datetime) AS [StartDate],
    CAST(C.EndDate AS datetime) AS [EndDate],
    CAST(COALESCE(C.ScheduleQuantity, 0) AS float) AS [ScheduleQuantity],
    CAST(C.CreateTime AS datetime) AS [CreateTime],
    CAST(COALESCE(C.UserName, N'') AS nvarchar(255)) AS [UserName],
    CAST(COALESCE(C.Littera, N'') AS nvarchar(255)) AS [LetterCode],
    CAST(COALESCE(C.ProjektiLitteraNimikkeisto_ID, 0) AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(U.UnitHours AS float) AS [HoursPerUnit],
    CAST(C.LitteraConnect_ID AS uniqueidentifier) AS [LetterConnect_ID],
    CAST(U.UnitPrice AS float) AS [CostPerUnit]
FROM LitteraConnect C
    INNER JOIN MaaraRivi M ON C.MaaraRivi_ID = M.ID
    INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID
    LEFT JOIN (SELECT MaaraRivi_ID, Sijainti_Tunnus, SUM(Maara) AS Maara FROM MRSijainti GROUP BY MaaraRivi_ID, Sijainti_Tunnus) SQ ON SQ.MaaraRivi_ID = M.ID AND SQ.Sijainti_Tunnus = C.Sijainti_Tunnus
    LEFT JOIN (SELECT R.MaaraRivi_ID, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1)) AS UnitPrice, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS UnitPriceIncSoc, SUM(COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * (CASE WHEN K.TyoKasittely = -1 THEN 1 ELSE 0 END)) AS UnitHours
      FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M2 ON R.MaaraRivi_ID = M2.ID INNER JOIN Alakohde A2 ON M2.Alakohde_ID = A2.ID
        LEFT JOIN KustannusLaji K ON K.Projekti_ID = A2.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
      GROUP BY R.MaaraRivi_ID) U ON U.MaaraRivi_ID = M.ID
    LEFT JOIN Rakenne B ON C.Rakenne_ID = B.Rakenne_ID
    LEFT JOIN Tila T ON C.Tila_ID = T.Tila_ID
WHERE C.MRPanos_ID IS NULL
GO

-- Costs and hours of a letter's resource connections (ConnectType 4) by cost class, as BudgetQuery counts them.
IF OBJECT_ID(N'dbo.QBudgetLetterByCostClass', N'V') IS NOT NULL DROP VIEW [dbo].[QBudgetLetterByCostClass]
GO
CREATE VIEW [dbo].[QBudgetLetterByCostClass]
AS
SELECT
    CAST(COALESCE(C.ProjektiLitteraNimikkeisto_ID, 0) AS int) AS [ProjektiLitteraNimikkeisto_ID],
    CAST(COALESCE(C.Littera, N'') AS nvarchar(255)) AS [Code],
    CAST(COALESCE(R.KustannusLaji_Tunnus, N'') AS nvarchar(255)) AS [CostClassCode],
    CAST(SUM(S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) * COALESCE(R.Hinta, 0) * (1 - COALESCE(R.AlePros, 0) / 100) * COALESCE(R.Kerroin, 1) * (CASE WHEN K.TyoKasittely = -1 THEN 1 + COALESCE(K.SosiaaliKuluPros, 0) / 100 ELSE 1 END) * COALESCE(K.Kerroin, 1)) AS float) AS [KuaTotalPrice],
    CAST(SUM(CASE WHEN K.TyoKasittely <> 0 THEN S.Maara * COALESCE(R.Menekki, 0) * (1 + COALESCE(R.HukkaPros, 0) / 100) ELSE 0 END) AS float) AS [KuaTotalHours]
FROM LitteraConnect C
     INNER JOIN MaaraRivinPanokset R ON R.ID = C.MRPanos_ID AND R.MaaraRivi_ID = C.MaaraRivi_ID
     INNER JOIN (MRSijainti S LEFT JOIN RaErittely RAE ON S.RaErittely_ID = RAE.RaErittely_ID) ON S.MaaraRivi_ID = C.MaaraRivi_ID AND S.Sijainti_Tunnus = C.Sijainti_Tunnus
          AND COALESCE(S.Tila_ID, 0) = COALESCE(C.Tila_ID, 0) AND COALESCE(RAE.Rakenne_ID, 0) = COALESCE(C.Rakenne_ID, 0)
     INNER JOIN MaaraRivi M ON M.ID = C.MaaraRivi_ID INNER JOIN Alakohde A ON A.ID = M.Alakohde_ID
     LEFT JOIN KustannusLaji K ON K.Projekti_ID = A.Projekti_ID AND K.Tunnus = R.KustannusLaji_Tunnus
WHERE C.ConnectType = 4
GROUP BY C.ProjektiLitteraNimikkeisto_ID, C.Littera, COALESCE(R.KustannusLaji_Tunnus, N'')
GO

-- ---------------------------------------------------------------------------------------------
-- Functions and procedures that the code calls (function imports of the three models and raw SQL).
-- Rights levels: 0 none, 1 read, 2 write (3 = owner of the project group). @LoginWhere is the list of
-- the user's and the user's groups' IDs (YleSAKayttajat_ID), separated by commas, as the admin site uses it.
-- ---------------------------------------------------------------------------------------------
IF OBJECT_ID(N'dbo.fnscProjectRights') IS NOT NULL DROP FUNCTION [dbo].[fnscProjectRights]
GO
CREATE FUNCTION [dbo].[fnscProjectRights] (@ProjectID int, @LoginWhere nvarchar(max), @IsGalteDoristrator int)
RETURNS int
AS
BEGIN
    DECLARE @Users nvarchar(max)
    DECLARE @Level int
    IF COALESCE(@IsGalteDoristrator, 0) <> 0
        RETURN 2
    SET @Users = N',' + REPLACE(REPLACE(COALESCE(@LoginWhere, N''), N' ', N''), N'''', N'') + N','
    IF EXISTS (SELECT * FROM ProjektiSuojaus S
               WHERE S.Projekti_ID = @ProjectID
                 AND CHARINDEX(N',' + CAST(S.YleSAKayttajat_ID AS nvarchar(255)) + N',', @Users) > 0)
        SELECT @Level = MAX(CASE WHEN S.MuutosOikeus <> 0 THEN 2 WHEN S.KatseluOikeus <> 0 THEN 1 ELSE 0 END)
        FROM ProjektiSuojaus S
        WHERE S.Projekti_ID = @ProjectID
          AND CHARINDEX(N',' + CAST(S.YleSAKayttajat_ID AS nvarchar(255)) + N',', @Users) > 0
    ELSE IF EXISTS (SELECT * FROM Projekti P WHERE P.ID = @ProjectID AND P.YleProjektiRyhma_ID IS NULL)
        SET @Level = 2
    ELSE
        SELECT @Level = MAX(G.OikeusTaso)
        FROM YleSAKayttajatProjektiRyhma G INNER JOIN Projekti P ON G.YleProjektiRyhma_ID = P.YleProjektiRyhma_ID
        WHERE P.ID = @ProjectID
          AND CHARINDEX(N',' + CAST(G.YleSAKayttajat_ID AS nvarchar(255)) + N',', @Users) > 0
    RETURN COALESCE(@Level, 0)
END
GO

-- Projects of a program type (Projekti.OhjelmaTyyppi bit flags: 4 Production, 8 QBrowser) that the user may use.
IF OBJECT_ID(N'dbo.fntbProjectWithUserByProgramType') IS NOT NULL DROP FUNCTION [dbo].[fntbProjectWithUserByProgramType]
GO
CREATE FUNCTION [dbo].[fntbProjectWithUserByProgramType] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint, @ProgramType int)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM Projekti P
    WHERE (P.OhjelmaTyyppi & @ProgramType) <> 0
      AND dbo.fnscProjectRights(P.ID, @LoginWhere, @IsGalteDoristrator) >= @ProjectRightLevel
GO

IF OBJECT_ID(N'dbo.fntbProjectWithUserAndID') IS NOT NULL DROP FUNCTION [dbo].[fntbProjectWithUserAndID]
GO
CREATE FUNCTION [dbo].[fntbProjectWithUserAndID] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint, @ProjectID int)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM Projekti P
    WHERE P.ID = @ProjectID
      AND dbo.fnscProjectRights(P.ID, @LoginWhere, @IsGalteDoristrator) >= @ProjectRightLevel
GO

-- QB projects that are not marked finished (Asiakaskentta enuAKPROJQBrowserFinished).
IF OBJECT_ID(N'dbo.fntbQBrowserProjects') IS NOT NULL DROP FUNCTION [dbo].[fntbQBrowserProjects]
GO
CREATE FUNCTION [dbo].[fntbQBrowserProjects] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM dbo.fntbProjectWithUserByProgramType(@ProjectRightLevel, @LoginWhere, @IsGalteDoristrator, 8) P
    WHERE NOT EXISTS (SELECT * FROM Asiakaskentta A
                      WHERE A.Projekti_ID = P.ID AND A.Tunnus = N'enuAKPROJQBrowserFinished' AND COALESCE(A.ArvoN, 0) <> 0)
GO

IF OBJECT_ID(N'dbo.fntbQBrowserFinishedProjects') IS NOT NULL DROP FUNCTION [dbo].[fntbQBrowserFinishedProjects]
GO
CREATE FUNCTION [dbo].[fntbQBrowserFinishedProjects] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID,
           (SELECT MAX(O.ArvoS) FROM Asiakaskentta O WHERE O.Projekti_ID = P.ID AND O.Tunnus = N'enuAKPROJQBrowserOwner') AS ProjectOwner
    FROM dbo.fntbProjectWithUserByProgramType(@ProjectRightLevel, @LoginWhere, @IsGalteDoristrator, 8) P
    WHERE EXISTS (SELECT * FROM Asiakaskentta A
                  WHERE A.Projekti_ID = P.ID AND A.Tunnus = N'enuAKPROJQBrowserFinished' AND COALESCE(A.ArvoN, 0) <> 0)
GO

-- Recently opened projects: the user's ProjectUserSettings rows under the given key.
IF OBJECT_ID(N'dbo.fntbRecentProjectWithUserByProgramType') IS NOT NULL DROP FUNCTION [dbo].[fntbRecentProjectWithUserByProgramType]
GO
CREATE FUNCTION [dbo].[fntbRecentProjectWithUserByProgramType] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint, @SettingsKey nvarchar(255), @UserID nvarchar(255), @ProgramType int)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM dbo.fntbProjectWithUserByProgramType(@ProjectRightLevel, @LoginWhere, @IsGalteDoristrator, @ProgramType) P
    WHERE EXISTS (SELECT * FROM ProjectUserSettings S
                  WHERE S.Projekti_ID = P.ID AND S.SettingKey = @SettingsKey AND S.UserID = @UserID)
GO

IF OBJECT_ID(N'dbo.fntbQBrowserRecentProjects') IS NOT NULL DROP FUNCTION [dbo].[fntbQBrowserRecentProjects]
GO
CREATE FUNCTION [dbo].[fntbQBrowserRecentProjects] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint, @SettingsKey nvarchar(255), @UserID nvarchar(255))
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM dbo.fntbRecentProjectWithUserByProgramType(@ProjectRightLevel, @LoginWhere, @IsGalteDoristrator, @SettingsKey, @UserID, 8) P
GO

-- Projects of a program type that use the given library (YleNimikkeisto_ID) and hold a letter library of the given
-- type; the project @ProjectID itself is left out.
IF OBJECT_ID(N'dbo.fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType') IS NOT NULL DROP FUNCTION [dbo].[fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType]
GO
CREATE FUNCTION [dbo].[fntbProjectWithUserByProgramTypeAndLibraryIDAndLetterLibraryType] (@ProjectRightLevel int, @LoginWhere nvarchar(max), @IsGalteDoristrator smallint, @ProgramType int, @YleLibrary_ID nvarchar(255), @LetterLibraryType int, @ProjectID int)
RETURNS TABLE
AS
RETURN
    SELECT P.ID, P.Versio, P.Nimi, P.Projektitunnus, P.PerustamisPaiva, P.YleProjektiRyhma_ID, P.YleNimikkeisto_ID
    FROM dbo.fntbProjectWithUserByProgramType(@ProjectRightLevel, @LoginWhere, @IsGalteDoristrator, @ProgramType) P
    WHERE P.ID <> @ProjectID
      AND P.YleNimikkeisto_ID = @YleLibrary_ID
      AND EXISTS (SELECT * FROM ProjektiLitteraNimikkeisto L WHERE L.Projekti_ID = P.ID AND L.NimikkeistoTyyppi = @LetterLibraryType)
GO

-- Location codes of a project's building elements and components.
IF OBJECT_ID(N'dbo.fntbBuildingElementSpaceCodes') IS NOT NULL DROP FUNCTION [dbo].[fntbBuildingElementSpaceCodes]
GO
CREATE FUNCTION [dbo].[fntbBuildingElementSpaceCodes] (@Project_ID int)
RETURNS TABLE
AS
RETURN
    SELECT DISTINCT Q.Rakenne_ID, Q.Sijainti_Tunnus, COALESCE(Q.Ryhma, N'') AS Tila
    FROM RASijainti Q INNER JOIN Rakenne R ON Q.Rakenne_ID = R.Rakenne_ID INNER JOIN Alakohde A ON R.Alakohde_ID = A.ID
    WHERE A.Projekti_ID = @Project_ID
GO

IF OBJECT_ID(N'dbo.fntbComponentSpaceCodes') IS NOT NULL DROP FUNCTION [dbo].[fntbComponentSpaceCodes]
GO
CREATE FUNCTION [dbo].[fntbComponentSpaceCodes] (@Project_ID int)
RETURNS TABLE
AS
RETURN
    SELECT DISTINCT S.MaaraRivi_ID AS Maararivi_ID, E.Rakenne_ID, S.Sijainti_Tunnus, COALESCE(S.Tila_Tunnus, N'') AS Tila
    FROM MRSijainti S INNER JOIN MaaraRivi M ON S.MaaraRivi_ID = M.ID INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID
         LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
    WHERE A.Projekti_ID = @Project_ID
GO

-- Letter connections of a project with their letter library type and schedule (production data).
IF OBJECT_ID(N'dbo.fntbBuildingElementProductionData') IS NOT NULL DROP FUNCTION [dbo].[fntbBuildingElementProductionData]
GO
CREATE FUNCTION [dbo].[fntbBuildingElementProductionData] (@Project_ID int)
RETURNS TABLE
AS
RETURN
    SELECT N.NimikkeistoTyyppi, L.Tunnus, COALESCE(L.Selite, N'') AS Selite, C.Rakenne_ID, C.StartDate, C.EndDate, C.Sijainti_Tunnus, C.ConnectType
    FROM LitteraConnect C
         INNER JOIN ProjektiLitteraNimikkeisto N ON C.ProjektiLitteraNimikkeisto_ID = N.ProjektiLitteraNimikkeisto_ID
         INNER JOIN LitteraRivi L ON L.ProjektiLitteraNimikkeisto_ID = C.ProjektiLitteraNimikkeisto_ID AND L.Tunnus = C.Littera
    WHERE N.Projekti_ID = @Project_ID AND C.Rakenne_ID IS NOT NULL AND C.MaaraRivi_ID IS NULL
GO

IF OBJECT_ID(N'dbo.fntbComponentProductionData') IS NOT NULL DROP FUNCTION [dbo].[fntbComponentProductionData]
GO
CREATE FUNCTION [dbo].[fntbComponentProductionData] (@Project_ID int)
RETURNS TABLE
AS
RETURN
    SELECT N.NimikkeistoTyyppi, L.Tunnus, COALESCE(L.Selite, N'') AS Selite, C.Rakenne_ID, C.MaaraRivi_ID AS Maararivi_ID, C.Sijainti_Tunnus, C.StartDate, C.EndDate, C.ConnectType
    FROM LitteraConnect C
         INNER JOIN ProjektiLitteraNimikkeisto N ON C.ProjektiLitteraNimikkeisto_ID = N.ProjektiLitteraNimikkeisto_ID
         INNER JOIN LitteraRivi L ON L.ProjektiLitteraNimikkeisto_ID = C.ProjektiLitteraNimikkeisto_ID AND L.Tunnus = C.Littera
    WHERE N.Projekti_ID = @Project_ID AND C.MaaraRivi_ID IS NOT NULL AND C.MRPanos_ID IS NULL
GO

IF OBJECT_ID(N'dbo.fntbResourceProductionData') IS NOT NULL DROP FUNCTION [dbo].[fntbResourceProductionData]
GO
CREATE FUNCTION [dbo].[fntbResourceProductionData] (@Project_ID int)
RETURNS TABLE
AS
RETURN
    SELECT N.NimikkeistoTyyppi, L.Tunnus, COALESCE(L.Selite, N'') AS Selite, C.Rakenne_ID, C.MaaraRivi_ID AS Maararivi_ID, C.Sijainti_Tunnus, C.MRPanos_ID, C.StartDate, C.EndDate, C.ConnectType
    FROM LitteraConnect C
         INNER JOIN ProjektiLitteraNimikkeisto N ON C.ProjektiLitteraNimikkeisto_ID = N.ProjektiLitteraNimikkeisto_ID
         INNER JOIN LitteraRivi L ON L.ProjektiLitteraNimikkeisto_ID = C.ProjektiLitteraNimikkeisto_ID AND L.Tunnus = C.Littera
    WHERE N.Projekti_ID = @Project_ID AND C.MRPanos_ID IS NOT NULL
GO

-- Resources of a project's components with the budget and procurement letters they are connected to.
IF OBJECT_ID(N'dbo.fntbGenericTaskAssignment') IS NOT NULL DROP FUNCTION [dbo].[fntbGenericTaskAssignment]
GO
CREATE FUNCTION [dbo].[fntbGenericTaskAssignment] (@BudgetLetterLibraryID int, @ProcurementLetterLibraryID int, @ProjectID int)
RETURNS TABLE
AS
RETURN
    SELECT BL.Tunnus AS BudgetLetterCode, BL.Selite AS BudgetLetterName,
           PL.Tunnus AS ProcurementLetterCode, PL.Selite AS ProcurementLetterName, PL.StartDate AS ProcurementStartDate, PL.EndDate AS ProcurementEndDate, PL.DetailLevel,
           P.ID AS ProjectID, A.ID AS CalculationID, A.Tunnus AS CalculationCode, COALESCE(M.Koodi, N'') AS ComponentCode, M.Selite AS ComponentName,
           S.Maara AS ComponentQuantity, M.Yksikko AS ComponentUnit, R.KustannusLaji_Tunnus AS CostGroupCode, R.YlePanosAlaRyhma_Tunnus AS ResourceGroupCode,
           R.RowCode AS ResourceNumber, R.Nimi1 AS ResourceName, R.Menekki AS ResourceFactor, R.HukkaPros AS ResourceWastePercentage,
           R.MyyntiYksikko AS ResourceUnitCode, R.Hinta AS ResourcePricePerUnit, R.AlePros AS ResourceDiscountPercentage, R.ValuuttaTunnus AS ResourceCurrency,
           R.Ryhma AS GroupCode, M.ID AS ComponentID, R.ID AS ResourceID, S.Maara * R.Menekki * (1 + COALESCE(R.HukkaPros, 0) / 100) AS ResourceQuantity,
           P.Projektitunnus AS ProjectNumber, P.Versio AS ProjectVersion, S.Sijainti_Tunnus AS LocationCode, E.Rakenne_ID AS BuildingElementID, S.Tila_ID AS SpaceID
    FROM Projekti P
         INNER JOIN Alakohde A ON A.Projekti_ID = P.ID
         INNER JOIN MaaraRivi M ON M.Alakohde_ID = A.ID
         INNER JOIN MRSijainti S ON S.MaaraRivi_ID = M.ID
         LEFT JOIN RaErittely E ON S.RaErittely_ID = E.RaErittely_ID
         LEFT JOIN MaaraRivinPanokset R ON R.MaaraRivi_ID = M.ID
         LEFT JOIN LitteraConnect BC ON BC.ProjektiLitteraNimikkeisto_ID = @BudgetLetterLibraryID AND BC.MaaraRivi_ID = M.ID AND BC.Sijainti_Tunnus = S.Sijainti_Tunnus
         LEFT JOIN LitteraRivi BL ON BL.ProjektiLitteraNimikkeisto_ID = BC.ProjektiLitteraNimikkeisto_ID AND BL.Tunnus = BC.Littera
         LEFT JOIN LitteraConnect PC ON PC.ProjektiLitteraNimikkeisto_ID = @ProcurementLetterLibraryID AND PC.MaaraRivi_ID = M.ID AND PC.Sijainti_Tunnus = S.Sijainti_Tunnus
         LEFT JOIN LitteraRivi PL ON PL.ProjektiLitteraNimikkeisto_ID = PC.ProjektiLitteraNimikkeisto_ID AND PL.Tunnus = PC.Littera
    WHERE P.ID = @ProjectID
GO

-- Units used in a project's components and resources.
IF OBJECT_ID(N'dbo.SPGetProjectUnits') IS NOT NULL DROP PROCEDURE [dbo].[SPGetProjectUnits]
GO
CREATE PROCEDURE [dbo].[SPGetProjectUnits] @PID int
AS
BEGIN
    SET NOCOUNT ON
    SELECT U.Unit AS UnitCode FROM (
        SELECT M.Yksikko AS Unit FROM MaaraRivi M INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID WHERE A.Projekti_ID = @PID
        UNION
        SELECT R.MyyntiYksikko FROM MaaraRivinPanokset R INNER JOIN MaaraRivi M ON R.MaaraRivi_ID = M.ID INNER JOIN Alakohde A ON M.Alakohde_ID = A.ID WHERE A.Projekti_ID = @PID
    ) U
    WHERE U.Unit IS NOT NULL AND U.Unit <> N''
    ORDER BY U.Unit
END
GO

-- Writes one customer field (Asiakaskentta) of a project or calculation: updates the row of that key, or adds it.
-- Returns the row's ID.
IF OBJECT_ID(N'dbo.spAsiakaskentta_InsertAll') IS NOT NULL DROP PROCEDURE [dbo].[spAsiakaskentta_InsertAll]
GO
CREATE PROCEDURE [dbo].[spAsiakaskentta_InsertAll] @Projekti_ID int, @Alakohde_ID int, @Tunnus nvarchar(255), @Tyyppi int, @ArvoS nvarchar(255), @ArvoN float, @ArvoD datetime
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @ID int
    SELECT @ID = Asiakaskentta_ID FROM Asiakaskentta
    WHERE Tunnus = @Tunnus AND COALESCE(Projekti_ID, 0) = COALESCE(@Projekti_ID, 0) AND COALESCE(Alakohde_ID, 0) = COALESCE(@Alakohde_ID, 0)
    IF @ID IS NULL
    BEGIN
        INSERT INTO Asiakaskentta (Tunnus, Projekti_ID, Alakohde_ID, Tyyppi, ArvoS, ArvoN, ArvoD)
        VALUES (@Tunnus, @Projekti_ID, @Alakohde_ID, @Tyyppi, @ArvoS, @ArvoN, @ArvoD)
        SET @ID = SCOPE_IDENTITY()
    END
    ELSE
        UPDATE Asiakaskentta SET Tyyppi = @Tyyppi, ArvoS = @ArvoS, ArvoN = @ArvoN, ArvoD = @ArvoD WHERE Asiakaskentta_ID = @ID
    SELECT @ID AS Asiakaskentta_ID
END
GO

-- Marks a user active in a program: adds the access log row on first access, else updates the last access.
IF OBJECT_ID(N'dbo.spProgramAccessLog_InsertOrUpdate') IS NOT NULL DROP PROCEDURE [dbo].[spProgramAccessLog_InsertOrUpdate]
GO
CREATE PROCEDURE [dbo].[spProgramAccessLog_InsertOrUpdate] @ProgramCode nvarchar(255), @UserID nvarchar(255), @UserType smallint
AS
BEGIN
    IF EXISTS (SELECT * FROM ProgramAccessLog WHERE ProgramCode = @ProgramCode AND UserID = @UserID AND UserType = @UserType)
        UPDATE ProgramAccessLog SET LastAccessDate = GETDATE(), Active = 1
        WHERE ProgramCode = @ProgramCode AND UserID = @UserID AND UserType = @UserType
    ELSE
        INSERT INTO ProgramAccessLog (ProgramCode, UserID, UserType, FirstAccessDate, LastAccessDate, Active)
        VALUES (@ProgramCode, @UserID, @UserType, GETDATE(), GETDATE(), 1)
END
GO

IF OBJECT_ID(N'dbo.DeleteProjectTemporaryUsers') IS NOT NULL DROP PROCEDURE [dbo].[DeleteProjectTemporaryUsers]
GO
CREATE PROCEDURE [dbo].[DeleteProjectTemporaryUsers] @ProjectID int, @ProgramCode nvarchar(255)
AS
BEGIN
    DELETE FROM ProjectTemporaryUsers WHERE Project_ID = @ProjectID AND ProgramCode = @ProgramCode
END
GO

-- ---------------------------------------------------------------------------------------------
-- Start rows: the database version the code requires (034 QBWebAppBus: Yleinen >= 400900) and the
-- settings defaults 034 TCMDBSettings reads.
-- ---------------------------------------------------------------------------------------------
IF NOT EXISTS (SELECT * FROM YleVersio)
    INSERT INTO YleVersio (Yleinen) VALUES (400900)
GO

IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'All_Programs' AND TCMKey = N'HankekohtainenSuojaus')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'All_Programs', N'HankekohtainenSuojaus', NULL, 0)
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'All_Programs' AND TCMKey = N'V10EmployerExpenseCostGroupCode')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'All_Programs', N'V10EmployerExpenseCostGroupCode', NULL, 0)
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'All_Programs' AND TCMKey = N'EmployerExpenseCostHeaderText')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'All_Programs', N'EmployerExpenseCostHeaderText', N'Sos.kulut', NULL)
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'All_Programs' AND TCMKey = N'DBMasterUser')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'All_Programs', N'DBMasterUser', N'GalteDor', NULL)
-- No master user password saved yet: an empty one in the form the admin site stores it (029 ciSettings, clsSBCrypt),
-- so that a sysadmin's first login is sent to the master account page, where the password is saved.
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'All_Programs' AND TCMKey = N'DBMasterUserAccess')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'All_Programs', N'DBMasterUserAccess', N'32260980960570590480080980280760590280960380580590280960480380560770060', NULL)
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'TCM Production' AND TCMKey = N'ChangeTitleComponents')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'TCM Production', N'ChangeTitleComponents', NULL, 0)
IF NOT EXISTS (SELECT * FROM YleSettings WHERE TCMSection = N'TCM Production' AND TCMKey = N'PublishToCCWithAddRights')
    INSERT INTO YleSettings (TCMSection, TCMKey, StringValue, NumberValue) VALUES (N'TCM Production', N'PublishToCCWithAddRights', NULL, 0)
GO
