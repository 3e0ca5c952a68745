-- BralatiaTXDB: contact categories, the user and the contacts. The program runs it on a new
-- (empty) database file.
CREATE TABLE LinkFL (
    FLId INTEGER PRIMARY KEY,
    FLName TEXT,
    FLTxt TEXT
);
CREATE TABLE Users (
    UserNo TEXT PRIMARY KEY,
    UserName TEXT,
    Pass TEXT
);
CREATE TABLE LinkMan (
    LinkId INTEGER PRIMARY KEY,
    FLId INTEGER,
    LinkName TEXT,
    Tel TEXT,
    Email TEXT,
    Address TEXT
);
INSERT INTO Users (UserNo, UserName, Pass) VALUES ('admin', '管理员', 'admin');
