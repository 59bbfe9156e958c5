-- Schema of the MDE part (006 GarbeNex raw SQL, 008 MACHINE_STATUS): machine logs, team calendars, machine status,
-- the log-export tables (LOGEXPORTDBPREFIX empty) and the demo-log procedure. MDE_LOG_<year>, MDE_LOG_HISTORY,
-- MDE_CALENDAR_PUBLIC_HOLIDAYS and the LogHistoryFor* procedures are created by the plugin itself. MDE_LOG has the
-- columns of MDE_LOG_<year> as the plant server makes it (int numbers, float cycle time).
GO
CREATE TABLE [dbo].[MDE_LOG] (
    [NR] int IDENTITY(1,1) NOT NULL,
    [THEDATE] datetime NOT NULL,
    [MACHINE_NAME] varchar(15) NOT NULL,
    [OPERATION_CODE] int NOT NULL,
    [ARTICLE] varchar(80) NOT NULL DEFAULT (''),
    [NUMBER_OF_GOOD_PIECES] int NOT NULL DEFAULT ((0)),
    [NUMBER_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)),
    [TIME_OF_CYCLE_SECONDS] float NOT NULL DEFAULT ((0)),
    [CAUSE_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)),
    [WORKER_NR] int NOT NULL DEFAULT ((0)),
    [EQUIPE_NR] int NOT NULL DEFAULT ((-1)),
    [EQUIPE_DEF] varchar(120) NOT NULL DEFAULT ('-'),
    [RESERVE_1] varchar(80) NOT NULL DEFAULT ('-'),
    [RESERVE_2] varchar(80) NOT NULL DEFAULT ('-'),
    [RESERVE_3] varchar(80) NOT NULL DEFAULT ('-'),
    CONSTRAINT [PK_MDE_LOG] PRIMARY KEY ([NR])
)
GO
CREATE INDEX [IX_MDE_LOG_MACHINE_THEDATE] ON [dbo].[MDE_LOG] ([MACHINE_NAME], [THEDATE])
GO
CREATE TABLE [dbo].[MDE_CALENDAR] (
    [NR] int IDENTITY(1,1) NOT NULL,
    [GROUPE] varchar(80) NOT NULL,
    [THEDATE] datetime NOT NULL,
    [EQUIPE_NR] int NOT NULL,
    CONSTRAINT [PK_MDE_CALENDAR] PRIMARY KEY ([NR])
)
GO
CREATE TABLE [dbo].[MACHINE_STATUS_VARIABLE] (
    [Variable] varchar(50) NOT NULL,
    CONSTRAINT [PK_MACHINE_STATUS_VARIABLE] PRIMARY KEY ([Variable])
)
GO
CREATE TABLE [dbo].[MACHINE_STATUS] (
    [MachineName] varchar(15) NOT NULL,
    [Variable] varchar(50) NOT NULL,
    [Value] varchar(80) NULL,
    CONSTRAINT [PK_MACHINE_STATUS] PRIMARY KEY ([MachineName], [Variable])
)
GO
CREATE TABLE [dbo].[LOGEXPORT] (
    [NR] int IDENTITY(1,1) NOT NULL,
    [MACHINE_NAME] varchar(15) NOT NULL,
    [THEDATE] datetime NOT NULL,
    [OPERATION_CODE] int NOT NULL,
    [ARTICLE] varchar(80) NULL,
    [NUMBER_OF_GOOD_PIECES] int NULL,
    [NUMBER_OF_BAD_PIECES] int NULL,
    [TIME_OF_CYCLE_SECONDS] float NULL,
    [CAUSE_OF_BAD_PIECES] int NULL,
    [WORKER_NR] int NULL,
    [EQUIPE_NR] int NULL,
    [EQUIPE_DEF] varchar(120) NULL,
    [RESERVE_1] varchar(80) NULL,
    [RESERVE_2] varchar(80) NULL,
    [RESERVE_3] varchar(80) NULL,
    [ARTICLE_PART_1] varchar(80) NULL, [ARTICLE_PART_2] varchar(80) NULL, [ARTICLE_PART_3] varchar(80) NULL,
    [ARTICLE_PART_4] varchar(80) NULL, [ARTICLE_PART_5] varchar(80) NULL, [ARTICLE_PART_6] varchar(80) NULL,
    [ARTICLE_PART_7] varchar(80) NULL, [ARTICLE_PART_8] varchar(80) NULL, [ARTICLE_PART_9] varchar(80) NULL,
    [ARTICLE_PART_10] varchar(80) NULL,
    [ENTITLED_CODE] varchar(120) NULL,
    [DURATION] int NULL,
    [ATELIER_NAME] varchar(80) NULL,
    [GROUPE_NAME] varchar(80) NULL,
    [GROUPEPERSO_NAME] varchar(80) NULL,
    CONSTRAINT [PK_LOGEXPORT] PRIMARY KEY ([NR])
)
GO
CREATE TABLE [dbo].[ARTICLEDAYEXPORT] (
    [ID] int IDENTITY(1,1) NOT NULL,
    [DAYDATE] datetime NOT NULL,
    [MACHINE_NAME] varchar(15) NOT NULL,
    [EQUIPE] int NULL,
    [ARTICLE] varchar(80) NULL,
    [ARTICLE_PART_1] varchar(80) NULL, [ARTICLE_PART_2] varchar(80) NULL, [ARTICLE_PART_3] varchar(80) NULL,
    [ARTICLE_PART_4] varchar(80) NULL, [ARTICLE_PART_5] varchar(80) NULL, [ARTICLE_PART_6] varchar(80) NULL,
    [ARTICLE_PART_7] varchar(80) NULL, [ARTICLE_PART_8] varchar(80) NULL, [ARTICLE_PART_9] varchar(80) NULL,
    [ARTICLE_PART_10] varchar(80) NULL,
    [T1] int NULL, [T2] int NULL, [T3] int NULL, [T4] int NULL, [T5] int NULL, [T6] int NULL, [T7] int NULL, [T8] int NULL,
    [T9] int NULL, [T10] int NULL, [T11] int NULL, [T12] int NULL, [T14] int NULL, [T15] int NULL, [T21] int NULL, [T22] int NULL,
    [T51] int NULL, [T52] int NULL, [T53] int NULL, [T54] int NULL, [T55] int NULL, [T56] int NULL, [T57] int NULL, [T58] int NULL,
    [T59] int NULL, [T60] int NULL, [T61] int NULL, [T62] int NULL, [T64] int NULL, [T65] int NULL,
    [CODECAUSE1] int NULL, [CODECAUSE2] int NULL, [CODECAUSE3] int NULL, [CODECAUSE4] int NULL, [CODECAUSE5] int NULL,
    [CODECAUSE6] int NULL, [CODECAUSE7] int NULL, [CODECAUSE8] int NULL, [CODECAUSE9] int NULL, [CODECAUSE10] int NULL,
    [CODECAUSE11] int NULL, [CODECAUSE12] int NULL, [CODECAUSE13] int NULL, [CODECAUSE14] int NULL, [CODECAUSE15] int NULL,
    [CODECAUSE16] int NULL, [CODECAUSE17] int NULL, [CODECAUSE18] int NULL, [CODECAUSE19] int NULL, [CODECAUSE20] int NULL,
    [GOODPCE] int NULL, [BADPCE] int NULL, [TCGDURATION] int NULL, [TCMDURATION] int NULL,
    [NIGHTGOODPCE] int NULL, [NIGHTTCGDURATION] int NULL, [NIGHTTCMDURATION] int NULL,
    [ATELIER_NAME] varchar(80) NULL,
    [GROUPE_NAME] varchar(80) NULL,
    [GROUPEPERSO_NAME] varchar(80) NULL,
    CONSTRAINT [PK_ARTICLEDAYEXPORT] PRIMARY KEY ([ID])
)
GO
-- 006 demo data: empties the window the copies fill, then copies the logs of [@from, @to) so that they end at @at, in
-- MDE_LOG and, with bdenet.ini DBTABLESYEAR=yes, from each MDE_LOG_<year> into the MDE_LOG_<year> of the row's new date.
CREATE PROCEDURE [dbo].[SP_CopyDemoLogs]
    @from datetime, @to datetime, @at datetime
