-- TMS (008 TmsnetPlugin): the kit tools table of TMSNET_DBEntities (EF6, TmsnetPlugin.TMSLiveTool) and sample rows
-- the machines would write: tool failures of the sample machines M01/M02 (TMSSettings_History: ToolFailure 1-999
-- open, 0 or >= 1000 treated), current tool settings (TMSSettings), kit tools, and the duplicate counters
-- (MACHINE_STATUS 'DOUBLON') read by the plugin's duplicate counter.
CREATE TABLE [dbo].[TMSLiveTool] (
    [ID] int IDENTITY(1,1) NOT NULL,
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
    CONSTRAINT [PK_TMSLiveTool] PRIMARY KEY ([ID])
)
GO
INSERT INTO [dbo].[TMSSettings_History] ([MachineName], [ToolNr], [KitName], [ToolFailure], [RequestUser], [RequestDate], [DataTool01], [DataTool15])
VALUES (N'M01', N'005', N'K-0001', 1, N'op1', GETDATE(), N'Atelier1', N'PL-100')
INSERT INTO [dbo].[TMSSettings_History] ([MachineName], [ToolNr], [KitName], [ToolFailure], [RequestUser], [RequestDate], [DataTool01], [DataTool15])
VALUES (N'M01', N'012', N'K-0002', 2, N'op1', GETDATE(), N'Atelier1', N'PL-100')
INSERT INTO [dbo].[TMSSettings_History] ([MachineName], [ToolNr], [KitName], [ToolFailure], [RequestUser], [RequestDate], [DataTool01], [DataTool15])
VALUES (N'M02', N'005', N'K-0001', 3, N'op2', GETDATE(), N'Atelier1', N'PL-200')
INSERT INTO [dbo].[TMSSettings_History] ([MachineName], [ToolNr], [KitName], [ToolFailure], [RequestUser], [RequestDate], [ProcessingUser], [ProcessingDate],
    [DataTool01], [DataTool03], [DataTool10], [DataTool11], [DataTool12], [DataTool13], [DataTool14])
VALUES (N'M02', N'007', N'K-0001', 1001, N'op2', '2026-01-05 08:00:00', N'chef', '2026-01-05 09:30:00', N'Atelier1', N'VQZ-C', N'7', N'120', N'0.03', N'R0.2', N'TAS3')
INSERT INTO [dbo].[TMSSettings_History] ([MachineName], [ToolNr], [KitName], [ToolFailure], [RequestUser], [RequestDate], [DataTool01], [DataTool15])
VALUES (N'M02', N'012', N'K-0003', 1, N'op2', GETDATE(), N'Atelier1', N'PL-100')
GO
INSERT INTO [dbo].[TMSSettings] ([MachineName], [ToolNr], [LastValuesUpdateDate], [Value01], [Value02], [KitNameDetected], [ToolLifeCounter], [CycleCounter])
VALUES (N'M01', N'005', GETDATE(), N'150.5', N'0.02', N'K-0001', 320, 41)
INSERT INTO [dbo].[TMSSettings] ([MachineName], [ToolNr], [LastValuesUpdateDate], [Value01], [Value02], [KitNameDetected], [ToolLifeCounter], [CycleCounter])
VALUES (N'M02', N'012', GETDATE(), N'98', N'0.01', N'K-0002', 75, 12)
GO
INSERT INTO [dbo].[TMSLiveTool] ([DataTool01], [DataTool02], [DataTool03], [DataTool04], [DataTool05], [DataTool06], [DataTool07], [DataTool10], [DataTool19])
VALUES (N'PL-100', N'0003', N'005', N'12', N'150.5', N'0.02', N'TAS1', N'VQZ-A', N'R0.8')
INSERT INTO [dbo].[TMSLiveTool] ([DataTool01], [DataTool02], [DataTool03], [DataTool04], [DataTool05], [DataTool06], [DataTool07], [DataTool10], [DataTool19])
VALUES (N'PL-100', N'0003', N'012', N'3', N'98', N'0.01', N'TAS2', N'VQZ-B', N'R0.4')
INSERT INTO [dbo].[TMSLiveTool] ([DataTool01], [DataTool02], [DataTool03], [DataTool04], [DataTool05], [DataTool06], [DataTool07], [DataTool10], [DataTool19])
VALUES (N'PL-100', N'0001', N'005', N'12', N'150.5', N'0.02', N'TAS1', N'VQZ-A', N'R0.8')
GO
INSERT INTO [dbo].[MACHINE_STATUS_VARIABLE] ([Variable]) VALUES ('DOUBLON')
INSERT INTO [dbo].[MACHINE_STATUS] ([MachineName], [Variable], [Value]) VALUES ('M01', 'DOUBLON', '2')
INSERT INTO [dbo].[MACHINE_STATUS] ([MachineName], [Variable], [Value]) VALUES ('M02', 'DOUBLON', '1')
GO
