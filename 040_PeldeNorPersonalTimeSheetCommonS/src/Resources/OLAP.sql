CREATE TABLE tblOLAP ([MailID] LONG, [ID] LONG, [ReportedDate] DATETIME, [ReportedBy] TEXT(255), [Created] DATETIME, [Author] TEXT(255));