AS
BEGIN
    DECLARE @s int = DATEDIFF(second, @to, @at)
    DELETE FROM [dbo].[MDE_LOG] WHERE [THEDATE] >= DATEADD(second, @s, @from) AND [THEDATE] < @at
    DECLARE @u int = YEAR(DATEADD(second, @s, @from))
    WHILE @u <= YEAR(@at)
    BEGIN
        IF EXISTS (SELECT * FROM sysobjects WHERE name = 'MDE_LOG_' + CAST(@u AS varchar(4)))
            EXEC('DELETE FROM [dbo].[MDE_LOG_' + CAST(@u AS varchar(4)) + '] WHERE [THEDATE] >= ''' + CONVERT(varchar(23), DATEADD(second, @s, @from), 121)
                + ''' AND [THEDATE] < ''' + CONVERT(varchar(23), @at, 121) + '''')
        SET @u = @u + 1
    END
    INSERT INTO [dbo].[MDE_LOG] ([THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES],
                                 [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3])
    SELECT DATEADD(second, @s, [THEDATE]), [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES],
           [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]
    FROM [dbo].[MDE_LOG]
    WHERE [THEDATE] >= @from AND [THEDATE] < @to
    ORDER BY [THEDATE], [NR]
    DECLARE @y int = YEAR(@from)
    DECLARE @t int
    WHILE @y <= YEAR(@to)
    BEGIN
        SET @t = YEAR(DATEADD(second, @s, @from))
        WHILE @t <= YEAR(@at)
        BEGIN
            IF EXISTS (SELECT * FROM sysobjects WHERE name = 'MDE_LOG_' + CAST(@y AS varchar(4))) AND EXISTS (SELECT * FROM sysobjects WHERE name = 'MDE_LOG_' + CAST(@t AS varchar(4)))
                EXEC('INSERT INTO [dbo].[MDE_LOG_' + CAST(@t AS varchar(4)) + '] ([THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], '
                    + '[NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]) '
                    + 'SELECT DATEADD(second, ' + CAST(@s AS varchar(12)) + ', [THEDATE]), [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], '
                    + '[TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3] FROM [dbo].[MDE_LOG_' + CAST(@y AS varchar(4))
                    + '] WHERE [THEDATE] >= ''' + CONVERT(varchar(23), @from, 121) + ''' AND [THEDATE] < ''' + CONVERT(varchar(23), @to, 121)
                    + ''' AND YEAR(DATEADD(second, ' + CAST(@s AS varchar(12)) + ', [THEDATE])) = ' + CAST(@t AS varchar(4)) + ' ORDER BY [THEDATE], [NR]')
            SET @t = @t + 1
        END
        SET @y = @y + 1
    END
END
GO
