-- Schema of the plant, notes, users and rights, and TMS settings (004 EF4 entities and raw SQL of UserManager).
-- T-SQL for SQL Server; stubs/SqlServer builds a database from db/*.sql (in name order) when its file is absent.
GO
CREATE TABLE [dbo].[T_Entreprise] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_T_Entreprise] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_Serveur] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    [BinDir] nvarchar(255) NOT NULL,
    [Position] int NOT NULL,
    [IDEntreprise] int NOT NULL,
    CONSTRAINT [PK_T_Serveur] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_Atelier] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    [Position] int NOT NULL,
    [IDServeur] int NOT NULL,
    CONSTRAINT [PK_T_Atelier] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_GroupePerso] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    [IDEntreprise] int NOT NULL,
    CONSTRAINT [PK_T_GroupePerso] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_Machine] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    [Position] int NOT NULL,
    [IDAtelier] int NULL,
    [IDServeur] int NULL,
    [IDGroupePerso] int NULL,
    CONSTRAINT [PK_T_Machine] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_Type] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Code] nvarchar(255) NOT NULL,
    [KeyCode] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    CONSTRAINT [PK_T_Type] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_User] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Utilisateur] nvarchar(255) NOT NULL,
    [Password] nvarchar(50) NOT NULL,
    [Droit] int NOT NULL,
    [GUID] uniqueidentifier NULL,
    [Active] bit NOT NULL DEFAULT ((1)),
    CONSTRAINT [PK_T_User] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_Note] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Titre] nvarchar(255) NOT NULL,
    [Note] nvarchar(max) NOT NULL,
    [DateCreation] datetime NOT NULL,
    [TypeAlarme] int NOT NULL,
    [NivImportance] int NOT NULL,
    [TypeEnvoi] int NOT NULL,
    [Destination] nvarchar(max) NULL,
    [IsSend] bit NOT NULL,
    [IsAll] bit NOT NULL,
    [HeureAlarme] datetime NULL,
    [DateModification] datetime NULL,
    [IDType] int NULL,
    [IDCreateur] int NULL,
    [IDEntreprise] int NULL,
    [IDServeur] int NULL,
    [IDAtelier] int NULL,
    [IDMachine] int NULL,
    [IDGroupePerso] int NULL,
    CONSTRAINT [PK_T_Note] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[Note_Destinataire] (
    [IDNote] int NOT NULL,
    [IDDestinataire] int NOT NULL,
    [Quittance] datetime NULL,
    [Team] nvarchar(255) NOT NULL,
    [Comment] nvarchar(max) NULL,
    CONSTRAINT [PK_Note_Destinataire] PRIMARY KEY ([IDNote], [IDDestinataire], [Team])
)
GO

CREATE TABLE [dbo].[T_UserGroup] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Name] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NOT NULL,
    CONSTRAINT [PK_T_UserGroup] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_User_T_UserGroup] (
    [IDUserGroup] int NOT NULL,
    [IDUser] int NOT NULL,
    CONSTRAINT [PK_T_User_T_UserGroup] PRIMARY KEY ([IDUserGroup], [IDUser])
)
GO

CREATE TABLE [dbo].[T_UserGroupFeature] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [Feature] nvarchar(255) NOT NULL,
    [DependMachine] bit NOT NULL,
    CONSTRAINT [PK_T_UserGroupFeature] PRIMARY KEY ([ID])
)
GO

CREATE TABLE [dbo].[T_UserGroupFeatureRight] (
    [IDUserGroup] int NOT NULL,
    [IDUserGroupFeature] int NOT NULL,
    [Droit] int NOT NULL,
    [ConcernedMachines] nvarchar(max) NOT NULL,
    CONSTRAINT [PK_T_UserGroupFeatureRight] PRIMARY KEY ([IDUserGroup], [IDUserGroupFeature])
)
GO

CREATE TABLE [dbo].[TMSSettings] (
    [TMSSettingsID] int IDENTITY(1,1) NOT NULL,
    [MachineName] nvarchar(255) NOT NULL,
    [ToolNr] nvarchar(255) NOT NULL,
    [LastValuesUpdateDate] datetime NULL,
    [Value01] nvarchar(255) NULL,
    [Value02] nvarchar(255) NULL,
    [Value03] nvarchar(255) NULL,
    [Value04] nvarchar(255) NULL,
    [Value05] nvarchar(255) NULL,
    [Value06] nvarchar(255) NULL,
    [Value07] nvarchar(255) NULL,
    [Value08] nvarchar(255) NULL,
    [Value09] nvarchar(255) NULL,
    [Value10] nvarchar(255) NULL,
    [LastKitNameDetectionDate] datetime NULL,
    [KitNameDetected] nvarchar(255) NULL,
    [LastToolLifeUpdateDate] datetime NULL,
    [ToolLifeCounter] int NULL,
    [LastCycleUpdateDate] datetime NULL,
    [CycleCounter] int NULL,
    [LastArticleUpdateDate] datetime NULL,
    [ArticlePart01] nvarchar(255) NULL,
    [ArticlePart02] nvarchar(255) NULL,
    [ArticlePart03] nvarchar(255) NULL,
    [ArticlePart04] nvarchar(255) NULL,
    [ArticlePart05] nvarchar(255) NULL,
    [ArticlePart06] nvarchar(255) NULL,
    [ArticlePart07] nvarchar(255) NULL,
    [ArticlePart08] nvarchar(255) NULL,
    [ArticlePart09] nvarchar(255) NULL,
    [ArticlePart10] nvarchar(255) NULL,
    CONSTRAINT [PK_TMSSettings] PRIMARY KEY ([TMSSettingsID])
)
GO

CREATE TABLE [dbo].[TMSSettings_History] (
    [MachineName] nvarchar(255) NOT NULL,
    [ToolNr] nvarchar(255) NOT NULL,
    [LastValuesUpdateDate] datetime NULL,
    [Value01] nvarchar(255) NULL,
    [Value02] nvarchar(255) NULL,
    [Value03] nvarchar(255) NULL,
    [Value04] nvarchar(255) NULL,
    [Value05] nvarchar(255) NULL,
    [Value06] nvarchar(255) NULL,
    [Value07] nvarchar(255) NULL,
    [Value08] nvarchar(255) NULL,
    [Value09] nvarchar(255) NULL,
    [Value10] nvarchar(255) NULL,
    [LastKitNameDetectionDate] datetime NULL,
    [KitNameDetected] nvarchar(255) NULL,
    [LastToolLifeUpdateDate] datetime NULL,
    [ToolLifeCounter] int NULL,
    [LastCycleUpdateDate] datetime NULL,
    [CycleCounter] int NULL,
    [KitName] nvarchar(255) NULL,
    [ToolFailure] int NOT NULL,
    [RequestUser] nvarchar(255) NULL,
    [RequestTeam] int NULL,
    [RequestDate] datetime NOT NULL,
    [ProcessingUser] nvarchar(255) NULL,
    [ProcesingTeam] int NULL,
    [ProcessingDate] datetime NULL,
    [DataTool01] nvarchar(255) NULL,
    [DataTool02] nvarchar(255) NULL,
    [DataTool03] nvarchar(255) NULL,
    [DataTool04] nvarchar(255) NULL,
    [DataTool05] nvarchar(255) NULL,
    [DataTool06] nvarchar(255) NULL,
    [DataTool07] nvarchar(255) NULL,
    [DataTool08] nvarchar(255) NULL,
    [DataTool09] nvarchar(255) NULL,
    [DataTool10] nvarchar(255) NULL,
    [DataTool11] nvarchar(255) NULL,
    [DataTool12] nvarchar(255) NULL,
    [DataTool13] nvarchar(255) NULL,
    [DataTool14] nvarchar(255) NULL,
    [DataTool15] nvarchar(255) NULL,
    [DataTool16] nvarchar(255) NULL,
    [DataTool17] nvarchar(255) NULL,
    [DataTool18] nvarchar(255) NULL,
    [DataTool19] nvarchar(255) NULL,
    [DataTool20] nvarchar(255) NULL,
    [LastArticleUpdateDate] datetime NULL,
    [ArticlePart01] nvarchar(255) NULL,
    [ArticlePart02] nvarchar(255) NULL,
    [ArticlePart03] nvarchar(255) NULL,
    [ArticlePart04] nvarchar(255) NULL,
    [ArticlePart05] nvarchar(255) NULL,
    [ArticlePart06] nvarchar(255) NULL,
    [ArticlePart07] nvarchar(255) NULL,
    [ArticlePart08] nvarchar(255) NULL,
    [ArticlePart09] nvarchar(255) NULL,
    [ArticlePart10] nvarchar(255) NULL,
    [TMSSettingsHistoryID] int IDENTITY(1,1) NOT NULL,
    CONSTRAINT [PK_TMSSettings_History] PRIMARY KEY ([TMSSettingsHistoryID])
)
GO
