/*
 * Base class for the tests. Each instance gets its own temp work folder and reloads Schema.sql and
 * the example master data. It runs Program.Main in-process with an index file built from
 * "Spalte=Wert" strings, then reads the journal XML back into Journal. Tests run one at a time
 * because they share the database and Main's static Globals.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security;
using EDKB08_Single;
using EDKB08_Single.edokadb;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace EDKB08Single.Tests
{
    /// <summary>
    /// Jeder Test beginnt mit Schema.sql und den Stammdaten des Beispiels und startet das Programm
    /// über Main mit einer eigenen Indexdatei.
    /// </summary>
    public abstract class TestBasis : IDisposable
    {
        /// <summary>
        /// The id the first document gets after the schema is reloaded; the tests compare against
        /// it.
        /// </summary>
        protected const string Id1 = "OFFEDK0000000000000001";
        /// <summary>
        /// The parent of the folder this source file was compiled from, used to find Schema.sql and
        /// the example data.
        /// </summary>
        protected static readonly string Wurzel = Ordner();
        protected readonly string Arbeit = Path.Combine(Path.GetTempPath(), "edkb08test_" + Guid.NewGuid().ToString("N"));
        protected DataTable Journal;

        protected TestBasis()
        {
            // Reloading the schema for each test instance gives every test a fresh database and
            // restarts the generated ids.
            Directory.CreateDirectory(Arbeit);
            Db(File.ReadAllText(Path.Combine(Wurzel, "EDKB08_Single/Schema.sql")));
            Db(File.ReadAllText(Path.Combine(Wurzel, "example/Stammdaten.sql")));
        }

        private static string Ordner([CallerFilePath] string Datei = "")
        {
            return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Datei), ".."));
        }

        /// <summary>
        /// Startet das Programm; jede Zeile ist "Spalte=Wert|Spalte=Wert...". Liest das Journal.
        /// </summary>
        protected int Starte(string Applikation, params string[] Zeilen)
        {
            string Index = Path.Combine(Arbeit, "index.xml"), Journaldatei = Path.Combine(Arbeit, "journal.xml");
            // Each argument becomes one Indexdaten element. A field is split at its first '=', so
            // values may contain '=', and values are XML-escaped. E.g.
            // "Funktion=ADD|Partnernr=1001" gives
            // <Indexdaten><Funktion>ADD</Funktion><Partnernr>1001</Partnernr></Indexdaten>.
            File.WriteAllText(Index, "<Indexdatei>" + string.Concat(Zeilen.Select(z => "<Indexdaten>" + string.Concat(z.Split('|').Select(f => f.Split(new[] { '=' }, 2)).Select(f => "<" + f[0] + ">" + SecurityElement.Escape(f[1]) + "</" + f[0] + ">")) + "</Indexdaten>")) + "</Indexdatei>");
            int Ergebnis = Program.Main(new[] { Applikation, Index, Journaldatei });
            DataSet Daten = new DataSet();
            // Main may return before writing a journal; Journal then becomes null.
            if (File.Exists(Journaldatei))
                Daten.ReadXml(Journaldatei);
            Journal = Daten.Tables.Count > 0 ? Daten.Tables[0] : null;
            return Ergebnis;
        }

        /// <summary>
        /// Eine kleine Dokumentdatei im Arbeitsordner.
        /// </summary>
        protected string Datei(string Name, string Inhalt)
        {
            string Pfad = Path.Combine(Arbeit, Name);
            // Written as UTF-8, which the tests decode when they compare stored file contents.
            File.WriteAllText(Pfad, Inhalt);
            return Pfad;
        }

        protected static void Db(string sql, params object[] Werte)
        {
            using (clsConnectionProvider Verbindung = new clsConnectionProvider())
                Verbindung.Execute(sql, Werte);
        }

        protected static DataTable Lese(string sql, params object[] Werte)
        {
            using (clsConnectionProvider Verbindung = new clsConnectionProvider())
                return Verbindung.Get_Daten(sql, Werte);
        }

        protected string[] Texte()
        {
            return Journal.Select().Select(z => z["Statustext"].ToString()).ToArray();
        }

        protected static object Wert(string sql, params object[] Werte)
        {
            // Returns the first column of the first row, and throws if the query returns no rows.
            return Lese(sql, Werte).Rows[0][0];
        }

        /// <summary>
        /// Die Zeilen einer Abfrage, ihre Werte je Zeile mit "|" verbunden.
        /// </summary>
        protected static string[] Zeilen(string sql, params object[] Werte)
        {
            // Booleans appear as True/False and NULL as empty text, which the expected strings
            // rely on.
            return Lese(sql, Werte).Select().Select(z => string.Join("|", z.ItemArray)).ToArray();
        }

        public void Dispose()
        {
            // Removes the work folder with every file the test wrote.
            Directory.Delete(Arbeit, true);
        }
    }
}
