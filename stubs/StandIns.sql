-- The stand-ins' own tables and the data a new database starts with (after src/Schema.sql).
-- The super user: user name admin, password admin (stored encrypted by the stand-in Encryption).

CREATE TABLE Language (ID INTEGER PRIMARY KEY, Code TEXT NOT NULL, Description TEXT NOT NULL);
INSERT INTO Language VALUES (1, 'EN', 'English'), (2, 'DE', 'Deutsch');

CREATE TABLE Message (MessageKey TEXT NOT NULL, LanguageID INTEGER NOT NULL, Text TEXT NOT NULL);
INSERT INTO Message VALUES
 ('PasswordsUpdated', 1, 'The stored passwords have been converted to the current format.'),
 ('PasswordsUpdateError', 1, 'A stored password could not be converted.'),
 ('clsSecurity_ParentNotFound', 1, 'The parent function {0} is not secured.'),
 ('frmChangePassword_1', 1, 'The password has been changed.'),
 ('frmChangePassword_2', 1, 'The old password is wrong.'),
 ('frmChangePassword_3', 1, 'The new password and its confirmation differ.'),
 ('frmFunctionGroup_1', 1, 'Enter a function group code.'),
 ('frmFunctionGroup_2', 1, 'Choose a function group first.'),
 ('frmFunctionGroup_7', 1, 'A function group with this code exists.'),
 ('frmFunction_1', 1, 'Select a function first.'),
 ('frmFunction_2', 1, 'This function has sub-functions. Delete it with all of them?'),
 ('frmFunction_3', 1, 'The functions have been saved.'),
 ('frmUserGroup_1', 1, 'Enter a user group code.'),
 ('frmUserGroup_2', 1, 'Choose a user group first.'),
 ('frmUserGroup_3', 1, 'The group {0} is already the touch-screen group.'),
 ('frmUserGroup_7', 1, 'A user group with this code exists.'),
 ('frmUser_1', 1, 'The password and its confirmation differ.'),
 ('frmUser_2', 1, 'The country is not valid.'),
 ('frmUser_3', 1, 'Enter a user name.'),
 ('frmUser_4', 1, 'Enter a password.'),
 ('frmUser_6', 1, 'Choose a user first.'),
 ('frmUser_7', 1, 'A user with this user name exists.'),
 ('frmUser_8', 1, 'Enter a country.'),
 ('frmUser_9', 1, 'The driver is already linked to the user {0}.'),
 ('stdEmptyInvalid', 1, '{0} is empty or not valid.'),
 ('stdNotLockedError', 1, 'The record is no longer locked by you; it was not saved.'),
 ('stdRecordLocked', 1, 'The record is locked by {0}.');

CREATE TABLE Caption (FormName TEXT NOT NULL, ControlName TEXT NOT NULL, LanguageID INTEGER NOT NULL, Caption TEXT NOT NULL);
INSERT INTO Caption VALUES
 ('frmFunctionItem_Entry', 'lblName', 2, 'Name:'),
 ('frmFunctionItem_Entry', 'lblTitle', 2, 'Titel:'),
 ('frmFunctionItem_Edit', 'lblName', 2, 'Name:'),
 ('frmFunctionItem_Edit', 'lblTitle', 2, 'Titel:');

CREATE TABLE ListConfig (FormName TEXT PRIMARY KEY, SQL TEXT NOT NULL);
INSERT INTO ListConfig VALUES
 ('frmUserListbox', 'SELECT U.ID, U.Username, U.Name, U.Active, CASE WHEN U.PDAUserFlag = 1 THEN ''Yes'' ELSE ''No'' END AS PDAUserCode FROM [User] AS U INNER JOIN (SELECT DISTINCT UserID FROM User_UserGroup) AS UUG ON UUG.UserID = U.ID ORDER BY U.Username'),
 ('frmUserListing', 'SELECT U.ID, U.Username, U.Name, U.Email, U.Active, CASE WHEN U.PDAUserFlag = 1 THEN ''Yes'' ELSE ''No'' END AS PDAUserCode FROM [User] AS U INNER JOIN (SELECT DISTINCT UserID FROM User_UserGroup) AS UUG ON UUG.UserID = U.ID ORDER BY U.Username'),
 ('frmUserGroupListbox', 'SELECT ID, Code, Description, Active FROM UserGroup ORDER BY Code'),
 ('frmUserGroupListing', 'SELECT ID, Code, Description, Active, IsTouchScreenGroup FROM UserGroup ORDER BY Code'),
 ('frmFunctionGroupListbox', 'SELECT ID, Code, Description, Active FROM FunctionGroup WHERE IsWebGroup = 0 ORDER BY Code'),
 ('frmFunctionGroupListing', 'SELECT ID, Code, Description, Active FROM FunctionGroup WHERE IsWebGroup = 0 ORDER BY Code'),
 ('frmWebFunctionGroupListbox', 'SELECT ID, Code, Description, Active FROM FunctionGroup WHERE IsWebGroup = 1 ORDER BY Code'),
 ('frmWebFunctionGroupListing', 'SELECT ID, Code, Description, Active FROM FunctionGroup WHERE IsWebGroup = 1 ORDER BY Code'),
 ('frmFunctionListbox', 'SELECT ID, Code, Description, Type FROM [Function] ORDER BY SortingPosition'),
 ('frmFunctionListing', 'SELECT ID, Code, Description, Type, ParentID, Notes FROM [Function] ORDER BY SortingPosition'),
 ('frmParamListbox', 'SELECT ID, Code, Description FROM Param WHERE ParamType = @p0 ORDER BY Code'),
 ('frmBranchListbox', 'SELECT ID, Code, Description FROM Branch ORDER BY Code'),
 ('frmWarehouseListbox', 'SELECT ID, Code, Description FROM Warehouse ORDER BY Code'),
 ('frmDepotListbox', 'SELECT ID, Code, Description FROM Depot ORDER BY Code'),
 ('frmWorkCentreListbox', 'SELECT ID, Code, Description FROM WorkCentre ORDER BY Code'),
 ('frmDriverListbox', 'SELECT ID, Code, Description FROM Driver ORDER BY Code');

