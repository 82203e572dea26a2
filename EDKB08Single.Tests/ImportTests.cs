/*
 * Tests ADD imports that create new documents. Partners are found by Partnernr, VVNr or
 * VVReferenz, and unknown partners are created from Partnername. Missing files, unknown types and
 * unknown partners give error codes. The tests also cover the all-or-nothing BATCH origin, EDKB09
 * rows with their own ids and the Serienbrief check, and types ready for receipt archiving.
 */
using System;
using System.Linq;
using System.Text;
using Xunit;

namespace EDKB08Single.Tests
{
    public class ImportTests : TestBasis
    {

        [Fact]
        public void ADD_ueber_Partnernr_importiert_das_Dokument()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            Assert.Equal(0, Starte("SCAN", "Funktion=ADD|Partnernr=1001|Benutzerid=u10007|Dateityp=KA|Dateiname=" + Brief + "|Extension=pdf|Coldindex3=Konto 1|Dokumentwert1=CHF|Dokumentwert3=12.50"));

            Assert.Equal(new[] { "Dokument erfolgreich importiert" }, Texte());
            Assert.Equal(Id1, Journal.Rows[0]["EDOKA_Dokumentid"]);
            // Type KA supplies the description, the retention periods 10 and 5, and the Cold
            // folder and schema. The name is Imp_ + id + . + Extension, and fanummer is the source
            // path.
            Assert.Equal(new[] { "Imp_" + Id1 + ".pdf|1001|100|Kontoauszug|10|5|7|True|KONTO|EDK1|" + Brief },
                Zeilen("SELECT dokumentname, nrpar00, dokumenttypnr, bezeichnung, aufbewahrung_elektronisch, aufbewahrung_phaysisch, mitarbeiternr, bereit_zur_archivierung, coldfolder, coldschema, fanummer FROM dokument"));
            // A normal import stores the file under the document id with the receipt-archiving
            // flag false.
            Assert.Equal("Inhalt", Encoding.UTF8.GetString((byte[])Wert("SELECT datei FROM dokument_datei WHERE dokumentid = ? AND NOT eingangsarchivierung", Id1)));
            // Only the supplied value numbers 1 and 3 get rows.
            Assert.Equal(new[] { "1|CHF", "3|12.50" }, Zeilen("SELECT wertnr, wert FROM dokumentwert WHERE dokumentid = ? ORDER BY wertnr", Id1));
            // Index set 1 holds the id, partner, Coldindex3, type number and today's date as
            // yyyy-MM-dd.
            Assert.Equal(new[] { "1|1|" + Id1, "1|2|1001", "1|3|Konto 1", "1|4|100", "1|5|" + DateTime.Now.ToString("yyyy-MM-dd") },
                Zeilen("SELECT indexset, indexnr, indexwert FROM coldindex WHERE dokumentid = ? ORDER BY indexset, indexnr", Id1));
            // The document's statusnr points to a status row for the same id with status 1.
            Assert.Equal(new[] { Id1 + "|1|7" }, Zeilen("SELECT s.dokumentid, s.status_bezeichnungnr, s.mitarbeiternr FROM dokument_status s JOIN dokument d ON d.statusnr = s.dokument_statusnr"));
        }

        [Fact]
        public void Partner_ueber_VV_und_PMS_VVReferenz()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            // 12-345 resolves to a partner. 999 has no VV relationship, which leaves two journal
            // texts and exit code 7.
            Assert.Equal(7, Starte("SCAN", "Funktion=ADD|VVNr=12-345|Dateityp=KA|Dateiname=" + Brief, "Funktion=ADD|VVNr=999|Dateityp=KA|Dateiname=" + Brief));
            Assert.Equal(new[] { "Dokument erfolgreich importiert", "Partnerzuordnung über VV-NR: 999 Keine VV-Beziehung in EDOKA vorhanden.", "Erfassung des EDOKA-Partners ist fehlgeschlagen: " }, Texte());
            // Journal row 1 is the VV failure with status 4; row 2 is the partner failure that
            // follows it.
            Assert.Equal("4", Journal.Rows[1]["Status"]);

