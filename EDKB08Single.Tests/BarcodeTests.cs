/*
 * Tests barcode imports, where a row with Barcode and Dateiname attaches a scanned file to a
 * document created earlier through SCAN. An in-test SMTP listener receives the mail sent when the
 * target document is already deleted. The constructor imports one document, Id1, with
 * Dokumentwert1 CHF.
 */
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using Xunit;

namespace EDKB08Single.Tests
{
    public class BarcodeTests : TestBasis
    {
        private readonly string Scan;

        public BarcodeTests()
        {
            Scan = Datei("scan.pdf", "Scan");
            Starte("SCAN", "Funktion=ADD|Partnernr=1001|Dateityp=KA|Dokumentwert1=CHF|Dateiname=" + Datei("brief.pdf", "Original"));
        }

        [Fact]
        public void Barcode_mit_16_Zeichen_haengt_den_Scan_an_das_Dokument()
        {
            // The 16-character barcode becomes OFFEDK plus the barcode, which is Id1. The scan
            // itself is stored under EDKIMP0000000000000001.
            Assert.Equal(0, Starte("SCAN", "Funktion=ADD|Barcode=0000000000000001|Dokumentwert1=CHF|Coldindex11=42|Extension=pdf|Dateiname=" + Scan));

            Assert.Equal(new[] { "BarcodeImport erfolgreich", "Dokument erfolgreich importiert" }, Texte());
            // The row gives no Partnernr, yet the journal shows the partner of the existing
            // document.
            Assert.Equal("1001", Journal.Rows[0]["Partnernr"]);
            Assert.Equal("Scan", Encoding.UTF8.GetString((byte[])Wert("SELECT datei FROM dokument_datei WHERE dokumentid = ? AND eingangsarchivierung", "EDKIMP0000000000000001")));
            Assert.Equal(new[] { "1|" + Scan + "|True" }, Zeilen("SELECT status_edoka_batch_eingang, fanummer, datum_eingangsarchivierung IS NOT NULL FROM dokument"));
            // Index 2/10 holds the EDKIMP id and 2/11 the numeric Coldindex11 value.
            Assert.Equal(new[] { "10|EDKIMP0000000000000001", "11|42" }, Zeilen("SELECT indexnr, indexwert FROM coldindex WHERE indexset = 2 ORDER BY indexnr"));
            Assert.Equal(new[] { Id1 + "|" + Scan + "|pdf" }, Zeilen("SELECT dokumentid, dateiname, extension FROM fa_bcimport"));
        }

        [Fact]
        public void Barcodenummer_unbekannter_Barcode_abweichender_Dokumentwert_fehlende_Datei_und_die_Zeile_danach()
        {
            // Five rows. 4711 is not 16 characters, so it is resolved as a barcode number and
            // imported. Then come a missing file, an unknown barcode and a Dokumentwert1 unlike
            // the document's CHF. Last, a plain Partnernr import still succeeds after the errors.
            // The exit code 8 equals the status of the value mismatch row.
            Assert.Equal(8, Starte("SCAN", "Funktion=ADD|Barcode=4711|Dateiname=" + Scan, "Funktion=ADD|Barcode=0000000000000001|Dateiname=/gibt/es/nicht.pdf", "Funktion=ADD|Barcode=9999|Dateiname=" + Scan, "Funktion=ADD|Barcode=0000000000000001|Dokumentwert1=EUR|Dateiname=" + Scan, "Funktion=ADD|Partnernr=1002|Dateityp=KA|Dateiname=" + Scan));

            Assert.Equal(new[] { "BarcodeImport erfolgreich", "Dokument erfolgreich importiert",
                "Dokumentdaten fehlerhaft: Datei /gibt/es/nicht.pdf nicht vorhanden.",
                "Partnerzuordung über BarcodeID: 9999 Dokument in EDOKA nicht vorhanden.",
                "Dokumentwert 1: EUR entspricht nicht dem Dokument des Barcodes 0000000000000001.", "Dokument erfolgreich importiert" }, Texte());
            // Journal rows 0 and 1 both belong to the first index row, so rows 2 to 4 are the
            // three failing rows.
            Assert.Equal(new[] { "2", "5", "8" }, new[] { Journal.Rows[2]["Status"], Journal.Rows[3]["Status"], Journal.Rows[4]["Status"] });
        }

        [Fact]
        public async Task Geloeschtes_Dokument_wird_gemeldet_und_per_Mail_an_Reserve_1()
        {
            // Every document is inactive, so the barcode row reaches the deleted-document branch.
            Db("UPDATE dokument SET aktiv = false");
            // Binds the SMTP port on loopback; Start throws if port 25 is already taken.
            TcpListener Server = new TcpListener(IPAddress.Loopback, 25);
            Server.Start();
            // The listener runs on its own task because Main blocks while it sends the mail.
            Task<string> Mail = Task.Run(() => Empfange(Server));

            // The row still ends with 0; the deleted state only adds a journal text and the mail.
            Assert.Equal(0, Starte("SCAN", "Funktion=ADD|Barcode=0000000000000001|Dateiname=" + Scan));

            Assert.Contains("Dokument bereits gelöscht/aufgehoben", Texte());
            // Waits at most 10 seconds. If the delay finishes first, the assertion fails instead
            // of awaiting a mail that never comes.
            Assert.Same(Mail, await Task.WhenAny(Mail, Task.Delay(10000)));
            Server.Stop();
            Assert.Contains("RCPT TO:<archiv@localhost>", await Mail);
            Assert.Contains(Id1, await Mail);
        }

        /// <summary>
        /// Ein SMTP-Server für eine Mail: nimmt jeden Befehl an und gibt das Gespräch zurück.
        /// </summary>
        private static string Empfange(TcpListener Server)
        {
            StringBuilder Gespraech = new StringBuilder();
            using (TcpClient Client = Server.AcceptTcpClient())
            using (StreamReader Leser = new StreamReader(Client.GetStream()))
            using (StreamWriter Schreiber = new StreamWriter(Client.GetStream()) { AutoFlush = true, NewLine = "\r\n" })
            {
                Schreiber.WriteLine("220 localhost");
                // True after the DATA line until the line "." ends the message body.
                bool Daten = false;
                // The loop stops at QUIT, which is not recorded, or when the client closes the
                // stream.
                for (string Zeile = Leser.ReadLine(); Zeile != null && !Zeile.StartsWith("QUIT"); Zeile = Leser.ReadLine())
                {
                    Gespraech.AppendLine(Zeile);
                    // Body lines get no reply; only the closing "." does.
                    if (Daten && Zeile != ".")
                        continue;
                    // "." is answered with 250, and since it does not start with DATA, the flag is
                    // cleared.
                    Schreiber.WriteLine(Zeile.StartsWith("DATA") ? "354 Daten" : "250 OK");
                    Daten = Zeile.StartsWith("DATA");
                }
                Schreiber.WriteLine("221 Ende");
            }
            return Gespraech.ToString();
        }
    }
}
