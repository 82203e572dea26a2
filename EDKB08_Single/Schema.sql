-- Die Tabellen der EDOKA-Datenbank, die EDKB08_Single liest und schreibt.
-- Sie werden zuerst gelöscht: ein erneuter Lauf setzt die Datenbank zurück.
DROP TABLE IF EXISTS herkunftsapplikation, partner, vv, mitarbeiter, dokumenttyp_zuordnung, barcode,
    edex_sb_serienbrief, dokumenttyp, status_bezeichnung, dokument, dokument_status, dokumentwert,
    coldindex, dokument_datei, fa_bcimport, importdaten, schluessel;

CREATE TABLE herkunftsapplikation (
    herkunftsapplikationnr integer PRIMARY KEY,
    applikation varchar(20) NOT NULL UNIQUE,
    bezeichnung varchar(100),
    reserve_1 varchar(255), reserve_2 varchar(255), reserve_3 varchar(255),
    reserve_4 varchar(255), reserve_5 varchar(255), reserve_6 varchar(255),
    reserve_7 varchar(255), reserve_8 varchar(255), reserve_9 varchar(255),
    alles_oder_nichts integer NOT NULL DEFAULT 0
);

CREATE TABLE partner (nrpar00 integer PRIMARY KEY, name varchar(100));
CREATE TABLE vv (vvnr varchar(12) PRIMARY KEY, nrpar00 integer NOT NULL);
CREATE TABLE mitarbeiter (mitarbeiternr integer PRIMARY KEY, benutzerid varchar(50) NOT NULL UNIQUE);
CREATE TABLE dokumenttyp_zuordnung (
    applikation varchar(20), dateityp varchar(50), dokumenttypnr integer NOT NULL,
    PRIMARY KEY (applikation, dateityp)
);
CREATE TABLE barcode (barcodenr integer PRIMARY KEY, dokumentid varchar(50) NOT NULL);
CREATE TABLE edex_sb_serienbrief (serienbriefnr integer PRIMARY KEY, bestaetigt integer);

CREATE TABLE dokumenttyp (
    dokumenttypnr integer PRIMARY KEY,
    bezeichnung varchar(100),
    dokument_wird_erstellt boolean, dokument_wird_retourniert boolean, zu_retournieren boolean,
    aufbewahrungsfrist_elektronisch integer, aufbewahrungsfrist_physisch integer,
    tage_mutation integer, dbearbeitungszeit integer, anzahl_tage integer,
    coldfolder varchar(100), coldschema varchar(100),
    status_bezeichnungnr integer, status_bezeichnungnr_bck integer, status_bezeichnungnr_bl integer
);
CREATE TABLE status_bezeichnung (
    status_bezeichnungnr integer PRIMARY KEY, bezeichnung varchar(100), bereit_zur_eingangsarchivierung boolean
);

CREATE TABLE dokument (
    dokumentid varchar(50) PRIMARY KEY,
    nrpar00 integer, dokumenttypnr integer, bezeichnung varchar(100), dokumentname varchar(255),
    aktiv boolean, amsdokument boolean, auserstuebernahme boolean, ausgangsarchiviert boolean,
    bereit_zur_archivierung boolean, eingangsarchiviert boolean, gesperrt boolean, unvollstaendig boolean,
    vertraulich boolean, zustaendig_kube boolean, zu_retournieren boolean, bl_scan boolean, bldossier boolean,
    status_edoka_batch_ausgang integer, status_edoka_batch_eingang integer, bck integer, coldstatus integer,
    unterschriftlinks integer, unterschriftrechts integer, verantwortlich integer, zustaendiger integer,
    postzustellung integer, ma_ausgangsarchivierung integer, ma_eingangsarchivierung integer,
    dokdurchkubeweitergegeben integer, aufbewahrung_elektronisch integer, aufbewahrung_phaysisch integer,
    bearbeitung_nach_abschluss integer, bearbeitungszeit_in_minuten integer, monierung_in_tagen integer,
    ersteller integer, mutierer integer, mitarbeiternr integer, mutierertieam integer, erstellerteam integer,
    anzeigestatus integer, statusnr integer,
    zustelladresse varchar(255), anredezustelladresse varchar(255), bemerkung varchar(255),
    colddokumentid varchar(50), bedrdokumentid varchar(50), coldfolder varchar(100), coldschema varchar(100),
    termin timestamp, archivierungsdatum timestamp, mutiertam timestamp, erstelltam timestamp,
    erstellungsdatum timestamp, datum_eingangsarchivierung timestamp,
    fanummer varchar(255)
);
CREATE TABLE dokument_status (
    dokument_statusnr integer PRIMARY KEY, dokumentid varchar(50) NOT NULL, status_bezeichnungnr integer,
    erstellt_am timestamp, mitarbeiternr integer
);
CREATE TABLE dokumentwert (
    dokumentid varchar(50), wertnr integer, wert varchar(255), PRIMARY KEY (dokumentid, wertnr)
);
CREATE TABLE coldindex (
    dokumentid varchar(50), indexset integer, indexnr integer, indexwert varchar(255),
    PRIMARY KEY (dokumentid, indexset, indexnr)
);
CREATE TABLE dokument_datei (dokumentid varchar(50) PRIMARY KEY, datei bytea, eingangsarchivierung boolean);
CREATE TABLE fa_bcimport (dokumentid varchar(50), dateiname varchar(255), extension varchar(20), importiert_am timestamp);
CREATE TABLE importdaten (import_jobnr integer, import_eintragnr integer, indexdaten text);

-- Die Zähler: Generate_Key (dokumentid), die Importjobs und die Dokumentstatus.
CREATE TABLE schluessel (name varchar(30) PRIMARY KEY, wert integer NOT NULL);
INSERT INTO schluessel (name, wert) VALUES ('dokumentid', 0), ('import_jobnr', 0), ('dokument_statusnr', 0);
