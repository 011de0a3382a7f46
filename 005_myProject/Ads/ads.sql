-- Ads database (Database1Entities2), SQLite. Made by the app when its database is empty.
CREATE TABLE Ads (Id INTEGER PRIMARY KEY AUTOINCREMENT, Uid INTEGER NOT NULL, Title TEXT, Category TEXT);
CREATE TABLE Admins (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, userName TEXT, Email TEXT, password TEXT);
CREATE TABLE Users (Id INTEGER PRIMARY KEY AUTOINCREMENT, UserName TEXT NOT NULL, Passward TEXT NOT NULL);
