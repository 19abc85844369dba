-- RENBEDOR2.fgd: the service's database (SollaVo) in its data folder strSYSDBPfad.
-- Tables and columns are those the service's SQL reads and writes (modUpdateGetClientDaten,
-- modUpdateAppClientAbgleich, modUpdateServerClientSchreiben, modUpdateAppServerClientSchreiben,
-- modUpdateWebStart, modUpdateProduktgruppenSchreiben, modUpdateLizenzSchreiben, modDatumDaten,
-- modDatenCheck). The article indexes are in FSVIG.fgd and FSVIS.fgd
-- (QuabeNor/src/Datenbank/FSVIG.sql, FSVIS.sql).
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
    LizenzkeyZusatz                    TEXT,
    FreischaltungAm                    DATETIME,
    IDLizenztyp                        TEXT,
    IDLizenzart                        INTEGER,
    IDINTProduktgruppe                 INTEGER,
    Aenderung                          DATETIME
);

CREATE TABLE staAppLizenzen (
    IDAppLizenzen                      TEXT PRIMARY KEY,
    AppLizenznummer                    INTEGER,
    Name                               TEXT,
    Ort                                TEXT,
    Lizenzkey                          TEXT,
    Registrierung                      TEXT,
    Freischaltung                      TEXT,
    LizenzkeyZusatz                    TEXT,
    FreischaltungAm                    DATETIME,
    IDLizenzart                        INTEGER,
    IDINTApplication                   INTEGER,
    Aenderung                          DATETIME
);

CREATE TABLE staAppLizenzenArtikel (
    IDAppLizenzenArtikel               TEXT PRIMARY KEY,
    IDAppLizenzen                      TEXT,
    AppLizenznummer                    INTEGER,
    IDArtikel                          TEXT,
    Ausgabedatum                       DATETIME,
    IDArt                              INTEGER,
    nAktiv                             BIT
);

CREATE TABLE staAppArtikel (
    IDArtikel                          TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    Sortierung                         INTEGER,
    Bezeichnung                        TEXT,
    BezeichnungGB                      TEXT,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
);

CREATE TABLE staAppArtikelArtikelgruppen (
    IDArtikelArtikelgruppen            TEXT PRIMARY KEY,
    IDArtikel                          TEXT,
    IDArtikelgruppe                    TEXT
);

CREATE TABLE staAppProdukt (
    IDAppProdukt                       TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    IDProduktgruppenStruktur           TEXT,
    Bezeichnung                        TEXT,
    BezeichnungGB                      TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    KomplettLink                       TEXT,
    KomplettDatei                      TEXT,
    KomplettExt                        TEXT,
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    nAktiv                             BIT
);

CREATE TABLE staAppProduktArtikel (
    IDAppProduktArtikel                TEXT PRIMARY KEY,
    IDAppProdukt                       TEXT,
    IDArtikel                          TEXT,
    Sortierung                         INTEGER,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
);

CREATE TABLE staAppProduktVersionen (
    IDAppProduktVersion                TEXT PRIMARY KEY,
    IDArtikelgruppe                    TEXT,
    IDProduktgruppenStruktur           TEXT,
    Titel                              TEXT,
    GBTitel                            TEXT,
    Versionsnummer                     INTEGER,
    NummerAlt                          TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    AenderungsdatumIntern              DATETIME,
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
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    DateiDatum                         DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT
);

CREATE TABLE staAppProduktVersionenArtikel (
    IDAppProduktVersionArtikel         TEXT PRIMARY KEY,
    IDAppProduktVersion                TEXT,
    IDArtikel                          TEXT,
    Sortierung                         INTEGER,
    Bezeichnung                        TEXT,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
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
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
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
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT
);

CREATE TABLE vgProduktgruppe (
    IDProduktgruppe                    TEXT PRIMARY KEY,
    IDINTProduktgruppe                 INTEGER,
    Bezeichnung                        TEXT,
    Langtext                           TEXT,
    Sortierung                         INTEGER,
    CD                                 BIT,
    Intern                             BIT,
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
    nAktiv                             BIT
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
    nAktiv                             BIT
);

CREATE TABLE staProduktgruppenstrukturAusnahmen (
    IDProduktgruppenStrukturAusnahmen  TEXT PRIMARY KEY,
    IDProduktgruppenStruktur           TEXT,
    IDProduktgruppe                    TEXT,
    KK                                 TEXT,
    UU                                 TEXT,
    RR                                 TEXT,
    NUMMER                             TEXT,
    IDArt                              INTEGER,
    Titel                              TEXT,
    BeschreibungRTF                    TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    ErsetztAm                          DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAnzeigen                          BIT,
    nAktiv                             BIT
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
    AenderungsdatumIntern              DATETIME,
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
    md5FGD                             TEXT,
    PDFSeiten                          INTEGER,
    StartSeite                         INTEGER,
    DateiDatum                         DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT
);

CREATE TABLE staProduktVersionenArtikel (
    IDProduktArtikel                   TEXT PRIMARY KEY,
    IDProduktVersion                   TEXT,
    IDArtikel                          TEXT,
    Sortierung                         INTEGER,
    ArtikelLink                        TEXT,
    ArtikelDatei                       TEXT,
    ArtikelExt                         TEXT,
    md5FGD                             TEXT,
    StartSeite                         INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME
);

CREATE TABLE staProduktgruppenArtikelgruppen (
    IDArtikelgruppe                    TEXT PRIMARY KEY,
    IDArtikelgruppeParent              TEXT,
    Bezeichnung                        TEXT,
    Langtext                           TEXT,
    CD                                 BIT,
    nAktiv                             BIT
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
    md5FGD                             TEXT,
    PDFSeiten                          INTEGER,
    StartSeite                         INTEGER,
    Erstelldatum                       DATETIME,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    Ausserkraftzahl                    INTEGER,
    Notifikationsnummer                INTEGER,
    Verbindlich                        BIT,
    Verbindlichzahl                    INTEGER,
    Vergriffen                         BIT,
    Ersetzt                            BIT,
    ErsetztDurch                       TEXT,
    nAktiv                             BIT
);