CREATE TABLE RecordLock (LockTypeID INTEGER NOT NULL, RecordID INTEGER NOT NULL, SessionID TEXT NOT NULL, UserID INTEGER NOT NULL, UserName TEXT NOT NULL, Description TEXT, LockedAt DATETIME, PRIMARY KEY (LockTypeID, RecordID));

CREATE TABLE AuditLog (ID INTEGER PRIMARY KEY AUTOINCREMENT, SourceName TEXT NOT NULL, Action TEXT NOT NULL, RecordKey TEXT NOT NULL, Description TEXT NOT NULL, UserID INTEGER NOT NULL, LoggedAt DATETIME);

CREATE TABLE DefaultValue (GroupName TEXT NOT NULL, Code TEXT NOT NULL, ValueID INTEGER NOT NULL DEFAULT 0, Value TEXT NOT NULL DEFAULT '');
INSERT INTO DefaultValue VALUES
 ('USER', 'SHOW_AUTHORISATION_LEVELS', 1, ''),
 ('USER', 'SHOW_SECURITY_LEVEL', 1, ''),
 ('USER', 'SHOW_DEFAULT_LANGUAGE', 1, ''),
 ('USER', 'USER_LINKEDTODRIVER', 0, '0'),
 ('USER', 'USER_TOUCHSCREEN', 0, '0');

CREATE TABLE ModuleInstalled (ModuleID INTEGER PRIMARY KEY, Description TEXT NOT NULL);
INSERT INTO ModuleInstalled VALUES (1, 'User'), (12, 'ICS Mobile');

INSERT INTO Param (ID, ParamType, Code, Description) VALUES
 (1, 'YES_NO', 'Y', 'Yes'), (2, 'YES_NO', 'N', 'No'),
 (11, 'RECORD_LOCK_TYPE', '228', 'User'), (12, 'RECORD_LOCK_TYPE', '229', 'User Group'), (14, 'RECORD_LOCK_TYPE', '230', 'Function Group'), (13, 'RECORD_LOCK_TYPE', '231', 'Functions'),
 (21, 'COUNTRY', 'AU', 'Australia'), (22, 'COUNTRY', 'DE', 'Germany'), (23, 'COUNTRY', 'NZ', 'New Zealand'),
 (31, 'PURCHASE_ORDER_AUTH_LEVEL', 'L1', 'Up to 1,000'), (32, 'PURCHASE_ORDER_AUTH_LEVEL', 'L2', 'Up to 10,000'),
 (41, 'SECURITY_LEVEL', 'LOW', 'Low'), (42, 'SECURITY_LEVEL', 'HIGH', 'High');
INSERT INTO Param_ML (ID, ParamID, LanguageID, Code, Description) VALUES (1, 22, 2, 'DE', 'Deutschland');

CREATE TABLE Branch (ID INTEGER PRIMARY KEY, Code TEXT COLLATE NOCASE NOT NULL, Description TEXT NOT NULL);
INSERT INTO Branch VALUES (1, 'SYD', 'Sydney'), (2, 'MEL', 'Melbourne');
CREATE TABLE Warehouse (ID INTEGER PRIMARY KEY, Code TEXT COLLATE NOCASE NOT NULL, Description TEXT NOT NULL);
INSERT INTO Warehouse VALUES (1, 'WH1', 'Main warehouse'), (2, 'WH2', 'Overflow warehouse');
CREATE TABLE Depot (ID INTEGER PRIMARY KEY, Code TEXT COLLATE NOCASE NOT NULL, Description TEXT NOT NULL);
INSERT INTO Depot VALUES (1, 'D1', 'North depot'), (2, 'D2', 'South depot');
CREATE TABLE WorkCentre (ID INTEGER PRIMARY KEY, Code TEXT COLLATE NOCASE NOT NULL, Description TEXT NOT NULL);
INSERT INTO WorkCentre VALUES (1, 'WC1', 'Assembly'), (2, 'WC2', 'Packing');
CREATE TABLE Driver (ID INTEGER PRIMARY KEY, Code TEXT COLLATE NOCASE NOT NULL, Description TEXT NOT NULL);
INSERT INTO Driver VALUES (1, 'DRV1', 'Dan Driver'), (2, 'DRV2', 'Dora Driver');

INSERT INTO [User] (Username, Name, Password, CountryID, Active, CreatedDateTime, LastUpdatedDateTime) VALUES
 ('admin', 'Administrator', 'jhKvlx0mawtGol6gV6+0mw==', -1, 1, datetime('now','localtime'), datetime('now','localtime'));
INSERT INTO UserCategory (UserName, Category) VALUES ('pCjutYfqeKvznqU59+ggtQ==', 1);
INSERT INTO SystemInfo (PasswordsUpdated) VALUES (1);
