-- Schema and rows of the orders grids' database (003_DataGridCSharp, 008_DropDownInDataGrid).
-- start.sh makes src/Data/myDB.mdb from this file with sqlite3 when it is missing: the Jet OLE DB
-- stand-in beside it reads that file with SQLite.
CREATE TABLE tblOrders (intID INTEGER PRIMARY KEY AUTOINCREMENT, strOrganName TEXT, strPieceName TEXT, strSubPieceName TEXT, intPieceID INTEGER);
CREATE TABLE tblOrgan (intID INTEGER PRIMARY KEY, strOrganName TEXT);
CREATE TABLE tblParentPiece (intID INTEGER PRIMARY KEY, strPieceName TEXT);
CREATE TABLE tblChildPiece (intID INTEGER, strSubPieceName TEXT);
INSERT INTO tblOrgan VALUES (1, 'Sales'), (2, 'Service'), (3, 'Stores');
INSERT INTO tblParentPiece VALUES (1, 'Engine'), (2, 'Gearbox'), (3, 'Brakes');
INSERT INTO tblChildPiece VALUES (1, 'Piston'), (1, 'Crankshaft'), (1, 'Valve'), (2, 'Clutch'), (2, 'Gear set'), (3, 'Brake pad'), (3, 'Brake disc');
INSERT INTO tblOrders (strOrganName, strPieceName, strSubPieceName, intPieceID) VALUES
  ('Sales', 'Engine', 'Piston', 101), ('Service', 'Gearbox', 'Clutch', 202), ('Stores', 'Brakes', 'Brake disc', 303);
