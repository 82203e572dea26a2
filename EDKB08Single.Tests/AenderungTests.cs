/*
 * Tests that change existing documents. Each test starts with two documents imported through SCAN:
 * the first has Dokumentwert1 CHF and the brief.pdf path as its FA number. The test then runs UPD,
 * DEL or REPL rows and checks the journal texts and the tables.
 */
using System.Text;
using Xunit;

namespace EDKB08Single.Tests
{
    public class AenderungTests : TestBasis
    {
        private readonly string Brief;

        public AenderungTests()
        {
            // The first import gets Id1 and the second OFFEDK0000000000000002, as the DEL test
            // below expects.
            Brief = Datei("brief.pdf", "Original");
            Starte("SCAN", "Funktion=ADD|Partnernr=1001|Dateityp=KA|Dokumentwert1=CHF|Dateiname=" + Brief, "Funktion=ADD|Partnernr=1002|Dateityp=KA|Dateiname=" + Datei("vertrag.pdf", "Vertrag"));
        }

        [Fact]
        public void UPD_ersetzt_die_Dokumentwerte()
        {
            // Partnernr 9999 does not stop the update, which finds the document by Dokumentid.
            // Value 1 goes from CHF to EUR and value 2 is added.
            Assert.Equal(0, Starte("SCAN", "Funktion=UPD|Partnernr=9999|Dokumentid=" + Id1 + "|Dokumentwert1=EUR|Dokumentwert2=7"));

            Assert.Equal(new[] { "Dokumentwerte erfolgreich aktualisiert" }, Texte());
            Assert.Equal(new[] { "1|EUR", "2|7" }, Zeilen("SELECT wertnr, wert FROM dokumentwert WHERE dokumentid = ? ORDER BY wertnr", Id1));
        }

        [Fact]
        public void DEL_ueber_die_FA_Nummer_setzt_das_Dokument_inaktiv()
        {
            // DEL gets no id here: the path matches the fanummer stored at import, and only that
            // document turns inactive.
            Assert.Equal(0, Starte("SCAN", "Funktion=DEL|Dateiname=" + Brief));

            Assert.Equal(new[] { "Dokument erfolgreich gelöscht" }, Texte());
            Assert.Equal(new[] { Id1 + "|False", "OFFEDK0000000000000002|True" }, Zeilen("SELECT dokumentid, aktiv FROM dokument ORDER BY dokumentid"));
        }

        [Fact]
        public void REPL_ersetzt_die_gespeicherte_Datei()
        {
            Assert.Equal(0, Starte("SCAN", "Funktion=REPL|Dokumentid=" + Id1 + "|Dateiname=" + Datei("neu.pdf", "Neu")));

            Assert.Equal(new[] { "Dokument erfolgreich ersetzt" }, Texte());
            Assert.Equal("Neu", Encoding.UTF8.GetString((byte[])Wert("SELECT datei FROM dokument_datei WHERE dokumentid = ?", Id1)));
        }

        [Fact]
        public void Kein_aktives_Dokument_gibt_Fehler_9()
        {
            Db("UPDATE dokument SET aktiv = false WHERE dokumentid = ?", Id1);
            // Both rows fail: UPD finds no active document Id1, and DEL finds no FA number
            // /keine/fa.pdf. The run ends with 9.
            Assert.Equal(9, Starte("SCAN", "Funktion=UPD|Dokumentid=" + Id1 + "|Dokumentwert1=EUR", "Funktion=DEL|Dateiname=/keine/fa.pdf"));

            Assert.Equal(new[] { "Dokument " + Id1 + " in EDOKA nicht vorhanden.", "Dokument /keine/fa.pdf in EDOKA nicht vorhanden." }, Texte());
            // The failed UPD left the original CHF value in place.
            Assert.Equal(new[] { "1|CHF" }, Zeilen("SELECT wertnr, wert FROM dokumentwert"));
            Assert.Equal(new[] { "OFFEDK0000000000000002|True" }, Zeilen("SELECT dokumentid, aktiv FROM dokument WHERE aktiv"));
        }
    }
}
