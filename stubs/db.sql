-- Stand-in for the host program's database: the tables that the program's SQL and the
-- stand-ins use, with a few sample rows for a try. Loaded by services.sh.
CREATE DATABASE IF NOT EXISTS intrasell CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'intrasell'@'localhost' IDENTIFIED BY 'intrasell';
CREATE USER IF NOT EXISTS 'intrasell'@'127.0.0.1' IDENTIFIED BY 'intrasell';
GRANT ALL ON intrasell.* TO 'intrasell'@'localhost';
GRANT ALL ON intrasell.* TO 'intrasell'@'127.0.0.1';
USE intrasell;

DROP TABLE IF EXISTS buchVorgang, ofAdressen, `buchvorgang-artikel`, variablen, vorgangEigenschaften, artikel;

CREATE TABLE buchVorgang (
  Typ varchar(4) NOT NULL,
  Nummer int NOT NULL,
  Datum datetime NOT NULL DEFAULT CURRENT_TIMESTAMP,
  AdrNr int NULL,
  Woher varchar(255) NULL,
  System varchar(50) NULL,
  TransportMethode varchar(50) NULL,
  SummeBrutto decimal(12,2) NULL,
  ZahlungsMethode varchar(50) NULL,
  Bezahlt tinyint(1) NOT NULL DEFAULT 0,
  Notiz varchar(2000) NOT NULL DEFAULT '',
  Status varchar(50) NULL,
  Zustellzeit varchar(50) NULL,
  PRIMARY KEY (Typ, Nummer)
);

CREATE TABLE ofAdressen (
  IDNR int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Name varchar(200) NULL,
  Email varchar(200) NULL,
  Tel varchar(50) NULL,
  Mobil varchar(50) NULL,
  Ort varchar(100) NULL,
  PLZ varchar(20) NULL,
  Adresse varchar(200) NULL,
  Status varchar(50) NULL,
  layoutX int NULL,
  layoutY int NULL
);

CREATE TABLE `buchvorgang-artikel` (
  ID int NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Typ varchar(4) NOT NULL,
  Nummer int NOT NULL,
  ArtNr varchar(50) NULL,
  Bezeichnung varchar(200) NULL,
  MWSTSatz decimal(5,2) NULL,
  Stk decimal(10,2) NULL,
  Preis_Brutto decimal(12,2) NULL
);

-- The stand-ins' own: the host's variables, the named properties of an order, the articles.
CREATE TABLE variablen (
  Name varchar(100) NOT NULL PRIMARY KEY,
  Wert varchar(4000) NULL
);

CREATE TABLE vorgangEigenschaften (
  Typ varchar(4) NOT NULL,
  Nummer int NOT NULL,
  Name varchar(100) NOT NULL,
  Wert varchar(4000) NULL,
  PRIMARY KEY (Typ, Nummer, Name)
);

CREATE TABLE artikel (
  ArtNr varchar(50) NOT NULL PRIMARY KEY,
  Bezeichnung varchar(200) NULL,
  Preis decimal(12,2) NULL,
  MWST decimal(5,2) NULL,
  Online tinyint(1) NOT NULL DEFAULT 1
);

INSERT INTO variablen (Name, Wert) VALUES
  ('Firma', 'Pizzeria Test'), ('Firma_Adresse', 'Hauptplatz 1'), ('Firma_PLZ', '1010'),
  ('Firma_Ort', 'Wien'), ('Firma_Email', 'office@pizzeria-test.example'), ('Firma_Tel', '01 234567'),
  ('Firma_UID', 'ATU12345678'), ('Firma_Oeffnungszeiten', 'Mo-So 11-22');

INSERT INTO ofAdressen (IDNR, Name, Email, Tel, Mobil, Ort, PLZ, Adresse, Status, layoutX, layoutY) VALUES
  (1, 'Tisch 1', NULL, NULL, NULL, 'Saal', NULL, NULL, 'Tisch', 3, 4),
  (2, 'Tisch 2', NULL, NULL, NULL, 'Garten', NULL, NULL, 'Tisch', NULL, NULL),
  (3, 'Maria Muster', 'maria@example.org', NULL, '0664 1234567', 'Wien', '1020', 'Praterstrasse 5', NULL, NULL, NULL),
  (4, 'Laufkunde', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);

INSERT INTO buchVorgang (Typ, Nummer, Datum, AdrNr, Woher, System, TransportMethode, SummeBrutto, ZahlungsMethode, Bezahlt, Notiz, Status, Zustellzeit) VALUES
  ('AU', 4, NOW(), 3, 'VIP:orderid:_VXU2ZT', 'VIP', 'Zustellung', 23.80, 'Bar', 0, 'Bitte läuten', NULL, NULL),
  ('AU', 5, NOW(), 4, NULL, NULL, 'Abholung', 9.50, 'Bar', 0, '', NULL, NULL),
  ('KU', 1, NOW(), 1, NULL, NULL, NULL, 14.30, NULL, 0, '', NULL, NULL),
  ('AR', 1, NOW(), 4, NULL, NULL, NULL, 9.50, 'Bar', 1, '', NULL, NULL);

INSERT INTO `buchvorgang-artikel` (Typ, Nummer, ArtNr, Bezeichnung, MWSTSatz, Stk, Preis_Brutto) VALUES
  ('AU', 4, '101', 'Pizza Margherita', 10, 2, 9.50),
  ('AU', 4, '201', 'Cola 0,5l', 20, 1, 4.80),
  ('AU', 5, '101', 'Pizza Margherita', 10, 1, 9.50),
  ('KU', 1, '102', 'Pizza Salami', 10, 1, 10.50),
  ('KU', 1, '202', 'Mineral 0,5l', 20, 1, 3.80),
  ('AR', 1, '101', 'Pizza Margherita', 10, 1, 9.50);

INSERT INTO artikel (ArtNr, Bezeichnung, Preis, MWST, Online) VALUES
  ('101', 'Pizza Margherita', 9.50, 10, 1),
  ('102', 'Pizza Salami', 10.50, 10, 1),
  ('201', 'Cola 0,5l', 4.80, 20, 1),
  ('202', 'Mineral 0,5l', 3.80, 20, 1),
  ('900', 'Gutschein intern', 10.00, 0, 0);
