/*
 * Tests the start checks. An unknown Funktion yields one journal row and exit code 1. An unknown
 * origin application stops Main before any journal exists.
 */
using System.Data;
using Xunit;

namespace EDKB08Single.Tests
{
    public class StartTests : TestBasis
    {
        [Fact]
        public void Ungueltige_Funktion_gibt_Journalzeile_und_Exitcode_1()
        {
            Assert.Equal(1, Starte("SCAN", "Funktion=XYZ|Partnernr=1001"));

            DataRow Zeile = Assert.Single(Journal.Select());
            Assert.Equal("Ungültige Funktion: XYZ", Zeile["Statustext"]);
            Assert.Equal("1", Zeile["Status"]);
            Assert.Equal("1", Zeile["Import_Eintragnr"]);
            Assert.Equal("SCAN", Zeile["Appl"]);
            // The raw row is kept in importdaten under the same job number, with its fields joined
            // by |.
            DataRow Import = Assert.Single(Lese("SELECT * FROM importdaten").Select());
            Assert.Equal(Zeile["Import_JobNr"], Import["import_jobnr"].ToString());
            Assert.StartsWith("XYZ|1001|", Import["indexdaten"].ToString());
        }

        [Fact]
        public void Unbekannte_Herkunftsapplikation_endet_mit_1()
        {
            Assert.Equal(1, Starte("XXX", "Funktion=ADD|Partnernr=1001"));
            // No journal file was written, so Starte leaves Journal null.
            Assert.Null(Journal);
        }
    }
}
