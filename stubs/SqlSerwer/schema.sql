-- Stand-in for the Optima company database (SQL Server): the tables the program and the Optima
-- stand-in use, run by the SQL Server stand-in on a new database file, attached as schema CDN.
-- Text is compared without regard to case, as on SQL Server.
CREATE TABLE DefAtrybuty (DeA_DeAId INTEGER PRIMARY KEY, DeA_Kod TEXT COLLATE NOCASE, DeA_Format INT, DeA_Typ INT, DeA_Zalezny INT);
CREATE TABLE Towary (Twr_TwrId INTEGER PRIMARY KEY, Twr_Kod TEXT COLLATE NOCASE, Twr_Nazwa TEXT COLLATE NOCASE, Twr_EAN TEXT COLLATE NOCASE, Twr_KodDostawcy TEXT COLLATE NOCASE, Twr_NumerKat TEXT COLLATE NOCASE);
CREATE TABLE DaneBinarne (DAB_DABID INTEGER PRIMARY KEY AUTOINCREMENT, DAB_MagazynDanych INT, DAB_Wartosc BLOB, DAB_TwAID INT, DAB_NazwaPliku TEXT COLLATE NOCASE, DAB_Nazwa TEXT COLLATE NOCASE, DAB_TS_Zal TEXT, DAB_TS_Mod TEXT, DAB_Rozmiar INT, DAB_Sciezka TEXT COLLATE NOCASE);
CREATE TABLE TwrAtrybuty (TwA_TwAId INTEGER PRIMARY KEY AUTOINCREMENT, TwA_TwrId INT, TwA_DeAId INT, TwA_DABID INT);
CREATE TABLE DaneBinarneLinki (DBL_DBLId INTEGER PRIMARY KEY AUTOINCREMENT, DBL_TwrId INT, DBL_LocalFileName TEXT COLLATE NOCASE, DBL_NazwaPliku TEXT COLLATE NOCASE, DBL_Sciezka TEXT COLLATE NOCASE, DBL_WBazie INT, DBL_FileMode INT, DBL_Typ INT, DBL_DABID INT, DBL_TagLink TEXT, DBL_TagAlt TEXT, DBL_TagRel INT, DBL_TagTitle TEXT, DBL_ESklep INT);
INSERT INTO DefAtrybuty VALUES (1, 'FOTO', 5, 1, 0), (2, 'DOKUMENT', 5, 1, 0), (3, 'KOLOR', 1, 1, 0);
INSERT INTO Towary (Twr_Kod, Twr_Nazwa, Twr_EAN, Twr_KodDostawcy, Twr_NumerKat) VALUES
 ('AB12', 'Krzesło', '5900000000012', 'DOST-AB12', 'KAT-AB12'),
 ('CD34', 'Stół', '5900000000034', 'DOST-CD34', 'KAT-CD34'),
 ('EF56', 'Szafa', '5900000000056', 'DOST-EF56', 'KAT-EF56');
