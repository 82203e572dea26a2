/*
 * Maps table dokumenttyp, keyed by dokumenttypnr, through clsTabelle, holding a document type's
 * name, flags and counts of days or time.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsDokumenttyp : clsTabelle
    {
        public clsDokumenttyp() : base(nameof(iDokumenttypnr))
        {
        }

        public SqlInt32 iDokumenttypnr { get; set; }
        public SqlString sBezeichnung { get; set; }
        public SqlBoolean bDokument_wird_erstellt { get; set; }
        public SqlBoolean bDokument_wird_retourniert { get; set; }
        public SqlBoolean bZu_retournieren { get; set; }
        public SqlInt32 iAufbewahrungsfrist_elektronisch { get; set; }
        public SqlInt32 iAufbewahrungsfrist_physisch { get; set; }
        public SqlInt32 iTage_mutation { get; set; }
        /// <summary>
        /// Only the i is cut, so the column is dbearbeitungszeit.
        /// </summary>
        public SqlInt32 iDbearbeitungszeit { get; set; }
        public SqlInt32 iAnzahl_tage { get; set; }
    }
}
