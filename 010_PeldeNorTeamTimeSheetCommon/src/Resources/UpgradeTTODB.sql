-- UpgradeTTODB: brings an older Team TimeSheet database on SQL Server up to the current columns; chunks split on SPLIT.
USE [TeamTimeSheetDB]
SPLIT
ALTER TABLE [dbo].[tMembers] ADD [AdminAccess] [int]
