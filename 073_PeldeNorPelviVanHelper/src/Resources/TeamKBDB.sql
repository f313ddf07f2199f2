CREATE TABLE [dbo].[tGeneralSettings] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [KeyID] [nvarchar](255) NULL, [KeyVal] [ntext] NULL)
SPLIT
CREATE TABLE [dbo].[tCounterSettings] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [KeyID] [nvarchar](255) NULL, [KeyVal] [ntext] NULL)
SPLIT
CREATE TABLE [dbo].[tConfiguredFolders] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [FolderName] [nvarchar](255) NULL, [FolderPath] [ntext] NULL)
SPLIT
CREATE TABLE [dbo].[tNotificationTemplates] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [KeyID] [nvarchar](255) NULL, [KeyVal] [ntext] NULL)
SPLIT
CREATE TABLE [dbo].[tCustomFields] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [CustomFieldName] [nvarchar](255) NULL, [CustomFieldType] [nvarchar](50) NULL)
SPLIT
CREATE TABLE [dbo].[tCustomLists] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [CustomListName] [nvarchar](255) NULL, [CustomListValues] [ntext] NULL)
SPLIT
CREATE TABLE [dbo].[tProblemCategories] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [ProblemCategory] [nvarchar](255) NULL)
SPLIT
CREATE TABLE [dbo].[tProblemTypes] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, [ProblemCategory] [nvarchar](255) NULL, [ProblemType] [nvarchar](255) NULL)
