-- Schema of the maintenance part (004 EF4 entities used by 007, and 007's EF6 model): tables, views and procedures.
-- Foreign key columns are named after the referenced key (EquipmentID, WorkOrderID, ...).
GO
CREATE TABLE [dbo].[InterventionRequest] (
    [InterventionRequestID] int IDENTITY(1,1) NOT NULL,
    [InterventionRequestName] nvarchar(255) NOT NULL,
    [InterventionRequestState] int NOT NULL,
    [Description] nvarchar(max) NULL,
    [RequestDate] datetime NOT NULL,
    [ValidationDate] datetime NULL,
    [CriticalityDate] datetime NULL,
    [RequestorID] int NOT NULL,
    [ResponsibleID] int NULL,
    [WorkOrderID] int NULL,
    CONSTRAINT [PK_InterventionRequest] PRIMARY KEY ([InterventionRequestID])
)
GO

CREATE TABLE [dbo].[MaintenanceCategory] (
    [MaintenanceCategoryID] int IDENTITY(1,1) NOT NULL,
    [MaintenanceCategoryIndex] nvarchar(255) NOT NULL,
    [MaintenanceCategoryName] nvarchar(255) NOT NULL,
    [Cause] int NULL,
    [Color] int NULL,
    [OperatorAccess] bit NOT NULL,
    [EquipmentGroupID] int NULL,
    [ParentMaintenanceCategoryID] int NULL,
    CONSTRAINT [PK_MaintenanceCategory] PRIMARY KEY ([MaintenanceCategoryID])
)
GO

CREATE TABLE [dbo].[Document_TableLink] (
    [DocumentID] int NOT NULL,
    [TableLinkID] int NOT NULL,
    [TableName] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_Document_TableLink] PRIMARY KEY ([DocumentID], [TableLinkID], [TableName]),
    CONSTRAINT [FK_Document_TableLink_Document] FOREIGN KEY ([DocumentID]) REFERENCES [dbo].[Document] ([DocumentID])
)
GO

CREATE TABLE [dbo].[DocumentType] (
    [DocumentTypeID] int IDENTITY(1,1) NOT NULL,
    [DocumentTypeName] nvarchar(255) NOT NULL,
    [Filter] nvarchar(max) NULL,
    [Picture] varbinary(max) NULL,
    CONSTRAINT [PK_DocumentType] PRIMARY KEY ([DocumentTypeID])
)
GO

CREATE TABLE [dbo].[Department] (
    [DepartmentID] int IDENTITY(1,1) NOT NULL,
    [DepartmentName] nvarchar(255) NULL,
    [Description] nvarchar(max) NOT NULL,
    CONSTRAINT [PK_Department] PRIMARY KEY ([DepartmentID])
)
GO

