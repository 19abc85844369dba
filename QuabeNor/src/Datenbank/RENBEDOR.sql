-- RENBEDOR.fgd: the database of the reader's previous version, read by frmDBLokalEingabe,
-- modDatenImportRENBEDOR01 (import source), modUpdateCDAbgleich (on the update disc) and
-- modUpdateLSServerAbgleich (on the local server). Columns are those these modules read.
--
-- A .fgd file is a SQLite file, opened through the OleDb stand-in (stubs/OleDb). Types as the
-- stand-in reads them: TEXT (IDs, names, memo text) -> String, INTEGER -> Int64, BIT (Yes/No)
-- -> Boolean, DATETIME -> Date (stored as text 'yyyy-MM-dd HH:mm:ss'), DOUBLE -> Double.
-- Each table has the primary key the OleDbCommandBuilder needs for UPDATE and DELETE.

CREATE TABLE staLizenzen (
    IDLizenzen                         TEXT PRIMARY KEY,
    Lizenznummer                       INTEGER,
    Name                               TEXT,
    Ort                                TEXT,
    Lizenzkey                          TEXT,
    Registrierung                      TEXT,
    Freischaltung                      TEXT,
    FreischaltungAm                    DATETIME,
    IDLizenztyp                        TEXT,
    IDLizenzart                        INTEGER,
    IDINTProduktgruppe                 INTEGER,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE pubRENBEDORAktuellSchiene (
    IDArtikel                          TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    Sortierung                         INTEGER,
    Bezeichnung                        TEXT,
    BezeichnungGB                      TEXT,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    Ausgabedatum                       DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
);

CREATE TABLE pubRENBEDORAktuellStrasse (
    IDArtikel                          TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    Sortierung                         INTEGER,
    Bezeichnung                        TEXT,
    BezeichnungGB                      TEXT,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    Ausgabedatum                       DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
);

CREATE TABLE staCDProduktion (
    IDCDProduktion                     TEXT PRIMARY KEY,
    IDProduktgruppe                    TEXT,
    Bezeichnung                        TEXT,
    InhaltLink                         TEXT,
    InhaltDatei                        TEXT,
    InhaltExt                          TEXT,
    Erstelldatum                       DATETIME,
    LetztesStichdatum                  DATETIME,
    Stichdatum                         DATETIME,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktgruppenArtikelgruppen (
    IDArtikelgruppe                    TEXT PRIMARY KEY,
    IDArtikelgruppeParent              TEXT,
    Bezeichnung                        TEXT,
    Langtext                           TEXT,
    Sortierung                         INTEGER,
    CD                                 BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktgruppenArtikelgruppenArtikel (
    IDArtikel                          TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    Sortierung                         INTEGER,
    Bezeichnung                        TEXT,
    BezeichnungGB                      TEXT,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    Erstelldatum                       DATETIME,
    Ausgabedatum                       DATETIME,
    Ausserkraftdatum                   DATETIME,
    Ausserkraftzahl                    INTEGER,
    Notifikationsnummer                INTEGER,
    Verbindlich                        BIT,
    Verbindlichzahl                    INTEGER,
    Vergriffen                         BIT,
    Ersetzt                            BIT,
    ErsetztDurch                       TEXT,
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktgruppenstruktur (
    IDProduktgruppenStruktur           TEXT PRIMARY KEY,
    IDProduktgruppe                    TEXT,
    KK                                 TEXT,
    UU                                 TEXT,
    RR                                 TEXT,
    NUMMER                             TEXT,
    NUMMERAlt                          TEXT,
    IDArt                              INTEGER,
    Titel                              TEXT,
    GBTitel                            TEXT,
    Ausgabedatum                       DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAnzeigen                          BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktgruppenstrukturAusnahmen (
    IDProduktgruppenStrukturAusnahmen  TEXT PRIMARY KEY,
    IDProduktgruppenStruktur           TEXT,
    IDProduktgruppe                    TEXT,
    KK                                 TEXT,
    UU                                 TEXT,
    RR                                 TEXT,
    NUMMER                             TEXT,
    NUMMERAlt                          TEXT,
    IDArt                              INTEGER,
    Titel                              TEXT,
    Beschreibung                       TEXT,
    BeschreibungRTF                    TEXT,
    BeschreibungHTML                   TEXT,
    Bemerkungen                        TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    ErsetztAm                          DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAnzeigen                          BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktVersionen (
    IDProduktVersion                   TEXT PRIMARY KEY,
    IDProduktgruppenStruktur           TEXT,
    Titel                              TEXT,
    GBTitel                            TEXT,
    Versionsnummer                     INTEGER,
    NummerAlt                          TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    ErsetztAm                          DATETIME,
    IDErsetztDurch                     TEXT,
    Ausserkraftdatum                   DATETIME,
    Ausserkraftzahl                    INTEGER,
    Notifikationsnummer                INTEGER,
    Verbindlich                        BIT,
    Verbindlichzahl                    INTEGER,
    DateiLink                          TEXT,
    DateiDatei                         TEXT,
    DateiExt                           TEXT,
    DateiDatum                         DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE staProduktVersionenArtikel (
    IDProduktArtikel                   TEXT PRIMARY KEY,
    IDProduktVersion                   TEXT,
    IDArtikel                          TEXT,
    Sortierung                         INTEGER,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    Ausgabedatum                       DATETIME,
    Ausserkraftdatum                   DATETIME,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE vgProduktgruppe (
    IDProduktgruppe                    TEXT PRIMARY KEY,
    IDINTProduktgruppe                 INTEGER,
    Bezeichnung                        TEXT,
    Langtext                           TEXT,
    Sortierung                         INTEGER,
    CD                                 BIT,
    Intern                             BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE vgSoftwareClient (
    IDSoftwareClient                   INTEGER PRIMARY KEY,
    Version                            DOUBLE
);

CREATE TABLE vgSoftwareServer (
    IDSoftwareServer                   INTEGER PRIMARY KEY,
    Version                            DOUBLE
);
