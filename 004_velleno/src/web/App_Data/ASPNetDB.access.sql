-- The membership database in Access mode (App_Data\ASPNetDB.mdb, connection AccessProviderDB), in Access (Jet) SQL:
-- the tables of the Access membership, role and profile providers that Web.config names (users, their membership
-- with the password as passwordFormat="Hashed" keeps it, roles, users in roles, profiles). The site's own code also
-- reads and writes aspnet_Membership (Password, PasswordFormat, PasswordSalt, PasswordQuestion, PasswordAnswer,
-- LastPasswordChangedDate, Email) and renames roles in aspnet_Roles.
-- Make the file: mono Jet.exe App_Data/ASPNetDB.mdb App_Data/ASPNetDB.access.sql

CREATE TABLE aspnet_Users (UserId TEXT(38) NOT NULL PRIMARY KEY, UserName TEXT(255) NOT NULL, IsAnonymous YESNO DEFAULT false,
  LastActivityDate DATETIME);
CREATE UNIQUE INDEX UserName ON aspnet_Users (UserName);

CREATE TABLE aspnet_Membership (UserId TEXT(38) NOT NULL PRIMARY KEY, [Password] TEXT(128) NOT NULL, PasswordFormat INTEGER DEFAULT 1,
  PasswordSalt TEXT(128), Email TEXT(255), PasswordQuestion TEXT(255), PasswordAnswer TEXT(255), IsApproved YESNO DEFAULT true,
  IsLockedOut YESNO DEFAULT false, CreateDate DATETIME, LastLoginDate DATETIME, LastPasswordChangedDate DATETIME,
  LastLockoutDate DATETIME, FailedPasswordAttemptCount INTEGER DEFAULT 0, FailedPasswordAttemptWindowStart DATETIME,
  FailedPasswordAnswerAttemptCount INTEGER DEFAULT 0, FailedPasswordAnswerAttemptWindowStart DATETIME, Comment MEMO);

CREATE TABLE aspnet_Roles (RoleId AUTOINCREMENT PRIMARY KEY, RoleName TEXT(255) NOT NULL, Description TEXT(255));
CREATE UNIQUE INDEX RoleName ON aspnet_Roles (RoleName);

CREATE TABLE aspnet_UsersInRoles (UserId TEXT(38) NOT NULL, RoleId INTEGER NOT NULL, PRIMARY KEY (UserId, RoleId));

CREATE TABLE aspnet_Profile (UserId TEXT(38) NOT NULL PRIMARY KEY, PropertyNames MEMO, PropertyValuesString MEMO,
  PropertyValuesBinary IMAGE, LastUpdatedDate DATETIME);

-- The administrator admin (the site's schema gives the role admin the system administration right), initial
-- password velleno123: salt and SHA1 hash of the salt's bytes and the password's UTF-16 bytes, both in Base64.
INSERT INTO aspnet_Users (UserId, UserName, IsAnonymous, LastActivityDate)
  VALUES ('bd26d911-e3e2-4328-bc38-3bad3f1f33e5', 'admin', false, #2026-01-01 00:00:00#);
INSERT INTO aspnet_Membership (UserId, [Password], PasswordFormat, PasswordSalt, IsApproved, IsLockedOut, CreateDate,
  LastLoginDate, LastPasswordChangedDate, LastLockoutDate, FailedPasswordAttemptCount, FailedPasswordAnswerAttemptCount)
  VALUES ('bd26d911-e3e2-4328-bc38-3bad3f1f33e5', 'tCeFhvLLq2qAGFKgs93dk+udz9g=', 1, 'L1fvDAVkVhCqo9jB/D9huw==', true, false,
  #2026-01-01 00:00:00#, #2026-01-01 00:00:00#, #2026-01-01 00:00:00#, #1754-01-01 00:00:00#, 0, 0);
INSERT INTO aspnet_Roles (RoleName) VALUES ('admin');
INSERT INTO aspnet_UsersInRoles (UserId, RoleId) SELECT 'bd26d911-e3e2-4328-bc38-3bad3f1f33e5', RoleId FROM aspnet_Roles WHERE RoleName = 'admin';
