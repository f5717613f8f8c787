-- The program's database: the tables and columns that its SQL names.
CREATE TABLE LanneNex (
    Number TEXT,
    sare_name TEXT,
    notic TEXT,
    mobile TEXT,
    edited TEXT,
    idID INTEGER,
    name TEXT,
    tand TEXT
);
CREATE TABLE LCIndexTbl (LCIndex INTEGER);
CREATE TABLE C_Raste (R_Marhalah INTEGER, R_Name TEXT, R_Path TEXT);
INSERT INTO C_Raste (R_Marhalah) VALUES (0);
-- Classes (Sofoof) and their sections (Fosool), read by GroupLists.
CREATE TABLE Sofoof (id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE Fosool (id INTEGER PRIMARY KEY, sofoofId INTEGER, name TEXT);
