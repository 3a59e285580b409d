-- Make: sqlite3 src/Resources/RENBEDORPruef7User.fgd < src/Datenbank/RENBEDORPruef7User.sql (from the project root, file absent)
-- Schema of the user database RENBEDORPruef7User.fgd (roaming profile): projects with their
-- positions, and the user's additional ("Zusatz") inspection books that projects refer to by
-- staProjekte.IDPruefbuchZ.
-- Written from the SQL and DataRow accesses in src/; SQLite file read through stubs/Jet.
-- Keys are GUID strings. Types: TEXT = Jet Text/Memo, SMALLINT = Jet Integer, BIT = Jet Yes/No,
-- DATETIME = Jet Date/Time. Text compares without case, as in Jet.

PRAGMA page_size = 1024;

CREATE TABLE staProjekte (
  IDProjekt TEXT COLLATE NOCASE PRIMARY KEY,
  IDPruefbuch TEXT COLLATE NOCASE,
  IDPruefbuchZ TEXT COLLATE NOCASE,
  Projektkennung TEXT COLLATE NOCASE,
  Projektdaten TEXT COLLATE NOCASE,
  Beschreibung TEXT COLLATE NOCASE,
  ONLVDaten TEXT COLLATE NOCASE,
  ONLVNamespaceUri TEXT COLLATE NOCASE,
  ONLVSchema TEXT COLLATE NOCASE,
  Erstelldatum DATETIME,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);

CREATE TABLE staProjekteDaten (
  IDProjektDaten TEXT COLLATE NOCASE PRIMARY KEY,
  IDProjekt TEXT COLLATE NOCASE,
  HG TEXT COLLATE NOCASE,
  HGBezeichnung TEXT COLLATE NOCASE,
  OG TEXT COLLATE NOCASE,
  OGBezeichnung TEXT COLLATE NOCASE,
  LG TEXT COLLATE NOCASE,
  ULG TEXT COLLATE NOCASE,
  Pos TEXT COLLATE NOCASE,
  FPos TEXT COLLATE NOCASE,
  LGULFPos TEXT COLLATE NOCASE,
  Bezeichnung TEXT COLLATE NOCASE,
  Herkunftskennzeichen TEXT COLLATE NOCASE,
  Einheit TEXT COLLATE NOCASE,
  Normalposition TEXT COLLATE NOCASE,
  Leistungsteil TEXT COLLATE NOCASE,
  LVMenge TEXT COLLATE NOCASE,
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
  Importiert BIT,
  Validieren BIT,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);
CREATE INDEX ixProjekteDaten ON staProjekteDaten (IDProjekt);

-- Only ever emptied per project (frmProjektAssistentChange).
CREATE TABLE staProjektExport (
  IDProjektExport TEXT COLLATE NOCASE PRIMARY KEY,
  IDProjekt TEXT COLLATE NOCASE
);

-- Additional books, shaped like staPruefbuch / staPruefbuchDaten of the main file.
CREATE TABLE staPruefbuchZ (
  IDPruefbuchZ TEXT COLLATE NOCASE PRIMARY KEY,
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

-- ZWert: the value the project editor shows in its "Zusatz" column for a matching position.
CREATE TABLE staPruefbuchZDaten (
  IDPruefbuchZDaten TEXT COLLATE NOCASE PRIMARY KEY,
  IDPruefbuchZ TEXT COLLATE NOCASE,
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
  ZWert TEXT COLLATE NOCASE,
  Aenderung DATETIME,
  AenderungVon TEXT COLLATE NOCASE
);
CREATE INDEX ixPruefbuchZDaten ON staPruefbuchZDaten (IDPruefbuchZ);
