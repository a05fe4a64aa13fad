-- Stand-in for the host program's database: the tables and columns that STOinstall's step 3
-- reads and writes, with the rows it expects to find.
CREATE TABLE BlankForms (ID INTEGER PRIMARY KEY, Blank TEXT);
CREATE TABLE BlankFormRows (ID INTEGER PRIMARY KEY, BlankID INTEGER, TypeID INTEGER, Langv TEXT, FileProgramm TEXT);
CREATE TABLE BuhTempls (ID INTEGER PRIMARY KEY, TextName TEXT, BlankID INTEGER);
CREATE TABLE DocumentParamNames (ID INTEGER PRIMARY KEY, ParamName TEXT, TypeID INTEGER, Flag INTEGER DEFAULT 0);
CREATE TABLE RowParamNames (ID INTEGER PRIMARY KEY, ParamName TEXT, TypeID INTEGER, AllowType INTEGER DEFAULT 0);
CREATE TABLE DocumentParams (ID INTEGER PRIMARY KEY, ItemID INTEGER, ParamID INTEGER, Val_1 INTEGER, Val_2 REAL, Val_3 TEXT, Val_4 INTEGER, Val_5 REAL, Val_6 TEXT, Val_7 INTEGER, Val_8 INTEGER);
CREATE TABLE RowParams (ID INTEGER PRIMARY KEY, ItemID INTEGER, ParamID INTEGER, Val_1 INTEGER, Val_2 REAL, Val_3 TEXT, Val_4 INTEGER, Val_5 REAL, Val_6 TEXT, Val_7 INTEGER, Val_8 INTEGER);
CREATE TABLE Articles (ID INTEGER PRIMARY KEY, TextName TEXT);
CREATE TABLE Persons (ID INTEGER PRIMARY KEY, TextName TEXT);
CREATE TABLE ReportA (ID INTEGER PRIMARY KEY, TextName TEXT, AccID INTEGER, [Order] INTEGER, GraphTypeID INTEGER, GraphStep INTEGER, GraphPok INTEGER, GraphGroup INTEGER);
CREATE TABLE ReportARows (ID INTEGER PRIMARY KEY, RepID INTEGER, ItemID INTEGER, Param TEXT);
CREATE TABLE ColumnSetup (ID INTEGER PRIMARY KEY, UserID INTEGER, Form TEXT, [Column] TEXT, Caption TEXT, Memo TEXT, Param TEXT, Show INTEGER, Width INTEGER, WidthStart INTEGER, OrderNum INTEGER);

INSERT INTO BlankForms (Blank) VALUES ('Накладная');
INSERT INTO BuhTempls (ID, TextName, BlankID) VALUES (101, 'Расход', 1);
INSERT INTO DocumentParamNames (ParamName, TypeID, Flag) VALUES ('договор', 3, 0), ('доверенное_лицо', 8, 0), ('служебный', 1, 1);
INSERT INTO RowParamNames (ParamName, TypeID) VALUES ('гарантия', 3), ('замена', 7);
INSERT INTO ColumnSetup (UserID, Form, [Column], Param, Show, Width, OrderNum) VALUES
 (1, 'FrmDocs_all', 'DocMemo', 'Documents', 0, 80, 5), (1, 'FrmDocs_all', 'DocText', 'Documents', -1, 120, 6),
 (1, 'FrmDocs_nakl', 'DocMemo', 'Documents', 0, 80, 5), (1, 'FrmDocs_nakl', 'DocText', 'Documents', -1, 120, 6);
