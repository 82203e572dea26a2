-- Stammdaten des Beispiels; nach Schema.sql zu laden.
INSERT INTO herkunftsapplikation (herkunftsapplikationnr, applikation, bezeichnung, reserve_1, alles_oder_nichts) VALUES
    (1, 'SCAN', 'Scanning', 'archiv@localhost', 0),
    (2, 'PMS', 'Portfolio Management', NULL, 0),
    (3, 'EDKB09', 'Serienbriefe', NULL, 0),
    (4, 'EDKB14', 'BL-Dokumente', NULL, 0),
    (5, 'BATCH', 'Alles oder nichts', NULL, 1);

INSERT INTO partner (nrpar00, name) VALUES (1001, 'Muster Hans'), (1002, 'Beispiel AG');
INSERT INTO vv (vvnr, nrpar00) VALUES ('000000012345', 1002);
INSERT INTO mitarbeiter (mitarbeiternr, benutzerid) VALUES (7, 'u10007');

INSERT INTO status_bezeichnung (status_bezeichnungnr, bezeichnung, bereit_zur_eingangsarchivierung) VALUES
    (1, 'erstellt', false),
    (3, 'BL-Kunde', false),
    (10, 'bereit zur Eingangsarchivierung', true),
    (-3, 'gelöscht/aufgehoben', false);

INSERT INTO dokumenttyp (dokumenttypnr, bezeichnung, dokument_wird_erstellt, dokument_wird_retourniert, zu_retournieren,
    aufbewahrungsfrist_elektronisch, aufbewahrungsfrist_physisch, tage_mutation, dbearbeitungszeit, anzahl_tage,
    coldfolder, coldschema, status_bezeichnungnr, status_bezeichnungnr_bck, status_bezeichnungnr_bl) VALUES
    (100, 'Kontoauszug', true, false, false, 10, 5, 30, 15, 14, 'KONTO', 'EDK1', 1, 10, 3),
    (200, 'Vertrag', false, true, true, 20, 10, 60, 30, 28, 'VERTRAG', 'EDK2', 1, 10, 3);

INSERT INTO dokumenttyp_zuordnung (applikation, dateityp, dokumenttypnr) VALUES
    ('SCAN', 'KA', 100), ('SCAN', 'VERTRAG', 200), ('PMS', 'KA', 100), ('EDKB14', 'KA', 100), ('BATCH', 'KA', 100);

INSERT INTO edex_sb_serienbrief (serienbriefnr, bestaetigt) VALUES (500, 1);
INSERT INTO barcode (barcodenr, dokumentid) VALUES (4711, 'OFFEDK0000000000000001');
