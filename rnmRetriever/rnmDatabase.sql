-- The server's database, DBPath\rnmDatabase.rnm (DBPath = CommonApplicationData\RenameWatcher).
-- Column orders are fixed: the programs read AccessInfo by position.
CREATE TABLE AccessInfo (
    Kind TEXT, CreateDate DATETIME, UpdateDate DATETIME, DeleteDate DATETIME,
    DriveName TEXT, VolLabel TEXT, FileSystem TEXT, SerialNo TEXT, FileName TEXT,
    FileSize INTEGER, UserName TEXT, MachineName TEXT, IR INTEGER, DR DATETIME, BR BOOLEAN,
    SR1 TEXT, SR2 TEXT, Rno INTEGER PRIMARY KEY AUTOINCREMENT, OparationDate DATETIME,
    NewFileName TEXT);
CREATE INDEX AccessInfoOparationDate ON AccessInfo (OparationDate);
CREATE TABLE UserInfo (
    UserName TEXT, SectionCode INTEGER, UserRealName TEXT, IR INTEGER, BR BOOLEAN, SR TEXT);
CREATE TABLE MachineInfo (
    MachineName TEXT, SectionCode INTEGER, MachineRealName TEXT, IR INTEGER, BR BOOLEAN, SR TEXT);
CREATE TABLE SectionInfo (SectionID INTEGER, SectionName TEXT);
-- Section 0: rnmRetriever gives it to every new user and machine.
INSERT INTO SectionInfo (SectionID, SectionName) VALUES (0, '未所属');
