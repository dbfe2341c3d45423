-- A small NORREDEX 3W database: the tables are spelled as the import names them (MariaDB here tells case apart),
-- and GetAreaNid's lower-case "country" is a view of Country.
CREATE TABLE Continent (id INT PRIMARY KEY, name VARCHAR(100));
CREATE TABLE Region (id INT PRIMARY KEY, name VARCHAR(100), continentid INT);
CREATE TABLE Country (id INT PRIMARY KEY, name VARCHAR(100), countrycode VARCHAR(10) NULL, regionid INT NULL);
CREATE TABLE admin1names (id INT PRIMARY KEY, name VARCHAR(100), pcode VARCHAR(20), countryid INT);
CREATE TABLE admin2names (id INT PRIMARY KEY, name VARCHAR(100), pcode VARCHAR(20), admin1id INT);
CREATE TABLE admin3names (id INT PRIMARY KEY, name VARCHAR(100), pcode VARCHAR(20), admin2id INT);
CREATE TABLE admin4names (id INT PRIMARY KEY, name VARCHAR(100), pcode VARCHAR(20), admin3id INT);
CREATE TABLE capsector (id INT PRIMARY KEY, name VARCHAR(100));
CREATE TABLE stdsubsector (id INT PRIMARY KEY, name VARCHAR(100), capid INT);
CREATE TABLE sector (id INT PRIMARY KEY, name VARCHAR(100));
CREATE TABLE subsector (id INT PRIMARY KEY, name VARCHAR(100), sectorid INT);
CREATE TABLE projecttheme (id INT PRIMARY KEY, name VARCHAR(100));
CREATE TABLE Project (id INT PRIMARY KEY, projecttitle VARCHAR(200), startdate DATE NULL, enddate DATE NULL, deleted CHAR(1),
  sectorid VARCHAR(50), subsectorid BLOB, projectthemeid VARCHAR(50), fundingCurrency VARCHAR(10) NULL, fundingAmount DOUBLE NULL);
CREATE TABLE projectgeographiclocation (id INT PRIMARY KEY, projectid INT, countryid INT, placeNameId INT NULL);
CREATE VIEW country AS SELECT * FROM Country;
INSERT INTO Continent VALUES (1, 'Africa');
INSERT INTO Region VALUES (1, 'East Africa', 1);
INSERT INTO Country VALUES (1, 'Kenya', 'KEN', 1), (2, 'Somalia', NULL, 1);
INSERT INTO admin1names VALUES (1, 'Nairobi', 'KE030', 1);
INSERT INTO capsector VALUES (1, 'Health');
INSERT INTO stdsubsector VALUES (1, 'Primary care', 1);
INSERT INTO sector VALUES (1, 'Water and Sanitation');
INSERT INTO subsector VALUES (1, 'Water supply', 1);
INSERT INTO projecttheme VALUES (1, 'Drought');
INSERT INTO Project VALUES (1, 'Boreholes in Nairobi', '2012-03-01', '2012-12-31', '0', '1', '1', '1', 'USD', 250000);
INSERT INTO projectgeographiclocation VALUES (1, 1, 1, NULL);
