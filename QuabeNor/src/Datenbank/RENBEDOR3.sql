-- RENBEDOR3.fgd: the reader's database (QuabeNor) in its data folder; the empty file is the
-- resource My.Resources.RENBEDOR3 (Datenbanken.targets). Tables and columns are those the reader's
-- SQL reads and writes (modDaten MakeStart, modDatenProduktgruppeLizenz, modDatenGet, modSoftwareart, the update
-- writers modUpdateServerClientSchreiben, modUpdateAppServerClientSchreiben, modUpdateCDClientSchreiben,
-- modUpdateLSClientSchreiben, modUpdateAppDateiImportSchreiben, modUpdateClientAbgleich,
-- modUpdateLSGetClientDaten, and the import target of modDatenImportRENBEDOR01).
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
    FreischaltungZusatz                TEXT,
    LizenzkeyZusatz                    TEXT,
    LizenzkeyZusatz2                   TEXT,
    LizenzkeyZusatz3                   TEXT,
    FreischaltungAm                    DATETIME,
    IDLizenztyp                        TEXT,
    IDLizenzart                        INTEGER,
    IDINTProduktgruppe                 INTEGER,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT,
    Bezahlt                            BIT
);

CREATE TABLE staAppLizenzen (
    IDAppLizenzen                      TEXT PRIMARY KEY,
    AppLizenznummer                    INTEGER,
    Name                               TEXT,
    Ort                                TEXT,
    Lizenzkey                          TEXT,
    Registrierung                      TEXT,
    Freischaltung                      TEXT,
    FreischaltungAm                    DATETIME,
    IDLizenzart                        INTEGER,
    IDINTApplication                   INTEGER,
    Aenderung                          DATETIME
);

CREATE TABLE vgProduktgruppe (
    IDProduktgruppe                    TEXT PRIMARY KEY,
    IDINTProduktgruppe                 INTEGER,
    Bezeichnung                        TEXT,
    Langtext                           TEXT,
    Sortierung                         INTEGER,
    IDBaumArt                          INTEGER,
    CD                                 BIT,
    Intern                             BIT,
    SortierungArtikelgruppen           INTEGER,
    NurArtikelgruppen                  BIT,
    Stichtag                           BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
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

CREATE TABLE staLizenzenNews (
    IDLizenzenNews                     TEXT PRIMARY KEY,
    Bezeichnung                        TEXT,
    Inhalt                             TEXT,
    Bild                               TEXT,
    Von                                DATETIME,
    Bis                                DATETIME,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
);

CREATE TABLE vgArtikelLink (
    IDLink                             TEXT PRIMARY KEY,
    Link                               TEXT,
    IDArtikel                          TEXT,
    Ausgabedatum                       DATETIME,
    Aenderungsdatum                    DATETIME,
    Ausserkraftdatum                   DATETIME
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
    AenderungVon                       TEXT,
    IDProduktgruppenStrukturParent     TEXT,
    Sortierung                         INTEGER,
    Umbruch                            BIT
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
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT,
    Verbindlichdatum                   DATETIME,
    NullSeite                          INTEGER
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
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
    AenderungVon                       TEXT,
    IDProduktgruppe                    TEXT,
    OrdnungDESC                        BIT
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
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT,
    IDArtikelArtikelgruppen            TEXT,
    NullSeite                          INTEGER
);

CREATE TABLE staAppLizenzenArtikel (
    IDAppLizenzenArtikel               TEXT PRIMARY KEY,
    IDAppLizenzen                      TEXT,
    AppLizenznummer                    INTEGER,
    IDArtikel                          TEXT,
    Ausgabedatum                       DATETIME,
    IDArt                              INTEGER,
    ZusatzWert                         INTEGER,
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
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
    vorhanden                          BIT,
    gechecked                          BIT,
    IDWoerterbuchProduktion            TEXT,
    nAktiv                             BIT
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    DateiDatum                         DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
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
    NullSeite                          INTEGER,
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    nAktiv                             BIT,
    Locked                             BIT,
    Aenderung                          DATETIME,
    AenderungVon                       TEXT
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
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
    NullSeite                          INTEGER,
    PDFSeiten                          INTEGER,
    Ausgabedatum                       DATETIME,
    AenderungsdatumIntern              DATETIME,
    Ausserkraftdatum                   DATETIME,
    vorhanden                          BIT,
    gechecked                          BIT,
    nAktiv                             BIT
);

CREATE TABLE vgSoftwareClient (
    IDSoftwareClient                   INTEGER PRIMARY KEY,
    Version                            DOUBLE
);

CREATE TABLE vgSoftwareServer (
    IDSoftwareServer                   INTEGER PRIMARY KEY,
    Version                            DOUBLE
);

CREATE TABLE staAppArtikelArtikelgruppen (
    IDArtikelArtikelgruppen            TEXT PRIMARY KEY,
    IDArtikel                          TEXT,
    IDArtikelgruppe                    TEXT
);
