-- UpgradeTTODB_MDB: brings an older TeamTimeSheet.mdb up to the current columns (Access/Jet DDL).
ALTER TABLE tMembers ADD COLUMN AdminAccess INTEGER;
