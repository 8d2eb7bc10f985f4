-- Budget schema additions (part 035, BudgetQuery), T-SQL as SQL Server runs it; loaded after db/001_qb.sql.
-- The cost control tables that publishing a budget writes, the project-level cost control rights, and the
-- unique letter code per project letter library that the letter inserts and updates of BudgetService
-- report as a duplicate ID (SQL error 2601).
-- The script can run again: tables are created only where missing, the index is made again.

-- Cost control targets: one row per published budget letter and cost class.
IF OBJECT_ID(N'dbo.TarkkailuLittera', N'U') IS NULL
CREATE TABLE [dbo].[TarkkailuLittera] (
    [TarkkailuLittera_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL,
    [Littera] nvarchar(255) NOT NULL,
    [Selite] nvarchar(255) NULL,
    [Yksikko] nvarchar(255) NULL,
    [KustannusLaji_Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [TavoiteSumma] float NOT NULL DEFAULT 0,
    [TavoiteTunnit] float NOT NULL DEFAULT 0,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_TarkkailuLittera] PRIMARY KEY ([TarkkailuLittera_ID])
)
GO

-- Cost control forecasts, replaced from the budget when the user asks for it.
IF OBJECT_ID(N'dbo.TarkkailuEnnuste', N'U') IS NULL
CREATE TABLE [dbo].[TarkkailuEnnuste] (
    [TarkkailuEnnuste_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NOT NULL,
    [Littera] nvarchar(255) NOT NULL,
    [KustannusLaji_Tunnus] nvarchar(255) NOT NULL DEFAULT N'',
    [EnnusteSumma] float NOT NULL DEFAULT 0,
    [EnnusteTunnit] float NOT NULL DEFAULT 0,
    [CreateTime] datetime NULL,
    [UserName] nvarchar(255) NOT NULL DEFAULT N'',
    CONSTRAINT [PK_TarkkailuEnnuste] PRIMARY KEY ([TarkkailuEnnuste_ID])
)
GO

-- Project-level rights in cost control (the shape of spProjectLevelRightCC_InsertOrUpdate's result).
IF OBJECT_ID(N'dbo.ProjektiSuojausRaportointi', N'U') IS NULL
CREATE TABLE [dbo].[ProjektiSuojausRaportointi] (
    [ProjektiSuojausRaportointi_ID] int IDENTITY(1,1) NOT NULL,
    [Projekti_ID] int NULL,
    [YleSaKayttajatTavoite_ID] nvarchar(255) NOT NULL,
    [MuutosOikeus] smallint NOT NULL DEFAULT 0,
    [KatseluOikeus] smallint NOT NULL DEFAULT 0,
    CONSTRAINT [PK_ProjektiSuojausRaportointi] PRIMARY KEY ([ProjektiSuojausRaportointi_ID])
)
GO

-- A letter code once per project letter library.
DROP INDEX IF EXISTS [ProjektiIDTunnusLitteraNimikkeisto] ON [dbo].[LitteraRivi]
GO
CREATE UNIQUE INDEX [ProjektiIDTunnusLitteraNimikkeisto] ON [dbo].[LitteraRivi] ([Projekti_ID], [Tunnus], [ProjektiLitteraNimikkeisto_ID])
GO
