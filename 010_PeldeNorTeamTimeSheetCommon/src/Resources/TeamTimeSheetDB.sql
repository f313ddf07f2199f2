-- TeamTimeSheetDB: the team time sheet database on SQL Server (T-SQL); chunks split on SPLIT.
USE [TeamTimeSheetDB]
SPLIT
CREATE TABLE [dbo].[tReportedAppointments] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, EntryID [nvarchar](255), Subject [nvarchar](255), Body [nvarchar](max), HTMLBody [nvarchar](max), StartDate [datetime], EndDate [datetime], Duration [float], AllDayEvent [bit], BillableHours [float], BillingInformation [nvarchar](255), Categories [nvarchar](255), Companies [nvarchar](255), CreationTime [datetime], Importance [nvarchar](50), IsRecurring [bit], LastModificationTime [datetime], Location [nvarchar](255), MeetingStatus [nvarchar](50), Mileage [nvarchar](255), NetMeetingOrganizerAlias [nvarchar](255), NoAging [bit], OptionalAttendees [nvarchar](max), Organizer [nvarchar](255), RecurrenceState [nvarchar](50), ReportedDate [datetime], RequiredAttendees [nvarchar](max), Resources [nvarchar](max), ResponseStatus [nvarchar](50), Sensitivity [nvarchar](50), ProjectValue [nvarchar](255), ActivityValue [nvarchar](255), ProjectManager [nvarchar](255), Rate [float], TotalCost [float], ReportedBy [nvarchar](255), ReportedByEmail [nvarchar](255), Approved [int], ApprovedBy [nvarchar](255), ApprovedDate [datetime])
SPLIT
CREATE TABLE [dbo].[tReportedTasks] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, EntryID [nvarchar](255), Subject [nvarchar](255), Body [nvarchar](max), HTMLBody [nvarchar](max), StartDate [datetime], DueDate [datetime], DateCompleted [datetime], Status [nvarchar](50), PercentComplete [int], TotalWork [float], ActualWork [float], Duration [float], BillableHours [float], BillingInformation [nvarchar](255), Categories [nvarchar](255), Companies [nvarchar](255), CreationTime [datetime], Importance [nvarchar](50), IsRecurring [bit], LastModificationTime [datetime], Mileage [nvarchar](255), Owner [nvarchar](255), ReportedDate [datetime], Sensitivity [nvarchar](50), ProjectValue [nvarchar](255), ActivityValue [nvarchar](255), ProjectManager [nvarchar](255), Rate [float], TotalCost [float], ReportedBy [nvarchar](255), ReportedByEmail [nvarchar](255), Approved [int], ApprovedBy [nvarchar](255), ApprovedDate [datetime])
SPLIT
CREATE TABLE [dbo].[tProjects] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, ProjectName [nvarchar](255), ProjectCode [nvarchar](255), Rate [float], ProjectManager [nvarchar](255), ColorCode [int], StartDate [datetime], FinishDate [datetime], Description [nvarchar](max))
SPLIT
CREATE TABLE [dbo].[tActivities] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, ActivityName [nvarchar](255), Project [nvarchar](255), Rate [float], Coordinator [nvarchar](255), DueDate [datetime])
SPLIT
CREATE TABLE [dbo].[tMembers] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, Name [nvarchar](255), Email [nvarchar](255), Department [nvarchar](255), Rate [float], AdminAccess [int])
SPLIT
CREATE TABLE [dbo].[tGeneralSettings] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, KeyID [nvarchar](255), KeyVal [nvarchar](max))
SPLIT
CREATE TABLE [dbo].[tNotificationTemplates] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, NotificationName [nvarchar](255), NotificationValue [nvarchar](max), Enabled [int])
SPLIT
CREATE TABLE [dbo].[tCustomFields] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, CustomFieldName [nvarchar](255), CustomFieldType [nvarchar](50), CustomFieldMandatory [bit])
SPLIT
CREATE TABLE [dbo].[tCustomLists] ([ID] [int] IDENTITY(1,1) PRIMARY KEY, CustomListName [nvarchar](255), CustomListValues [nvarchar](max), CustomListMandatory [bit])
