-- Rows the program needs and cannot create itself.
-- ICAMUSERS=TRUE/AD: the user "default" (password "default", stored as CryptageMD5 stores it) in the group
-- "DefaultGroup", which holds UsrRight 3 (user management). The program creates the other features itself
-- (UserManager.GetFeatureIDs) but never a user who may manage the others.
INSERT INTO [dbo].[T_User] ([Utilisateur], [Password], [Droit], [GUID], [Active])
VALUES (N'default', N'c21f969b5f03d33d43e04f8f136e7682', 0, '00000000-0000-0000-0000-000000000000', 1)
INSERT INTO [dbo].[T_UserGroup] ([Name], [Description]) VALUES (N'DefaultGroup', N'Default group.')
INSERT INTO [dbo].[T_User_T_UserGroup] ([IDUserGroup], [IDUser])
SELECT g.[ID], u.[ID] FROM [dbo].[T_UserGroup] g, [dbo].[T_User] u WHERE g.[Name] = N'DefaultGroup' AND u.[Utilisateur] = N'default'
INSERT INTO [dbo].[T_UserGroupFeature] ([Feature], [DependMachine]) VALUES (N'UsrRight', 0)
INSERT INTO [dbo].[T_UserGroupFeatureRight] ([IDUserGroup], [IDUserGroupFeature], [Droit], [ConcernedMachines])
SELECT g.[ID], f.[ID], 3, N'' FROM [dbo].[T_UserGroup] g, [dbo].[T_UserGroupFeature] f WHERE g.[Name] = N'DefaultGroup' AND f.[Feature] = N'UsrRight'
GO
-- 006: SetResetPanierPlein writes a machine's PANIERPLEIN status only when the variable is declared.
INSERT INTO [dbo].[MACHINE_STATUS_VARIABLE] ([Variable]) VALUES ('PANIERPLEIN')
GO
-- 001: the built-in note types (T_Type.NoteTypes); the plugin adds only Custom ones (Paramètres > note types).
INSERT INTO [dbo].[T_Type] ([Code], [KeyCode], [Description]) VALUES (N'TransmissionFromCN', N'FROMCN', N'Transmission depuis la CN')
INSERT INTO [dbo].[T_Type] ([Code], [KeyCode], [Description]) VALUES (N'TransmissionToCN', N'TOCN', N'Transmission vers la CN')
INSERT INTO [dbo].[T_Type] ([Code], [KeyCode], [Description]) VALUES (N'ParametersOfCN', N'PARAMCN', N'Paramètres de la CN')
INSERT INTO [dbo].[T_Type] ([Code], [KeyCode], [Description]) VALUES (N'Logbook', N'LOGBOOK', N'Journal de bord')
INSERT INTO [dbo].[T_Type] ([Code], [KeyCode], [Description]) VALUES (N'Standard', N'STANDARD', N'Note standard')
GO
