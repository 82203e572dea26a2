/*
 * Maps table edex_sb_serienbrief, keyed by serienbriefnr, through clsTabelle; bestaetigt is its
 * only other column.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsEdex_sb_serienbrief : clsTabelle
    {
        public clsEdex_sb_serienbrief() : base(nameof(iSerienbriefnr))
        {
        }

        public SqlInt32 iSerienbriefnr { get; set; }
        public SqlInt32 iBestaetigt { get; set; }
    }
}
