-- The tables of the module's SQL, in SQLite's dialect. The stand-in connector (stubs/DBConnector.vb)
-- runs this script on a new database file, then the stand-ins' own tables (stubs/StandIns.sql).
--  * Identity keys are INTEGER PRIMARY KEY AUTOINCREMENT, so ids are never reused after a delete.
--  * Dates are DATETIME, stored as 'YYYY-MM-DD HH:MM:SS', so they are read back as dates.
--  * Columns that the code reads without a DBNull check are NOT NULL with a default.
--  * Codes and user names are COLLATE NOCASE, as SQL Server compares them; encrypted columns are not.

CREATE TABLE [User] (
  ID                   INTEGER PRIMARY KEY AUTOINCREMENT,
  Username             TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Name                 TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Password             TEXT NOT NULL DEFAULT '',
  Address              TEXT NOT NULL DEFAULT '',
  City                 TEXT NOT NULL DEFAULT '',
  State                TEXT NOT NULL DEFAULT '',
  PostCode             TEXT NOT NULL DEFAULT '',
  CountryID            INTEGER NOT NULL DEFAULT 0,   -- Param.ID (COUNTRY); -1 marks a super user
  Phone1               TEXT NOT NULL DEFAULT '',
  Phone2               TEXT NOT NULL DEFAULT '',
  MobilePhone          TEXT NOT NULL DEFAULT '',
  Fax                  TEXT NOT NULL DEFAULT '',
  Email                TEXT NOT NULL DEFAULT '',
  Website              TEXT NOT NULL DEFAULT '',
  Notes                TEXT NOT NULL DEFAULT '',
  Active               INTEGER NOT NULL DEFAULT 1,   -- YesNoType
  CreatedDateTime      DATETIME,
  LastUpdatedDateTime  DATETIME,
  DefaultWarehouseID   INTEGER NOT NULL DEFAULT 0,
  DefaultBranchID      INTEGER NOT NULL DEFAULT 0,
  DefaultDepotID       INTEGER NOT NULL DEFAULT 0,
  AuthorisationCode    TEXT,                         -- encrypted; never in the INSERT
  AuthorisationLevelID INTEGER NOT NULL DEFAULT 0,   -- Param.ID (PURCHASE_ORDER_AUTH_LEVEL)
  PDAUserFlag          INTEGER NOT NULL DEFAULT 0,   -- YesNoType
  SecurityLevelID      INTEGER NOT NULL DEFAULT 0,   -- Param.ID (SECURITY_LEVEL)
  DefaultLanguageID    INTEGER NOT NULL DEFAULT 0,
  DefaultWorkCentreID  INTEGER NOT NULL DEFAULT 0,
  DriverID             INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE UserGroup (
  ID                  INTEGER PRIMARY KEY AUTOINCREMENT,
  Code                TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Description         TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Notes               TEXT NOT NULL DEFAULT '',
  Active              INTEGER NOT NULL DEFAULT 1,    -- YesNoType
  ManagerID           INTEGER NOT NULL DEFAULT 0,    -- User.ID
  IsTouchScreenGroup  INTEGER NOT NULL DEFAULT 0,    -- 0/1
  CreatedDateTime     DATETIME NOT NULL DEFAULT (datetime('now','localtime')),
  LastUpdatedDateTime DATETIME NOT NULL DEFAULT (datetime('now','localtime'))
);

CREATE TABLE UserGroup_ML (
  ID          INTEGER PRIMARY KEY AUTOINCREMENT,
  UserGroupID INTEGER NOT NULL DEFAULT 0,
  LanguageID  INTEGER NOT NULL DEFAULT 0,
  Code        TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Description TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Notes       TEXT NOT NULL DEFAULT ''
);

CREATE TABLE FunctionGroup (
  ID                  INTEGER PRIMARY KEY AUTOINCREMENT,
  Code                TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Description         TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Notes               TEXT NOT NULL DEFAULT '',
  Active              INTEGER NOT NULL DEFAULT 1,    -- YesNoType
  CreatedDateTime     DATETIME NOT NULL DEFAULT (datetime('now','localtime')),
  LastUpdatedDateTime DATETIME NOT NULL DEFAULT (datetime('now','localtime')),
  IsWebGroup          INTEGER NOT NULL DEFAULT 0     -- YesNoType / 0-1
);

CREATE TABLE FunctionGroup_ML (
  ID              INTEGER PRIMARY KEY AUTOINCREMENT,
  FunctionGroupID INTEGER NOT NULL DEFAULT 0,
  LanguageID      INTEGER NOT NULL DEFAULT 0,
  Code            TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Description     TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Notes           TEXT NOT NULL DEFAULT ''
);

CREATE TABLE [Function] (
  ID              INTEGER PRIMARY KEY AUTOINCREMENT,
  Code            TEXT COLLATE NOCASE NOT NULL DEFAULT '',  -- menu/permission name
  Description     TEXT NOT NULL DEFAULT '',
  SortingPosition INTEGER NOT NULL DEFAULT 0,
  ParentID        INTEGER NOT NULL DEFAULT 0,    -- Function.ID, 0 = top level
  Type            INTEGER NOT NULL DEFAULT 0,    -- enumFunctionType
  LastUpdated     DATETIME,
  UserID          INTEGER NOT NULL DEFAULT 0,    -- User.ID of the last editor
  Notes           TEXT NOT NULL DEFAULT ''
);

-- No columns named Code, SortingPosition, ParentID, Type, LastUpdated, UserID or Notes:
-- clsFunction.GetSQL_Function names them unqualified in a join.
CREATE TABLE Function_ML (
  ID          INTEGER PRIMARY KEY AUTOINCREMENT,
  FunctionID  INTEGER NOT NULL DEFAULT 0,
  LanguageID  INTEGER NOT NULL DEFAULT 0,
  Description TEXT NOT NULL DEFAULT ''
);

CREATE TABLE Function_FunctionGroup (
  ID              INTEGER PRIMARY KEY AUTOINCREMENT,
  FunctionID      INTEGER NOT NULL DEFAULT 0,
  FunctionGroupID INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE UserGroup_FunctionGroup (
  ID              INTEGER PRIMARY KEY AUTOINCREMENT,
  UserGroupID     INTEGER NOT NULL DEFAULT 0,
  FunctionGroupID INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE User_UserGroup (
  ID          INTEGER PRIMARY KEY AUTOINCREMENT,
  UserID      INTEGER NOT NULL DEFAULT 0,
  UserGroupID INTEGER NOT NULL DEFAULT 0
);

CREATE TABLE UserCategory (
  ID       INTEGER PRIMARY KEY AUTOINCREMENT,
  UserName TEXT NOT NULL DEFAULT '',             -- encrypted lower-case user name
  Category INTEGER NOT NULL DEFAULT 0            -- 1 = super user
);

CREATE TABLE SystemInfo (
  ID               INTEGER PRIMARY KEY AUTOINCREMENT,
  PasswordsUpdated INTEGER NOT NULL DEFAULT 0    -- YesNoType
);

-- Country, authorisation level and security level are all Param rows.
CREATE TABLE Param (
  ID          INTEGER PRIMARY KEY,
  ParamType   TEXT NOT NULL DEFAULT '',         -- COUNTRY, SECURITY_LEVEL, RECORD_LOCK_TYPE ...
  Code        TEXT COLLATE NOCASE NOT NULL DEFAULT '',
  Description TEXT NOT NULL DEFAULT ''
);

CREATE TABLE Param_ML (
  ID          INTEGER PRIMARY KEY,
  ParamID     INTEGER NOT NULL DEFAULT 0,
  LanguageID  INTEGER NOT NULL DEFAULT 0,
  Code        TEXT NOT NULL DEFAULT '',
  Description TEXT NOT NULL DEFAULT ''
);
