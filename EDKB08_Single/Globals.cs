/*
 * Static state that one run shares between Main and the import code, including Fehler, which Main
 * returns as the exit code.
 */
using System.Data;
using EDKB08_Single.edokadb;

namespace EDKB08_Single
{
    public static class Globals
    {
        public static int Fehler;
        public static DataTable Herkunftsapplikation;
        public static DataTable temp_indexdaten;
        public static clsJournal Journal;
        public static clsConnectionProvider conn_edoka;
        public static int Mitarbeiternr;
        public static clsDivFnkt DivFnkt;
    }
}
