-- Sample day export of the sample plant (LOGEXPORTDBPREFIX empty), loaded by the SQL Server stand-in into the log-export
-- database of logexportclient.dbparams (LogExport) only, after db/*.sql, when it first builds it: for the three days
-- before today, one row per machine and team, the seconds of each state (T<code>) and of the code/cause pairs of
-- Server1\IcamnetLogExport.ini (CODECAUSE1 = 3,1, CODECAUSE2 = 3,2), as db/Dncnet/mde_sample.sql logs them. TCM/TCG
-- durations: good pieces x measured / standard cycle time.
GO
DECLARE @d datetime = DATEADD(day, -3, CAST(CONVERT(varchar(10), GETDATE(), 120) AS datetime))
WHILE @d < CAST(CONVERT(varchar(10), GETDATE(), 120) AS datetime)
BEGIN
    INSERT INTO [dbo].[ARTICLEDAYEXPORT] ([DAYDATE], [MACHINE_NAME], [EQUIPE], [ARTICLE], [T1], [T3], [T4], [T5], [T6], [T11], [CODECAUSE1], [CODECAUSE2],
                                          [GOODPCE], [BADPCE], [TCGDURATION], [TCMDURATION], [ATELIER_NAME], [GROUPE_NAME])
    VALUES (@d, 'M01', 1, 'PART1', 23400, 2700, 2700, 0, 0, 0, 2700, 0, 123, 2, 20910, 22140, 'Atelier1', 'Fraisage'),
           (@d, 'M01', 2, 'PART1', 26100, 0, 0, 2700, 0, 0, 0, 0, 140, 0, 23800, 25200, 'Atelier1', 'Fraisage'),
           (@d, 'M02', 1, 'PART2', 25200, 0, 0, 0, 0, 3600, 0, 0, 84, 0, 23520, 25200, 'Atelier1', 'Fraisage'),
           (@d, 'M02', 2, 'PART2', 28800, 0, 0, 0, 0, 0, 0, 0, 96, 0, 26880, 28800, 'Atelier1', 'Fraisage'),
           (@d, 'T01', 1, 'AXE-20', 21600, 3600, 0, 0, 3600, 0, 0, 3600, 176, 0, 19360, 21120, 'Atelier1', 'Tournage'),
           (@d, 'T01', 2, 'AXE-20', 23400, 1800, 3600, 0, 0, 0, 0, 1800, 195, 0, 21450, 23400, 'Atelier1', 'Tournage')
    SET @d = DATEADD(day, 1, @d)
END
-- The other times and counts of these days are 0 (the plugin reads every column as a number).
UPDATE [dbo].[ARTICLEDAYEXPORT] SET [T2] = 0, [T7] = 0, [T8] = 0, [T9] = 0, [T10] = 0, [T12] = 0, [T14] = 0, [T15] = 0, [T21] = 0, [T22] = 0,
    [T51] = 0, [T52] = 0, [T53] = 0, [T54] = 0, [T55] = 0, [T56] = 0, [T57] = 0, [T58] = 0, [T59] = 0, [T60] = 0, [T61] = 0, [T62] = 0, [T64] = 0, [T65] = 0,
    [CODECAUSE3] = 0, [CODECAUSE4] = 0, [CODECAUSE5] = 0, [CODECAUSE6] = 0, [CODECAUSE7] = 0, [CODECAUSE8] = 0, [CODECAUSE9] = 0, [CODECAUSE10] = 0,
    [CODECAUSE11] = 0, [CODECAUSE12] = 0, [CODECAUSE13] = 0, [CODECAUSE14] = 0, [CODECAUSE15] = 0, [CODECAUSE16] = 0, [CODECAUSE17] = 0, [CODECAUSE18] = 0,
    [CODECAUSE19] = 0, [CODECAUSE20] = 0, [NIGHTGOODPCE] = 0, [NIGHTTCGDURATION] = 0, [NIGHTTCMDURATION] = 0
GO
