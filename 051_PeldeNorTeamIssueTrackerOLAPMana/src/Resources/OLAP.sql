-- The empty OLAP statistics database (TeamIssueTrackerTickets.mdb): one row per ticket of the
-- chosen SharePoint lists. Columns after AssociatedUsers are the team's custom lists and fields,
-- added by the export with ALTER TABLE.
CREATE TABLE tblTable ([AutoID] COUNTER PRIMARY KEY, [ID] LONG, [Subject] TEXT(255), [AssignTo] TEXT(255),
 [SenderName] TEXT(255), [SenderEmailAddress] TEXT(255), [SenderCompanyName] TEXT(255),
 [SenderContactNumber] TEXT(255), [SenderMobile] TEXT(255), [SenderAddress] TEXT(255),
 [ProblemCategory] TEXT(255), [ProblemType] TEXT(255), [ProblemStatus] TEXT(255),
 [ServiceLevel] TEXT(255), [Importance] TEXT(255), [CompletedBy] TEXT(255), [Rejected] TEXT(255),
 [Author] TEXT(255), [TicketType] TEXT(255), [SharePointList] TEXT(255), [PrefixCode] TEXT(255),
 [Created] DATETIME, [Modified] DATETIME, [DueDate] DATETIME, [ResolvedDate] DATETIME,
 [ResponseDate] DATETIME, [ReceivedTime] DATETIME, [FirstResponseTime] DATETIME,
 [Rate] CURRENCY, [Resolved] YESNO, [TimeSpent] DOUBLE, [TotalCost] DOUBLE,
 [OpenDurationMins] DOUBLE, [OpenDurationHrs] DOUBLE, [ResolutionDurationMins] DOUBLE, [ResolutionDurationHrs] DOUBLE,
 [BreachDurationMins] DOUBLE, [BreachDurationHrs] DOUBLE, [RaiseDurationMins] DOUBLE, [RaiseDurationHrs] DOUBLE,
 [ResponseDurationMins] DOUBLE, [ResponseDurationHrs] DOUBLE,
 [AssociatedUsers] TEXT(255));
