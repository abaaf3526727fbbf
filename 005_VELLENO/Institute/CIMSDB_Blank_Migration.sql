-- CIMSDB_Blank_Migration.mdb, the blank database that Admin > Upgrade Data (frmUpgrade.CreateBlankDataBase) copies to
-- CIMSDB_Temp.mdb and fills from an older CIMSDB.mdb: the tables of CIMSDB.sql, empty but for the rows the upgrade lets
-- stand (Module_Master, Role_Master; FollowupStatus and ExpenseTypes have none); the settings row and the users come
-- from the older database. Run after CIMSDB.sql, beside CIMSDB.mdb:
-- mono Jet.exe ".../CIMS 4.0/CIMSDB_Blank_Migration.mdb" CIMSDB.sql CIMSDB_Blank_Migration.sql

DELETE FROM Configuration;
DELETE FROM Users;
