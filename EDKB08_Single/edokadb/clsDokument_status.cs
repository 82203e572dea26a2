/*
 * Maps table dokument_status, keyed by dokument_statusnr, through clsTabelle; a row ties a
 * dokumentid to a status number, a creation time and a staff number.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsDokument_status : clsTabelle
    {
        public clsDokument_status() : base(nameof(iDokument_statusnr))
        {
        }

        public SqlInt32 iDokument_statusnr { get; set; }
        public SqlString sDokumentid { get; set; }
        public SqlInt32 iStatus_bezeichnungnr { get; set; }
        public SqlDateTime daErstellt_am { get; set; }
        public SqlInt32 iMitarbeiternr { get; set; }
    }
}