CREATE TABLE [dbo].[UserRole] (
    [UserRoleID] int IDENTITY(1,1) NOT NULL,
    [UserRoleName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [MessageSubscription] int NOT NULL,
    [MessageUserSpecific] bit NOT NULL,
    CONSTRAINT [PK_UserRole] PRIMARY KEY ([UserRoleID])
)
GO

CREATE TABLE [dbo].[Consumable] (
    [ConsumableID] int IDENTITY(1,1) NOT NULL,
    [ConsumableName] nvarchar(255) NULL,
    [Mark] nvarchar(255) NULL,
    [ConsumableType] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [UnitInStock] int NULL,
    [UnitWarningLevel] int NULL,
    [UnitAlarmLevel] int NULL,
    [ConsumableCategoryID] int NOT NULL,
    CONSTRAINT [PK_Consumable] PRIMARY KEY ([ConsumableID]),
    CONSTRAINT [FK_Consumable_ConsumableCategory] FOREIGN KEY ([ConsumableCategoryID]) REFERENCES [dbo].[ConsumableCategory] ([ConsumableCategoryID])
)
GO

CREATE TABLE [dbo].[Consumable_MaintenanceOperation] (
    [Con_MaiOpe_ID] int IDENTITY(1,1) NOT NULL,
    [Quantity] int NOT NULL,
    [ConsumableID] int NOT NULL,
    [MaintenanceOperationID] int NOT NULL,
    CONSTRAINT [PK_Consumable_MaintenanceOperation] PRIMARY KEY ([Con_MaiOpe_ID])
)
GO

CREATE TABLE [dbo].[Address] (
    [AddressID] int IDENTITY(1,1) NOT NULL,
    [Street] nvarchar(255) NULL,
    [ZipCode] nvarchar(20) NULL,
    [City] nvarchar(255) NULL,
    [Country] nvarchar(255) NULL,
    CONSTRAINT [PK_Address] PRIMARY KEY ([AddressID])
)
GO

CREATE TABLE [dbo].[WorkOrder] (
    [WorkOrderID] int IDENTITY(1,1) NOT NULL,
    [WorkOrderName] nvarchar(255) NOT NULL,
    [WorkOrderState] int NOT NULL,
    [Description] nvarchar(max) NULL,
    [MaintenanceType] int NOT NULL,
    [Priority] int NOT NULL,
    [Criticality] int NOT NULL,
    [AssignationDate] datetime NULL,
    [ExecutionDate] datetime NULL,
    [CloseDate] datetime NULL,
    [GenerationTag] datetime NOT NULL,
    [MaintenanceProcedureID] int NULL,
    [MaintenanceCategoryID] int NULL,
    [MaintenanceSubCategoryID] int NULL,
    [EquipmentID] int NULL,
    [UserID] int NULL,
    CONSTRAINT [PK_WorkOrder] PRIMARY KEY ([WorkOrderID])
)
GO

CREATE TABLE [dbo].[WorkTask] (
    [WorkTaskID] int IDENTITY(1,1) NOT NULL,
    [WorkTaskName] nvarchar(255) NOT NULL,
    [WorkTaskState] int NOT NULL,
    [Description] nvarchar(max) NULL,
    [Position] int NOT NULL,
    [ExecutionDate] datetime NOT NULL,
    [OnWorkDate] datetime NULL,
    [Duration] int NOT NULL,
    [NeedExtern] bit NOT NULL,
    [TimeUsed] int NOT NULL,
    [MaintenanceOperationID] int NOT NULL,
    [UserID] int NULL,
    [WorkOrderID] int NOT NULL,
    CONSTRAINT [PK_WorkTask] PRIMARY KEY ([WorkTaskID])
)
GO

CREATE TABLE [dbo].[User_UserRole] (
    [Use_UseRol_ID] int IDENTITY(1,1) NOT NULL,
    [SendSMS] bit NOT NULL,
    [SendMail] bit NOT NULL,
    [TreeNodeItemID] int NULL,
    [UserID] int NOT NULL,
    [UserRoleID] int NOT NULL,
    CONSTRAINT [PK_User_UserRole] PRIMARY KEY ([Use_UseRol_ID])
)
GO

CREATE TABLE [dbo].[EquipmentGroup] (
    [EquipmentGroupID] int IDENTITY(1,1) NOT NULL,
    [EquipmentGroupName] nvarchar(255) NOT NULL,
    [EquipmentGroupShortName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Color] int NULL,
    [TerminalMode] int NOT NULL,
    [RequestMustBeConfirmed] bit NOT NULL,
    [SendMessageToMaintenance] bit NOT NULL,
    CONSTRAINT [PK_EquipmentGroup] PRIMARY KEY ([EquipmentGroupID])
)
GO

CREATE TABLE [dbo].[Consumable_WorkTask] (
    [Con_WTa_ID] int IDENTITY(1,1) NOT NULL,
    [Quantity] int NOT NULL,
    [ConsumableID] int NOT NULL,
    [WorkTaskID] int NOT NULL,
    CONSTRAINT [PK_Consumable_WorkTask] PRIMARY KEY ([Con_WTa_ID])
)
GO

CREATE TABLE [dbo].[ConsumableCategory] (
    [ConsumableCategoryID] int IDENTITY(1,1) NOT NULL,
    [ConsumableCategoryName] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    CONSTRAINT [PK_ConsumableCategory] PRIMARY KEY ([ConsumableCategoryID])
)
GO

CREATE TABLE [dbo].[Contact] (
    [ContactID] int IDENTITY(1,1) NOT NULL,
    [Civility] int NOT NULL,
    [FirstName] nvarchar(255) NULL,
    [LastName] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [ContactFunction] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    CONSTRAINT [PK_Contact] PRIMARY KEY ([ContactID])
)
GO

CREATE TABLE [dbo].[Counter] (
    [CounterID] int IDENTITY(1,1) NOT NULL,
    [CounterState] int NOT NULL,
    [InitialValue] int NOT NULL,
    [InitialDate] datetime NULL,
    [WarningValue] int NOT NULL,
    [WarningDate] datetime NULL,
    [AlarmValue] int NOT NULL,
    [AlarmDate] datetime NULL,
    [CounterTypeID] int NULL,
    [EquipmentID] int NULL,
    [MaintenanceMapID] int NULL,
    CONSTRAINT [PK_Counter] PRIMARY KEY ([CounterID])
)
GO

CREATE TABLE [dbo].[CounterType] (
    [CounterTypeID] int IDENTITY(1,1) NOT NULL,
    [CounterTypeName] nvarchar(255) NOT NULL,
    [Code] int NOT NULL,
    [Unit] int NOT NULL,
    CONSTRAINT [PK_CounterType] PRIMARY KEY ([CounterTypeID])
)
GO

CREATE TABLE [dbo].[DayCounter] (
    [DayCounterID] int IDENTITY(1,1) NOT NULL,
    [Date] datetime NOT NULL,
    [EquipmentName] nvarchar(255) NOT NULL,
    [Code] int NOT NULL,
    [Duration] int NOT NULL,
    CONSTRAINT [PK_DayCounter] PRIMARY KEY ([DayCounterID])
)
GO

CREATE TABLE [dbo].[Phone] (
    [PhoneID] int IDENTITY(1,1) NOT NULL,
    [Number] nvarchar(255) NULL,
    [IsMain] bit NOT NULL,
    [SmsAbility] bit NOT NULL,
    [PhoneType] int NOT NULL,
    [TableLinkID] int NOT NULL,
    [TableName] nvarchar(255) NOT NULL,
    CONSTRAINT [PK_Phone] PRIMARY KEY ([PhoneID])
)
GO

CREATE TABLE [dbo].[MaintenanceOperation_MaintenanceProcedure] (
    [MaiOpe_MaiPro_ID] int IDENTITY(1,1) NOT NULL,
    [Position] int NULL,
    [MaintenanceOperationID] int NOT NULL,
    [MaintenanceProcedureID] int NOT NULL,
    CONSTRAINT [PK_MaintenanceOperation_MaintenanceProcedure] PRIMARY KEY ([MaiOpe_MaiPro_ID])
)
GO

CREATE TABLE [dbo].[Tool] (
    [ToolID] int IDENTITY(1,1) NOT NULL,
    [ToolName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    CONSTRAINT [PK_Tool] PRIMARY KEY ([ToolID])
)
GO

CREATE TABLE [dbo].[Tool_MaintenanceOperation] (
    [Too_MaiOpe_ID] int IDENTITY(1,1) NOT NULL,
    [Quantity] int NOT NULL,
    [ToolID] int NOT NULL,
    [MaintenanceOperationID] int NOT NULL,
    CONSTRAINT [PK_Tool_MaintenanceOperation] PRIMARY KEY ([Too_MaiOpe_ID])
)
GO

CREATE TABLE [dbo].[TreeNodeItem] (
    [TreeNodeItemID] int IDENTITY(1,1) NOT NULL,
    [TreeType] int NOT NULL,
    [TreeLevel] int NOT NULL,
    [TreeNodeItemName] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [ParentTreeNodeItemID] int NULL,
    [TreeNodeTypeID] int NOT NULL,
    CONSTRAINT [PK_TreeNodeItem] PRIMARY KEY ([TreeNodeItemID])
)
GO

CREATE TABLE [dbo].[TreeNodeType] (
    [TreeNodeTypeID] int IDENTITY(1,1) NOT NULL,
    [TreeType] int NOT NULL,
    [TreeLevel] int NOT NULL,
    [TreeNodeTypeName] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [Picture] varbinary(max) NULL,
    CONSTRAINT [PK_TreeNodeType] PRIMARY KEY ([TreeNodeTypeID])
)
GO

CREATE TABLE [dbo].[MaintenanceOperation] (
    [MaintenanceOperationID] int IDENTITY(1,1) NOT NULL,
    [MaintenanceOperationName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Duration] int NOT NULL,
    [NeedExtern] bit NOT NULL,
    CONSTRAINT [PK_MaintenanceOperation] PRIMARY KEY ([MaintenanceOperationID])
)
GO

CREATE TABLE [dbo].[MaintenanceMapGeneration] (
    [MaintenanceMapGenerationID] int IDENTITY(1,1) NOT NULL,
    [MaintenanceMapID] int NOT NULL,
    [GenerationTag] datetime NOT NULL,
    [BeginDate] datetime NOT NULL,
    [EndDate] datetime NOT NULL,
    CONSTRAINT [PK_MaintenanceMapGeneration] PRIMARY KEY ([MaintenanceMapGenerationID])
)
GO

CREATE TABLE [dbo].[MaintenanceMap] (
    [MaintenanceMapID] int IDENTITY(1,1) NOT NULL,
    [MaintenanceMapName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Year] int NOT NULL,
    [MaintenanceType] int NOT NULL,
    [BeginDate] datetime NULL,
    [EndDate] datetime NULL,
    CONSTRAINT [PK_MaintenanceMap] PRIMARY KEY ([MaintenanceMapID])
)
GO

CREATE TABLE [dbo].[Equipment] (
    [EquipmentID] int IDENTITY(1,1) NOT NULL,
    [EquipmentName] nvarchar(255) NOT NULL,
    [EquipmentState] int NOT NULL,
    [EquipmentIdentifier] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [Mark] nvarchar(255) NULL,
    [Model] nvarchar(255) NULL,
    [Type] nvarchar(255) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [Criticality] int NOT NULL,
    [SecurityInstruction] int NULL,
    [LocationDetail] nvarchar(255) NULL,
    [ManufactureDate] datetime NULL,
    [PurchaseDate] datetime NULL,
    [WarrantyDate] datetime NULL,
    [InstallationDate] datetime NULL,
    [RevocationDate] datetime NULL,
    [IcamnetID] int NULL,
    [DepartmentID] int NULL,
    [ParentEquipmentID] int NULL,
    [EquipmentGroupID] int NULL,
    [EquipmentTypeID] int NULL,
    [SupplierID] int NULL,
    [TreeLocationID] int NULL,
    [TreeOrganisationID] int NULL,
    [TreeTechniqueID] int NULL,
    CONSTRAINT [PK_Equipment] PRIMARY KEY ([EquipmentID])
)
GO

CREATE TABLE [dbo].[Supplier] (
    [SupplierID] int IDENTITY(1,1) NOT NULL,
    [SupplierName] nvarchar(255) NULL,
    [SupplierShortName] nvarchar(255) NULL,
    [IsMachineSupplier] bit NOT NULL,
    [Email] nvarchar(255) NULL,
    [HomePage] nvarchar(255) NULL,
    CONSTRAINT [PK_Supplier] PRIMARY KEY ([SupplierID])
)
GO

CREATE TABLE [dbo].[User] (
    [UserID] int IDENTITY(1,1) NOT NULL,
    [UserFirstName] nvarchar(255) NOT NULL,
    [UserLastName] nvarchar(255) NOT NULL,
    [UserShortName] nvarchar(255) NULL,
    [Skill] nvarchar(max) NULL,
    [Email] nvarchar(255) NULL,
    [Password] nvarchar(50) NULL,
    [IsMaintenanceUser] bit NOT NULL,
    CONSTRAINT [PK_User] PRIMARY KEY ([UserID])
)
GO

CREATE TABLE [dbo].[Supplier_Address] (
    [Sup_Add_ID] int IDENTITY(1,1) NOT NULL,
    [SupplierID] int NOT NULL,
    [AddressID] int NOT NULL,
    CONSTRAINT [PK_Supplier_Address] PRIMARY KEY ([Sup_Add_ID])
)
GO

CREATE TABLE [dbo].[Supplier_Consumable] (
    [Sup_Con_ID] int IDENTITY(1,1) NOT NULL,
    [UnitPrice] decimal(18, 4) NULL,
    [QuantityPerUnit] int NULL,
    [SupplierID] int NOT NULL,
    [ConsumableID] int NOT NULL,
    [ReferenceConsumable] nvarchar(255) NULL,
    [UnitInOrders] int NULL,
    CONSTRAINT [PK_Supplier_Consumable] PRIMARY KEY ([Sup_Con_ID])
)
GO

CREATE TABLE [dbo].[Supplier_Contact] (
    [Sup_Con_ID] int IDENTITY(1,1) NOT NULL,
    [SupplierID] int NOT NULL,
    [ContactID] int NOT NULL,
    CONSTRAINT [PK_Supplier_Contact] PRIMARY KEY ([Sup_Con_ID])
)
GO

CREATE TABLE [dbo].[Equipment_MaintenanceProcedure] (
    [Equ_MaiPro_ID] int IDENTITY(1,1) NOT NULL,
    [EquipmentID] int NOT NULL,
    [MaintenanceProcedureID] int NOT NULL,
    CONSTRAINT [PK_Equipment_MaintenanceProcedure] PRIMARY KEY ([Equ_MaiPro_ID])
)
GO

CREATE TABLE [dbo].[MaintenanceProcedure] (
    [MaintenanceProcedureID] int IDENTITY(1,1) NOT NULL,
    [MaintenanceProcedureName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [Priority] int NOT NULL,
    [Criticality] int NOT NULL,
    [Interval] int NOT NULL,
    [IntervalUnit] int NOT NULL,
    [PreferedDay] int NOT NULL,
    [FirstOccurence] datetime NULL,
    [MaintenanceMapID] int NOT NULL,
    CONSTRAINT [PK_MaintenanceProcedure] PRIMARY KEY ([MaintenanceProcedureID])
)
GO

CREATE TABLE [dbo].[EquipmentType] (
    [EquipmentTypeID] int IDENTITY(1,1) NOT NULL,
    [EquipmentTypeName] nvarchar(255) NOT NULL,
    [NameF] nvarchar(255) NULL,
    [NameD] nvarchar(255) NULL,
    [NameE] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Picture] varbinary(max) NULL,
    CONSTRAINT [PK_EquipmentType] PRIMARY KEY ([EquipmentTypeID])
)
GO

CREATE TABLE [dbo].[Document] (
    [DocumentID] int IDENTITY(1,1) NOT NULL,
    [DocumentName] nvarchar(255) NOT NULL,
    [Description] nvarchar(max) NULL,
    [PathFileName] nvarchar(max) NOT NULL,
    [DocumentTypeID] int NULL,
    CONSTRAINT [PK_Document] PRIMARY KEY ([DocumentID]),
    CONSTRAINT [FK_Document_DocumentType] FOREIGN KEY ([DocumentTypeID]) REFERENCES [dbo].[DocumentType] ([DocumentTypeID])
)
GO

CREATE TABLE [dbo].[Locker] (
    [LockerID] int IDENTITY(1,1) NOT NULL,
    [LockerName] nvarchar(255) NULL,
    [Layer] int NULL,
    [Deep] int NOT NULL,
    [Width] int NOT NULL,
    [StoreID] int NOT NULL,
    CONSTRAINT [PK_Locker] PRIMARY KEY ([LockerID]),
    CONSTRAINT [FK_Locker_Store] FOREIGN KEY ([StoreID]) REFERENCES [dbo].[Store] ([StoreID])
)
GO

CREATE TABLE [dbo].[Locker_Consumable] (
    [LockerConsumableID] int IDENTITY(1,1) NOT NULL,
    [LockerID] int NOT NULL,
    [ConsumableID] int NOT NULL,
    [DeepPos] int NOT NULL,
    [Width] int NOT NULL,
    [Quantity] int NOT NULL,
    CONSTRAINT [PK_Locker_Consumable] PRIMARY KEY ([LockerConsumableID])
)
GO

CREATE TABLE [dbo].[Store] (
    [StoreID] int IDENTITY(1,1) NOT NULL,
    [StoreName] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [TreeLocationID] int NULL,
    [Comment] nvarchar(max) NULL,
    CONSTRAINT [PK_Store] PRIMARY KEY ([StoreID])
)
GO

CREATE TABLE [dbo].[Consumable_History] (
    [Consumable_HistoryID] int IDENTITY(1,1) NOT NULL,
    [ConsumableID] int NOT NULL,
    [ConsumableName] nvarchar(255) NULL,
    [Mark] nvarchar(255) NULL,
    [Type] nvarchar(255) NULL,
    [Description] nvarchar(max) NULL,
    [Comment] nvarchar(max) NULL,
    [Date] datetime NOT NULL,
    [UserName] nvarchar(255) NULL,
    [MovementUnit] int NULL,
    [MovementType] int NULL,
    [FinalUnitInStock] int NOT NULL,
    [InitialLocation] nvarchar(255) NULL,
    [FinalLocation] nvarchar(255) NULL,
    [InventoryPointDescription] nvarchar(max) NULL,
    [InventoryPointDate] datetime NULL,
    [InventoryPointComment] nvarchar(max) NULL,
    CONSTRAINT [PK_Consumable_History] PRIMARY KEY ([Consumable_HistoryID])
)
GO
-- Work orders with their task totals, assignee and equipment (EF4 entity WO_Summary, 007 CtlWorkOrderList).
CREATE VIEW [dbo].[WO_Summary] AS
SELECT w.[WorkOrderID], w.[WorkOrderName], w.[WorkOrderState], w.[Description], w.[Priority], w.[MaintenanceType], w.[Criticality],
       w.[AssignationDate], w.[ExecutionDate], w.[CloseDate],
       (SELECT SUM(t.[Duration]) FROM [dbo].[WorkTask] t WHERE t.[WorkOrderID] = w.[WorkOrderID]) AS [DurationSum],
       (SELECT SUM(t.[TimeUsed]) FROM [dbo].[WorkTask] t WHERE t.[WorkOrderID] = w.[WorkOrderID]) AS [TimeUsedSum],
       w.[UserID], u.[UserFirstName] + ' ' + u.[UserLastName] AS [UserName], w.[EquipmentID], e.[EquipmentName]
FROM [dbo].[WorkOrder] w
INNER JOIN [dbo].[Equipment] e ON e.[EquipmentID] = w.[EquipmentID]
LEFT JOIN [dbo].[User] u ON u.[UserID] = w.[UserID]
GO

-- A consumable with its stock in lockers and, per supplier, its reference and unit price (007 EF6 model).
CREATE VIEW [dbo].[VConsumableQuantityReferencePrice] AS
SELECT c.[ConsumableID], c.[ConsumableName], c.[Mark], c.[ConsumableType], c.[Description], c.[Comment], c.[UnitInStock],
       c.[UnitWarningLevel], c.[UnitAlarmLevel], c.[ConsumableCategoryID],
       (SELECT SUM(lc.[Quantity]) FROM [dbo].[Locker_Consumable] lc WHERE lc.[ConsumableID] = c.[ConsumableID]) AS [Quantity],
       sc.[ReferenceConsumable] AS [Reference], CAST(sc.[UnitPrice] AS nvarchar(50)) AS [Price]
FROM [dbo].[Consumable] c
LEFT JOIN [dbo].[Supplier_Consumable] sc ON sc.[ConsumableID] = c.[ConsumableID]
GO

-- The same with the supplier, the units on order and the warning/alarm flags of the stock level (007 FormShowConsumableOrder).
CREATE VIEW [dbo].[VConsumableOrder] AS
SELECT c.[ConsumableID], c.[ConsumableName], c.[Mark], c.[ConsumableType], c.[Description], c.[Comment], c.[UnitInStock],
       c.[UnitWarningLevel], c.[UnitAlarmLevel], c.[ConsumableCategoryID],
       (SELECT SUM(lc.[Quantity]) FROM [dbo].[Locker_Consumable] lc WHERE lc.[ConsumableID] = c.[ConsumableID]) AS [Quantity],
       s.[SupplierName], sc.[ReferenceConsumable] AS [Reference], CAST(sc.[UnitPrice] AS nvarchar(50)) AS [Price], sc.[UnitInOrders],
       CASE WHEN ISNULL(c.[UnitInStock], 0) <= ISNULL(c.[UnitWarningLevel], -1) THEN 1 ELSE 0 END AS [AlertWarning],
       CASE WHEN ISNULL(c.[UnitInStock], 0) <= ISNULL(c.[UnitAlarmLevel], -1) THEN 1 ELSE 0 END AS [AlertAlarm]
FROM [dbo].[Consumable] c
LEFT JOIN [dbo].[Supplier_Consumable] sc ON sc.[ConsumableID] = c.[ConsumableID]
LEFT JOIN [dbo].[Supplier] s ON s.[SupplierID] = sc.[SupplierID]
GO

-- Old consumable links removed by 007 DBManager (delete from Utilise where IDPiecesCons=@idpce).
CREATE TABLE [dbo].[Utilise] (
    [IDPiecesCons] int NOT NULL,
    [IDOperation] int NOT NULL,
    [Quantite] int NULL
)
GO

-- 007 "generate": one preventive work order per equipment linked to a procedure of the map, at every interval of
-- the procedure from @from up to @to (IntervalUnit 1 day, 2 week, 3 month, 4 year), each with one task per
-- operation of the procedure; all carry @tag, and the generation is recorded in MaintenanceMapGeneration.
CREATE PROCEDURE [dbo].[SP_GenerateWorkOrders]
    @from datetime, @to datetime, @tag datetime, @mapID int
AS
BEGIN
    DECLARE @k int
    DECLARE @n int
    SET @k = 0
    SET @n = 1
    WHILE @n > 0
    BEGIN
        INSERT INTO [dbo].[WorkOrder] ([WorkOrderName], [WorkOrderState], [Description], [MaintenanceType], [Priority], [Criticality],
                                       [ExecutionDate], [GenerationTag], [MaintenanceProcedureID], [EquipmentID])
        SELECT x.[MaintenanceProcedureName], 1, x.[Description], x.[MaintenanceType], x.[Priority], x.[Criticality], x.[ExecutionDate],
               @tag, x.[MaintenanceProcedureID], x.[EquipmentID]
        FROM (SELECT p.[MaintenanceProcedureName], p.[Description], m.[MaintenanceType], p.[Priority], p.[Criticality],
                     p.[MaintenanceProcedureID], ep.[EquipmentID],
                     CASE p.[IntervalUnit] WHEN 1 THEN DATEADD(day, @k * p.[Interval], @from) WHEN 2 THEN DATEADD(week, @k * p.[Interval], @from)
                         WHEN 3 THEN DATEADD(month, @k * p.[Interval], @from) ELSE DATEADD(year, @k * p.[Interval], @from) END AS [ExecutionDate]
              FROM [dbo].[MaintenanceProcedure] p
              INNER JOIN [dbo].[MaintenanceMap] m ON m.[MaintenanceMapID] = p.[MaintenanceMapID]
              INNER JOIN [dbo].[Equipment_MaintenanceProcedure] ep ON ep.[MaintenanceProcedureID] = p.[MaintenanceProcedureID]
              WHERE p.[MaintenanceMapID] = @mapID AND p.[Interval] > 0 AND p.[IntervalUnit] BETWEEN 1 AND 4) x
        WHERE x.[ExecutionDate] < @to
        SET @n = @@ROWCOUNT
        SET @k = @k + 1
    END
    INSERT INTO [dbo].[WorkTask] ([WorkTaskName], [WorkTaskState], [Description], [Position], [ExecutionDate], [Duration], [NeedExtern],
                                  [TimeUsed], [MaintenanceOperationID], [WorkOrderID])
    SELECT o.[MaintenanceOperationName], 1, o.[Description], op.[MaiOpe_MaiPro_ID], w.[ExecutionDate], o.[Duration], o.[NeedExtern],
           0, o.[MaintenanceOperationID], w.[WorkOrderID]
    FROM [dbo].[WorkOrder] w
    INNER JOIN [dbo].[MaintenanceOperation_MaintenanceProcedure] op ON op.[MaintenanceProcedureID] = w.[MaintenanceProcedureID]
    INNER JOIN [dbo].[MaintenanceOperation] o ON o.[MaintenanceOperationID] = op.[MaintenanceOperationID]
    WHERE w.[GenerationTag] = @tag
    INSERT INTO [dbo].[MaintenanceMapGeneration] ([MaintenanceMapID], [GenerationTag], [BeginDate], [EndDate])
    VALUES (@mapID, @tag, @from, @to)
END
GO

-- 007: keeps (@confirm = 1) or removes the work orders, their tasks and the generation record of one generation.
CREATE PROCEDURE [dbo].[SP_ConfirmOrRemoveMapGeneration]
    @tag datetime, @confirm bit
AS
BEGIN
    IF @confirm = 0
    BEGIN
        DELETE FROM [dbo].[WorkTask] WHERE [WorkOrderID] IN (SELECT [WorkOrderID] FROM [dbo].[WorkOrder] WHERE [GenerationTag] = @tag)
        DELETE FROM [dbo].[WorkOrder] WHERE [GenerationTag] = @tag
        DELETE FROM [dbo].[MaintenanceMapGeneration] WHERE [GenerationTag] = @tag
    END
END
GO
