/*
 * Checks the three arguments, loads the origin application row and opens the journal under a new
 * job number. It then reads the index file against Indexdaten.xsd, hands the rows to
 * clsCheckandImport and writes the journal. The exit code is whatever the import left in
 * Globals.Fehler.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Threading;
using EDKB08_Single.edokadb;

namespace EDKB08_Single
{
    public static class Program
    {
        /// <summary>
        /// EDKB08_Single.exe Applikation Indexdatei Journaldatei: prüft und importiert die Zeilen der
        /// Indexdatei und schreibt das Journal. Der Exitcode ist Globals.Fehler.
        /// </summary>
        public static int Main(string[] args)
        {
            if (args.Length != 3)
            {
                Console.WriteLine("Aufruf: EDKB08_Single.exe Applikation Indexdatei Journaldatei");
                return 1;
            }
            // The de-CH culture governs how index values convert to dates and numbers, such as
            // dd.MM.yyyy dates.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-CH");
            Globals.conn_edoka = new clsConnectionProvider();
            Globals.DivFnkt = new clsDivFnkt();
            Globals.Herkunftsapplikation = Globals.conn_edoka.Get_Daten("SELECT * FROM herkunftsapplikation WHERE applikation = ?", args[0]);
            // An unknown origin returns before the journal is created, so no journal file exists.
            if (Globals.Herkunftsapplikation.Rows.Count == 0)
            {
                Console.WriteLine("Herkunftsapplikation " + args[0] + " ist nicht vorhanden.");
                return 1;
            }
            Globals.Journal = new clsJournal(Globals.DivFnkt.Get_Schluessel("import_jobnr"), args[0]);

            // Jede Spalte ist ein String; ein fehlendes Element wird "".
            DataSet Indexdatei = new DataSet();
            // The schema fixes the columns and their order, which the import partly reads by
            // position, such as column 3 for the barcode.
            Indexdatei.ReadXmlSchema(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Indexdaten.xsd"));
            Indexdatei.ReadXml(args[1]);
            DataTable Indexdaten = Indexdatei.Tables["Indexdaten"];
            foreach (DataRow Zeile in Indexdaten.Rows)
                for (int i = 0; i < Indexdaten.Columns.Count; i++)
                    if (Zeile.IsNull(i))
                        Zeile[i] = "";

            clsCheckandImport CheckandImport = new clsCheckandImport();
            CheckandImport.IndexData = Indexdaten;
            CheckandImport.CheckandImport();
            // Written only after all rows; an exception in CheckandImport leaves no journal file.
            Globals.Journal.Journal.WriteXml(args[2]);
            return Globals.Fehler;
        }
    }
}
