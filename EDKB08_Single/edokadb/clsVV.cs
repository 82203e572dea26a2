/*
 * Maps table vv, keyed by vvnr, to a partner number nrpar00 through clsTabelle.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsVV : clsTabelle
    {
        public clsVV() : base(nameof(sVvnr))
        {
        }

        public SqlString sVvnr { get; set; }
        public SqlInt32 iNrpar00 { get; set; }
    }
}
