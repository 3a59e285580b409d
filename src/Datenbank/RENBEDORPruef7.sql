-- Make: sqlite3 src/Resources/RENBEDORPruef7.fgd < src/Datenbank/RENBEDORPruef7.sql (from the project root, file absent)
-- Schema of the main database RENBEDORPruef7.fgd (machine-wide data folder): proxy, licences,
-- print configuration (staLizenzenNews) and the standard inspection books of the online update.
-- Written from the SQL and DataRow accesses in src/; SQLite file read through stubs/Jet.
-- Keys are GUID strings. Types: TEXT = Jet Text/Memo, INT = Jet Long, SMALLINT = Jet Integer,
-- BIT = Jet Yes/No, DATETIME = Jet Date/Time. Text compares without case, as in Jet.

PRAGMA page_size = 1024;

CREATE TABLE vgProxy (
  IDProxy TEXT COLLATE NOCASE PRIMARY KEY,
  ProxyServer TEXT COLLATE NOCASE,
  ProxyUser TEXT COLLATE NOCASE,
  ProxyPassword TEXT COLLATE NOCASE,
  ProxyDomain TEXT COLLATE NOCASE,
  ProxyAuthType SMALLINT
);

CREATE TABLE staAppLizenzen (
  IDAppLizenzen TEXT COLLATE NOCASE PRIMARY KEY,
  AppLizenznummer INT,
  Name TEXT COLLATE NOCASE,
  Ort TEXT COLLATE NOCASE,
  Lizenzkey TEXT COLLATE NOCASE,
  Registrierung TEXT COLLATE NOCASE,
  Freischaltung TEXT COLLATE NOCASE,
  FreischaltungAm DATETIME,
  IDLizenzart INT,
  IDINTApplication INT,
  Aenderung DATETIME
);

CREATE TABLE staAppLizenzenArtikel (
  IDAppLizenzenArtikel TEXT COLLATE NOCASE PRIMARY KEY,
  IDAppLizenzen TEXT COLLATE NOCASE,
  AppLizenznummer INT,
  IDArtikel TEXT COLLATE NOCASE,
  Ausgabedatum DATETIME,
  nAktiv BIT
);

-- One row per workstation (AenderungVon) with Bezeichnung 'PrintTabelleConfig' holds the print
-- table configuration as XML with schema in Inhalt.
CREATE TABLE staLizenzenNews (
  IDLizenzenNews TEXT COLLATE NOCASE PRIMARY KEY,
  Bezeichnung TEXT COLLATE NOCASE,
  Inhalt TEXT COLLATE NOCASE,
  Von DATETIME,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);

CREATE TABLE staPruefbuch (
  IDPruefbuch TEXT COLLATE NOCASE PRIMARY KEY,
  AppLizenznummer INT,
  Bezeichnung TEXT COLLATE NOCASE,
  LBVIVersion TEXT COLLATE NOCASE,
  ONLVSchema TEXT COLLATE NOCASE,
  ONLVSchemaNamespaceUri TEXT COLLATE NOCASE,
  GueltigAb DATETIME,
  GueltigBis DATETIME,
  nAktiv BIT,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);

-- LG, ULG and Pos are text: frmPruefbuchEingabe writes them back zero-padded ("05") or "".
CREATE TABLE staPruefbuchDaten (
  IDPruefbuchDaten TEXT COLLATE NOCASE PRIMARY KEY,
  IDPruefbuch TEXT COLLATE NOCASE,
  LG TEXT COLLATE NOCASE,
  ULG TEXT COLLATE NOCASE,
  Pos TEXT COLLATE NOCASE,
  FPos TEXT COLLATE NOCASE,
  LGULFPos TEXT COLLATE NOCASE,
  Zeile SMALLINT,
  Pruefgut TEXT COLLATE NOCASE,
  Pruefart TEXT COLLATE NOCASE,
  Kurzbeschreibung TEXT COLLATE NOCASE,
  Beschreibung TEXT COLLATE NOCASE,
  Haeufigkeit TEXT COLLATE NOCASE,
  Veranlassung TEXT COLLATE NOCASE,
  Durchführung TEXT COLLATE NOCASE,
  Kostentragung TEXT COLLATE NOCASE,
  Grundlagen TEXT COLLATE NOCASE,
  Hilfsmittel TEXT COLLATE NOCASE,
  Dokumentation TEXT COLLATE NOCASE,
  Bemerkung TEXT COLLATE NOCASE,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);
CREATE INDEX ixPruefbuchDaten ON staPruefbuchDaten (IDPruefbuch);
