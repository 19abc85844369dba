-- FSVIG.fgd: full-text index per article (staArtikelInhalt). Written by the update writers of
-- the reader and of the service (which keeps its own FSVIG.fgd in the same layout), read by
-- modSuchen. ID is an AutoNumber left to the database.
--
-- A .fgd file is a SQLite file, opened through the OleDb stand-in (stubs/OleDb). Types as the
-- stand-in reads them: TEXT (IDs, names, memo text) -> String, INTEGER -> Int64, BIT (Yes/No)
-- -> Boolean, DATETIME -> Date (stored as text 'yyyy-MM-dd HH:mm:ss'), DOUBLE -> Double.
-- Each table has the primary key the OleDbCommandBuilder needs for UPDATE and DELETE.

CREATE TABLE staArtikelInhalt (
    ID                                 INTEGER PRIMARY KEY AUTOINCREMENT,
    IDArtikel                          TEXT,
    Inhalt                             TEXT
);

CREATE INDEX idxArtikelInhaltIDArtikel ON staArtikelInhalt (IDArtikel);