            // For PMS, VVReferenz A;12.345 resolves the partner although VVNr is x. Both runs land
            // on partner 1002.
            Assert.Equal(0, Starte("PMS", "Funktion=ADD|VVNr=x|VVReferenz=A;12.345|Dateityp=KA|Dateiname=" + Brief));
            Assert.Equal(new[] { "1002", "1002" }, Zeilen("SELECT nrpar00 FROM dokument"));
        }

        [Fact]
        public void Unbekannter_Partner_wird_erfasst_sonst_Fehler_7()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            // Partner 2001 comes with a Partnername and is created; 2002 has none.
            Assert.Equal(7, Starte("SCAN", "Funktion=ADD|Partnernr=2001|Partnername=Neu AG|Dateityp=KA|Dateiname=" + Brief, "Funktion=ADD|Partnernr=2002|Dateityp=KA|Dateiname=" + Brief));

            // Each unknown partner first logs status 3. The first then imports with 0, and the
            // second stops with 7.
            Assert.Equal(new[] { "3", "0", "3", "7" }, Journal.Select().Select(z => z["Status"].ToString()).ToArray());
            Assert.Equal(new[] { "2001|Neu AG" }, Zeilen("SELECT nrpar00, name FROM partner WHERE nrpar00 > 2000"));
            Assert.Equal(new[] { "2001" }, Zeilen("SELECT nrpar00 FROM dokument"));
        }

        [Fact]
        public void Fehlende_Datei_oder_unbekannter_Typ_gibt_Fehler_2()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            // Both rows are rejected before any document record is written, each with its own
            // text, and the run ends with 2.
            Assert.Equal(2, Starte("SCAN", "Funktion=ADD|Partnernr=1001|Dateityp=KA|Dateiname=/gibt/es/nicht.pdf", "Funktion=ADD|Partnernr=1001|Dateityp=XX|Dateiname=" + Brief));

            Assert.Equal(new[] { "Dokumentdaten fehlerhaft: Datei /gibt/es/nicht.pdf nicht vorhanden.", "Dokumentdaten fehlerhaft: Dokumenttyp XX in EDOKA nicht vorhanden." }, Texte());
            Assert.Empty(Zeilen("SELECT * FROM dokument"));
        }

        [Fact]
        public void Alles_oder_nichts_importiert_bei_einem_Fehler_nichts()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            // Under BATCH, the second row's failure means the first row is not imported either.
            Assert.Equal(2, Starte("BATCH", "Funktion=ADD|Partnernr=1001|Dateityp=KA|Dateiname=" + Brief, "Funktion=ADD|Partnernr=1001|Dateityp=XX|Dateiname=" + Brief));

            Assert.Equal("Verarbeitung feherhaft abgebrochen. Es wurden keine Dokumente importiert.", Texte().Last());
            Assert.Empty(Zeilen("SELECT * FROM dokument"));
            // The raw index rows are still kept in importdaten.
            Assert.Equal(2, Zeilen("SELECT * FROM importdaten").Length);
        }

        [Fact]
        public void EDKB09_importiert_mit_eigener_Id_und_prueft_den_Serienbrief()
        {
            string Brief = Datei("brief.pdf", "Inhalt");
            // EDKB09 takes Dokumentid and Dokumenttypnr from the row. BLKunde 1 sets both BL
            // flags, DokumentidBdr is stored as bedrdokumentid, and Dokumentwert2 S;500 names
            // Serienbrief 500.
            Assert.Equal(0, Starte("EDKB09", "Funktion=ADD|Partnernr=1001|Dokumentid=SB500-1|Dokumenttypnr=200|Bezeichnung=Zinsbrief|BLKunde=1|DokumentidBdr=SB500-R|Dokumentwert2=S;500|Dateiname=" + Brief));

            Assert.Equal(new[] { "Dokument erfolgreich importiert", "EDKB09: Dok-Import erfolgreich SBNr 500 Bestaetigt: 1 Importiert: 1" }, Texte());
            Assert.Equal(new[] { "200|Zinsbrief|True|True|SB500-R|3" }, Zeilen("SELECT d.dokumenttypnr, d.bezeichnung, d.bl_scan, d.bldossier, d.bedrdokumentid, s.status_bezeichnungnr FROM dokument d JOIN dokument_status s ON s.dokument_statusnr = d.statusnr WHERE d.dokumentid = ?", "SB500-1"));

            // With bestaetigt 2 against one imported document, the next run's check reports
            // fehlerhaft. That run's exit code is not checked.
            Db("UPDATE edex_sb_serienbrief SET bestaetigt = 2");
            Starte("EDKB09", "Funktion=ADD|Partnernr=1001|Dokumentid=SB500-2|Dokumenttypnr=100|BLKunde=0|Dokumentwert2=S;500|Dateiname=" + Brief);
            Assert.Equal("EDKB09: Dok-Import fehlerhaft SBNr 500 Bestaetigt: 2 Importiert: 1", Texte().Last());
        }

        [Fact]
        public void Bereit_zur_Eingangsarchivierung_speichert_als_EDKIMP()
        {
            string Vertrag = Datei("vertrag.pdf", "Vertrag");
            // Type VERTRAG is ready for receipt archiving, which changes where the file is stored.
            Assert.Equal(0, Starte("SCAN", "Funktion=ADD|Partnernr=1001|Dateityp=VERTRAG|Dateiname=" + Vertrag + "|Extension=pdf"));

            // The file goes under the EDKIMP form of Id1 with the receipt-archiving flag set, not
            // under Id1.
            Assert.Equal(new[] { "EDKIMP0000000000000001|True" }, Zeilen("SELECT dokumentid, eingangsarchivierung FROM dokument_datei"));
            Assert.Equal(new[] { Id1 + "|" + Vertrag + "|pdf" }, Zeilen("SELECT dokumentid, dateiname, extension FROM fa_bcimport"));
            // bereit_zur_archivierung is cleared, and the status number is 10.
            Assert.Equal(new[] { "False|10" }, Zeilen("SELECT d.bereit_zur_archivierung, s.status_bezeichnungnr FROM dokument d JOIN dokument_status s ON s.dokument_statusnr = d.statusnr"));
            // Only index set 2 is written; set 1 is skipped for this type.
            Assert.Equal(new[] { "2" }, Zeilen("SELECT DISTINCT indexset FROM coldindex"));
        }
    }
}
