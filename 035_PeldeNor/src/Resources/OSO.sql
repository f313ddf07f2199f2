-- The empty OLAP statistics database: one row per exported Outlook item; the export adds a
-- column for each chosen field.
CREATE TABLE tblOLAP ([MailID] COUNTER PRIMARY KEY, [DomainName] TEXT(255));
