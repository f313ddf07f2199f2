-- PelviVanSettings.mdb: the team knowledge base settings database (Access/Jet DDL).
-- Written as PelviVanSettings.mdb where a new database is set up; the OleDb stand-in builds the
-- database from it on first open.
CREATE TABLE tGeneralSettings (ID COUNTER PRIMARY KEY, KeyID TEXT(255), KeyVal MEMO);
CREATE TABLE tCounterSettings (ID COUNTER PRIMARY KEY, KeyID TEXT(255), KeyVal MEMO);
CREATE TABLE tConfiguredFolders (ID COUNTER PRIMARY KEY, FolderName TEXT(255), FolderPath MEMO);
CREATE TABLE tNotificationTemplates (ID COUNTER PRIMARY KEY, KeyID TEXT(255), KeyVal MEMO);
CREATE TABLE tCustomFields (ID COUNTER PRIMARY KEY, CustomFieldName TEXT(255), CustomFieldType TEXT(50));
CREATE TABLE tCustomLists (ID COUNTER PRIMARY KEY, CustomListName TEXT(255), CustomListValues MEMO);
CREATE TABLE tProblemCategories (ID COUNTER PRIMARY KEY, ProblemCategory TEXT(255));
CREATE TABLE tProblemTypes (ID COUNTER PRIMARY KEY, ProblemCategory TEXT(255), ProblemType TEXT(255));
