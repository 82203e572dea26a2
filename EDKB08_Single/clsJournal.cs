/*
 * Collects one import job's events in memory as Table1 rows of a typed NewDataSet; each row
 * repeats the job number, the application and the journal's creation time.
 */
using System;

namespace EDKB08_Single
{
    /// <summary>
    /// Das Journal eines Importjobs: eine Zeile je Ereignis.
    /// </summary>
    public class clsJournal
    {
        public NewDataSet Journal = new NewDataSet();
        public int Import_JobNr;
        private DateTime Start_TS = DateTime.Now;
        private string Appl;

        public clsJournal(int Import_JobNr, string Appl)
        {
            this.Import_JobNr = Import_JobNr;
            this.Appl = Appl;
        }

        public void Insert_Journal(string RecordNo, string Partnernr, string Dateityp, string Dateiname, string Status, string Statustext, string EDOKA_Dokumentid, string Indexdaten)
        {
            // Count + 1 numbers the rows 1, 2, 3 in insertion order within this journal.
            Journal.Table1.AddTable1Row(Import_JobNr, Start_TS, Journal.Table1.Count + 1, DateTime.Now, RecordNo, Partnernr, Dateityp, Dateiname, Status, Statustext, EDOKA_Dokumentid, 0, Appl, Indexdaten);
        }
    }
}
