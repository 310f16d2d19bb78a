-- Stand-in for the SYRINEX ERP database (not this program's): only the tables and columns that
-- the program reads and writes, in MySQL syntax for MariaDB. Keys the import inserts are
-- AUTO_INCREMENT, so "Select @@Identity" answers. Mandant.Zusatz2 holds the Mandant's INI text
-- ([MANDANT] with EMAILFILENAME= and Versand_MWST=).
CREATE TABLE IF NOT EXISTS Mandant (
  Mandant INT AUTO_INCREMENT PRIMARY KEY,
  Firma1 VARCHAR(100), Name VARCHAR(100), Vorname VARCHAR(100), Strasse VARCHAR(100),
  Plz VARCHAR(10), Ort VARCHAR(100), Telefon VARCHAR(50), Steuernummer VARCHAR(50),
  Bank1 VARCHAR(100), Bankleitzahl1 VARCHAR(20), Kontonummer1 VARCHAR(30), IBAN1 VARCHAR(34), BIC1 VARCHAR(11),
  Bank2 VARCHAR(100), Bankleitzahl2 VARCHAR(20), Kontonummer2 VARCHAR(30), IBAN2 VARCHAR(34), BIC2 VARCHAR(11),
  Zusatz2 TEXT
);

CREATE TABLE IF NOT EXISTS Adressen (
  Adresse INT AUTO_INCREMENT PRIMARY KEY,
  Nummer INT, Firma1 VARCHAR(100), Name VARCHAR(100), Vorname VARCHAR(100), Strasse VARCHAR(100),
  PLZ VARCHAR(10), Ort VARCHAR(100), Steuernummer VARCHAR(50), FibuKontonummer VARCHAR(20),
  Fibusammelkonto VARCHAR(20), Zahlungskondition VARCHAR(100), Steuer INT, Waehrung VARCHAR(10)
);

CREATE TABLE IF NOT EXISTS Auftrag (
  Auftrag INT AUTO_INCREMENT PRIMARY KEY,
  Mandant INT, Art INT, Adresse1 INT, Vorgangsnummer VARCHAR(50) NOT NULL DEFAULT '',
  Vorgangsdatum DATETIME, Buchdatum DATETIME, Lieferdatum DATETIME,
  Steuer INT, `Währung` VARCHAR(10), Zahlungsart INT,
  Porto DECIMAL(12,2), Verpackung DECIMAL(12,2), Versicherung DECIMAL(12,2),
  Mindermengenzuschlag DECIMAL(12,2), Eilzuschlag DECIMAL(12,2),
  Skonto1 DECIMAL(5,2), Tage1 INT, SkontoDatum1 DATETIME,
  Skonto2 DECIMAL(5,2), Tage2 INT, SkontoDatum2 DATETIME, SkontoDatum3 DATETIME,
  Offen TINYINT NOT NULL DEFAULT 0, Gedruckt TINYINT NOT NULL DEFAULT 0,
  Abgeschlossen TINYINT NOT NULL DEFAULT 0, Storniert TINYINT NOT NULL DEFAULT 0,
  Fibu_Forderung TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE IF NOT EXISTS Positionen (
  Position INT AUTO_INCREMENT PRIMARY KEY,
  Auftrag INT, Adresse INT, Artikel INT, Art INT, Pos INT, PBezeichnung VARCHAR(255),
  Anzahl DECIMAL(12,3), Preis DECIMAL(12,4)
);

CREATE TABLE IF NOT EXISTS Artikel (
  Artikel INT AUTO_INCREMENT PRIMARY KEY,
  Artikelnummer VARCHAR(50), Bezeichnung VARCHAR(255), Umsatzsteuer INT, `Währung` INT, Warengruppe INT
);

CREATE TABLE IF NOT EXISTS Zahlart (
  Zahlungsart INT PRIMARY KEY,
  Art VARCHAR(100), Skonto1 DECIMAL(5,2), Tage1 INT, Skonto2 DECIMAL(5,2), Tage2 INT, Tage3 INT
);

-- One row per rate index (MwSt_Satz 1 to 3): MwSt before Datum, NMwSt from Datum, NEU_MWST from
-- NEU_Datum on.
CREATE TABLE IF NOT EXISTS MWST (
  MwSt_Satz INT PRIMARY KEY,
  MwSt DECIMAL(5,2), Datum DATETIME, NMwSt DECIMAL(5,2), NEU_Datum DATETIME, NEU_MWST DECIMAL(5,2)
);

CREATE TABLE IF NOT EXISTS Auftrag_Art (Art INT PRIMARY KEY, Bezeichnung VARCHAR(100));

CREATE TABLE IF NOT EXISTS Warengruppe (Warengruppe INT PRIMARY KEY, Bezeichnung VARCHAR(100));

CREATE TABLE IF NOT EXISTS geld (Zaehler INT PRIMARY KEY, Bezeichnung VARCHAR(10));
