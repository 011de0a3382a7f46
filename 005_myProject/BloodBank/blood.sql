-- Blood bank database (dbEntities4), SQLite. Made by the app when its database is empty.
CREATE TABLE AcceptorAnswer (AccepId INTEGER PRIMARY KEY, Ans1 TEXT, Ans2 TEXT);
CREATE TABLE Acceptor (AcceptorId INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Password TEXT, Phone TEXT, BloodGrp TEXT, Status TEXT);
CREATE TABLE Donation (DonationId INTEGER PRIMARY KEY AUTOINCREMENT, DonorName TEXT, AcceptorName TEXT, DonorPhone TEXT, AcceptorPhone TEXT, DonorAddress TEXT, AcceptorAddress TEXT, BloodGrp TEXT, DonorGender TEXT, AcceptorGender TEXT, DonorAge INTEGER, AcceptorAge INTEGER);
CREATE TABLE DonorAnswer (DonId INTEGER PRIMARY KEY, Ans1 TEXT, Ans2 TEXT);
CREATE TABLE Donor (DonorId INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Password TEXT, Phone TEXT, BloodGrp TEXT, Status TEXT, Availability TEXT);
CREATE TABLE userss (UId INTEGER PRIMARY KEY AUTOINCREMENT, Name TEXT, Password TEXT, AccessLevel INTEGER, UserType TEXT);
-- No page makes accounts: one approved acceptor and one donor come with the database (log in on Home/Index).
INSERT INTO Acceptor (Name, Password, Phone, BloodGrp, Status) VALUES ('acceptor', 'acceptor', '0300-1111111', 'A+', 'Approved');
INSERT INTO Donor (Name, Password, Phone, BloodGrp, Status, Availability) VALUES ('donor', 'donor', '0300-2222222', 'A+', 'Approved', 'Available');
INSERT INTO userss (Name, Password, UserType) VALUES ('acceptor', 'acceptor', 'Acceptor'), ('donor', 'donor', 'Donor');
