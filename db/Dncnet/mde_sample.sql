-- Sample MDE data of the sample plant (config/plant/Server1: M01, M02 in Fraisage, T01 in Tournage), loaded by the SQL
-- Server stand-in into the MDE database of dncnetclient.dbparams (Dncnet) only, after db/*.sql, when it first builds it.
-- Dates are relative to that moment: the three days before today and today up to now. Teams: 1 from 06:00, 2 from
-- 14:00, none (0, state code + 50) from 22:00. Causes: MDENET_INI menus (3: 1 Panne mecanique, 2 Panne electrique;
-- 4: 1 Changement de serie, 2 Premiere piece; scrap: rebutcauses.txt). A row's good pieces are those of the
-- production that the row ends.
GO
-- MDE_LOG_<year> (bdenet.ini DBTABLESYEAR=yes): the rows are built in MDE_LOG, then moved to the table of their year.
DECLARE @today datetime = CAST(CONVERT(varchar(10), GETDATE(), 120) AS datetime)
DECLARE @d datetime = DATEADD(day, -3, @today)
WHILE @d <= @today
BEGIN
    INSERT INTO [dbo].[MDE_LOG] ([THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES],
                                 [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3])
    VALUES (@d, 'M01', 50, 'PART1', 0, 0, 180, 0, 0, 0, '-', '-', '-', '-'),
           (DATEADD(minute, 360, @d), 'M01', 4, 'PART1', 0, 0, 180, 1, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 405, @d), 'M01', 1, 'PART1', 0, 0, 180, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 570, @d), 'M01', 3, 'PART1', 52, 0, 180, 1, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 615, @d), 'M01', 1, 'PART1', 0, 0, 180, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 720, @d), 'M01', 2, 'PART1', 33, 2, 180, 1, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 720, @d), 'M01', 1, 'PART1', 0, 0, 180, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 840, @d), 'M01', 1, 'PART1', 38, 0, 180, 0, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 960, @d), 'M01', 5, 'PART1', 40, 0, 180, 0, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 1005, @d), 'M01', 1, 'PART1', 0, 0, 180, 0, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 1320, @d), 'M01', 51, 'PART1', 100, 0, 180, 0, 0, 0, '-', '-', '-', '-'),
           (@d, 'M02', 50, 'PART2', 0, 0, 300, 0, 0, 0, '-', '-', '-', '-'),
           (DATEADD(minute, 360, @d), 'M02', 1, 'PART2', 0, 0, 300, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 600, @d), 'M02', 11, 'PART2', 48, 0, 300, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 660, @d), 'M02', 1, 'PART2', 0, 0, 300, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 840, @d), 'M02', 1, 'PART2', 36, 0, 300, 0, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 1320, @d), 'M02', 50, 'PART2', 96, 0, 300, 0, 0, 0, '-', '-', '-', '-'),
           (@d, 'T01', 50, 'AXE-20', 0, 0, 120, 0, 0, 0, '-', '-', '-', '-'),
           (DATEADD(minute, 360, @d), 'T01', 1, 'AXE-20', 0, 0, 120, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 480, @d), 'T01', 6, 'AXE-20', 58, 0, 120, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 540, @d), 'T01', 1, 'AXE-20', 0, 0, 120, 0, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 780, @d), 'T01', 3, 'AXE-20', 118, 0, 120, 2, 0, 1, '-', '-', '-', '-'),
           (DATEADD(minute, 840, @d), 'T01', 3, 'AXE-20', 0, 0, 120, 2, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 870, @d), 'T01', 4, 'AXE-20', 0, 0, 120, 2, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 930, @d), 'T01', 1, 'AXE-20', 0, 0, 120, 0, 0, 2, '-', '-', '-', '-'),
           (DATEADD(minute, 1320, @d), 'T01', 50, 'AXE-20', 195, 0, 120, 0, 0, 0, '-', '-', '-', '-')
    SET @d = DATEADD(day, 1, @d)
END
DELETE FROM [dbo].[MDE_LOG] WHERE [THEDATE] > GETDATE()
DECLARE @y int = YEAR(DATEADD(day, -3, @today))
WHILE @y <= YEAR(@today)
BEGIN
    EXEC('CREATE TABLE [dbo].[MDE_LOG_' + CAST(@y AS varchar(4)) + '] ([NR] int IDENTITY(1,1) PRIMARY KEY, [THEDATE] datetime NOT NULL, [MACHINE_NAME] varchar(15) NOT NULL, '
        + '[OPERATION_CODE] int NOT NULL, [ARTICLE] varchar(80) NOT NULL DEFAULT (''''), [NUMBER_OF_GOOD_PIECES] int NOT NULL DEFAULT ((0)), '
        + '[NUMBER_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)), [TIME_OF_CYCLE_SECONDS] float NOT NULL DEFAULT ((0)), [CAUSE_OF_BAD_PIECES] int NOT NULL DEFAULT ((0)), '
        + '[WORKER_NR] int NOT NULL DEFAULT ((0)), [EQUIPE_NR] int NOT NULL DEFAULT ((-1)), [EQUIPE_DEF] varchar(120) NOT NULL DEFAULT (''-''), '
        + '[RESERVE_1] varchar(80) NOT NULL DEFAULT (''-''), [RESERVE_2] varchar(80) NOT NULL DEFAULT (''-''), [RESERVE_3] varchar(80) NOT NULL DEFAULT (''-''))')
    EXEC('INSERT INTO [dbo].[MDE_LOG_' + CAST(@y AS varchar(4)) + '] ([THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], '
        + '[NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], [CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3]) '
        + 'SELECT [THEDATE], [MACHINE_NAME], [OPERATION_CODE], [ARTICLE], [NUMBER_OF_GOOD_PIECES], [NUMBER_OF_BAD_PIECES], [TIME_OF_CYCLE_SECONDS], '
        + '[CAUSE_OF_BAD_PIECES], [WORKER_NR], [EQUIPE_NR], [EQUIPE_DEF], [RESERVE_1], [RESERVE_2], [RESERVE_3] FROM [dbo].[MDE_LOG] '
        + 'WHERE YEAR([THEDATE]) = ' + CAST(@y AS varchar(4)) + ' ORDER BY [THEDATE], [NR]')
    SET @y = @y + 1
END
DELETE FROM [dbo].[MDE_LOG]
GO
-- Team calendar: the production calendar ALL from a week back to a week ahead, and the same days in the template week.
DECLARE @d datetime = DATEADD(day, -7, CAST(CONVERT(varchar(10), GETDATE(), 120) AS datetime))
DECLARE @t datetime = '1900-01-01'
WHILE @d <= DATEADD(day, 7, GETDATE())
BEGIN
    INSERT INTO [dbo].[MDE_CALENDAR] ([GROUPE], [THEDATE], [EQUIPE_NR])
    VALUES ('ALL', DATEADD(hour, 6, @d), 1), ('ALL', DATEADD(hour, 14, @d), 2), ('ALL', DATEADD(hour, 22, @d), 0)
    SET @d = DATEADD(day, 1, @d)
END
WHILE @t < '1900-01-08'
BEGIN
    INSERT INTO [dbo].[MDE_CALENDAR] ([GROUPE], [THEDATE], [EQUIPE_NR])
    VALUES ('CalendarTemplate', DATEADD(hour, 6, @t), 1), ('CalendarTemplate', DATEADD(hour, 14, @t), 2), ('CalendarTemplate', DATEADD(hour, 22, @t), 0)
    SET @t = DATEADD(day, 1, @t)
END
GO
-- Full basket (PANIERPLEIN = 1: the machine blinks on the workshop plan until it is reset).
INSERT INTO [dbo].[MACHINE_STATUS] ([MachineName], [Variable], [Value]) VALUES ('M01', 'PANIERPLEIN', '1'), ('M02', 'PANIERPLEIN', '0'), ('T01', 'PANIERPLEIN', '0')
GO
