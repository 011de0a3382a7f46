-- Railway reservation database (rmsEntities27), SQLite. Made by the app when its database is empty.
CREATE TABLE Announcements (Id INTEGER PRIMARY KEY AUTOINCREMENT, title TEXT, Description TEXT);
CREATE TABLE Tickets (Tid INTEGER PRIMARY KEY AUTOINCREMENT, Source TEXT, Dest TEXT, train TEXT, Seat_Id INTEGER NOT NULL, trainclass TEXT, date TEXT, custmor TEXT);
CREATE TABLE Employees (Emp_id TEXT PRIMARY KEY, EmpName TEXT, Address TEXT, Phone TEXT, Date_joined TEXT, Gender TEXT);
CREATE TABLE Users (Id INTEGER PRIMARY KEY AUTOINCREMENT, Username TEXT, Password TEXT, Role TEXT);
CREATE TABLE Trains (train_name TEXT PRIMARY KEY, Status INTEGER NOT NULL, Seats INTEGER NOT NULL);
CREATE TABLE Times (Id INTEGER PRIMARY KEY AUTOINCREMENT, Depart_time TEXT, Ariv_time TEXT, stn_name TEXT, tname TEXT);
CREATE TABLE Stations (St_name TEXT PRIMARY KEY, noOfPlatform INTEGER);
CREATE TABLE Fares (ReceiptId INTEGER PRIMARY KEY AUTOINCREMENT, source TEXT, dest TEXT, Class TEXT, fareRate TEXT);
CREATE TABLE Customers (Id INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Email TEXT, Password TEXT, Phone TEXT, Gender TEXT);
CREATE TABLE Trainstops (Id INTEGER PRIMARY KEY AUTOINCREMENT, train TEXT, station TEXT);
CREATE TABLE ManageSeats (Id INTEGER PRIMARY KEY AUTOINCREMENT, tname TEXT, Seatnum INTEGER NOT NULL, res_date TEXT);
CREATE TABLE Soldtickets (Id INTEGER PRIMARY KEY AUTOINCREMENT, Source TEXT, Dest TEXT, train TEXT, Seat_Id INTEGER NOT NULL, train_class TEXT, date TEXT, custmor TEXT);
-- No page makes an admin login: the first one comes with the database (change its password on Home/Pass).
INSERT INTO Users (Username, Password, Role) VALUES ('admin', 'admin', 'admin');
