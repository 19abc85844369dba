-- FSVWB.fgd: the dictionary (Woerterbuch) the reader loads in modDaten (MakeDSWoerterbuch).
--
-- A .fgd file is a SQLite file, opened through the OleDb stand-in (stubs/OleDb). Types as the
-- stand-in reads them: TEXT (IDs, names, memo text) -> String, INTEGER -> Int64, BIT (Yes/No)
-- -> Boolean, DATETIME -> Date (stored as text 'yyyy-MM-dd HH:mm:ss'), DOUBLE -> Double.
-- Each table has the primary key the OleDbCommandBuilder needs for UPDATE and DELETE.

CREATE TABLE staWoerterbuchProduktion (
    IDWoerterbuchProduktion            TEXT PRIMARY KEY,
    Bezeichnung                        TEXT,
    Stichdatum                         DATETIME,
    Aenderungsdatum                    DATETIME,
    CountBegriffe                      INTEGER,
    CountLink                          INTEGER,
    nAktiv                             BIT
);

CREATE TABLE staWoerterbuchProduktionInhalt (
    IDWoerterbuchProduktionInhalt      TEXT PRIMARY KEY,
    IDBegriff                          TEXT,
    IDProduktVersion                   TEXT,
    IDWeiterePublikationen             TEXT,
    IDOrganisation                     TEXT,
    Begriff                            TEXT,
    BegriffRTF                         TEXT,
    Kurz                               TEXT,
    KurzRTF                            TEXT,
    Abkuerzung                         TEXT,
    Definition                         TEXT,
    DefinitionRTF                      TEXT,
    Veraltet                           BIT,
    nAktiv                             BIT,
    BegriffBook                        TEXT,
    BegriffMitKurz                     TEXT,
    strInhaltNummer                    TEXT,
    PubArt                             INTEGER,
    Sortierung                         TEXT,
    Seite                              INTEGER,
    IDWoerterbuchProduktion            TEXT
);

CREATE TABLE staWoerterbuchProduktionLinks (
    IDWoerterbuchProduktionLinks       TEXT PRIMARY KEY,
    IDBegriffLinks                     TEXT,
    IDBegriff                          TEXT,
    IDBegriffZU                        TEXT,
    BStart                             INTEGER,
    BEnde                              INTEGER,
    IDWoerterbuchProduktion            TEXT
);
