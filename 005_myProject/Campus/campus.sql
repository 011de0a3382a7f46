-- Campus timetable database (CampusDBEntities1 and AccounDBEntities), SQLite. Made by the app when its database is empty.
CREATE TABLE Batches (id INTEGER PRIMARY KEY AUTOINCREMENT, B_Name TEXT);
CREATE TABLE Courses (id INTEGER PRIMARY KEY AUTOINCREMENT, C_Code TEXT, C_Title TEXT, C_Hr TEXT);
CREATE TABLE Degrees (id INTEGER PRIMARY KEY AUTOINCREMENT, D_Name TEXT);
CREATE TABLE Rooms (id INTEGER PRIMARY KEY AUTOINCREMENT, RoomNo INTEGER);
CREATE TABLE Sections (id INTEGER PRIMARY KEY AUTOINCREMENT, Section_Name TEXT, Shift_Name TEXT, Degree_Name TEXT, Batch_Name TEXT);
CREATE TABLE Shifts (id INTEGER PRIMARY KEY AUTOINCREMENT, S_Name TEXT);
CREATE TABLE Teachers (id INTEGER PRIMARY KEY AUTOINCREMENT, T_Name TEXT, Type TEXT);
CREATE TABLE TimeTables (id INTEGER PRIMARY KEY AUTOINCREMENT, Time TEXT, Day TEXT, Batch TEXT, Shift TEXT, Degree TEXT, Section TEXT, RoomNo TEXT, Teacher TEXT, Course TEXT, Date TEXT, Makeup INTEGER NOT NULL);
CREATE TABLE Users (UserId INTEGER PRIMARY KEY AUTOINCREMENT, UserName TEXT UNIQUE);
CREATE TABLE webpages_Membership (UserId INTEGER PRIMARY KEY, CreateDate DATETIME, ConfirmationToken TEXT, IsConfirmed BIT, LastPasswordFailureDate DATETIME,
    PasswordFailuresSinceLastSuccess INTEGER NOT NULL, Password TEXT NOT NULL, PasswordChangedDate DATETIME, PasswordSalt TEXT NOT NULL,
    PasswordVerificationToken TEXT, PasswordVerificationTokenExpirationDate DATETIME);
CREATE TABLE webpages_OAuthMembership (Provider TEXT NOT NULL, ProviderUserId TEXT NOT NULL, UserId INTEGER NOT NULL, PRIMARY KEY (Provider, ProviderUserId));
CREATE TABLE webpages_Roles (RoleId INTEGER PRIMARY KEY AUTOINCREMENT, RoleName TEXT NOT NULL UNIQUE);
CREATE TABLE webpages_UsersInRoles (UserId INTEGER NOT NULL, RoleId INTEGER NOT NULL, PRIMARY KEY (UserId, RoleId));
-- No page makes accounts or roles: the role "admin" and its first user (password "admin", a PBKDF2 hash) come with the database.
INSERT INTO webpages_Roles (RoleName) VALUES ('admin');
INSERT INTO Users (UserName) VALUES ('admin');
INSERT INTO webpages_Membership (UserId, CreateDate, IsConfirmed, PasswordFailuresSinceLastSuccess, Password, PasswordChangedDate, PasswordSalt)
    VALUES (1, '2026-01-01 00:00:00', 1, 0, 'QaCjCmzsocwMcBvr5PCL7xDpmxKNV0MqEeuQvDSJyGeEdE7KzdfQTsGs2MWYWFKR', '2026-01-01 00:00:00', '');
INSERT INTO webpages_UsersInRoles (UserId, RoleId) VALUES (1, 1);
