/*
 * Maps table partner through clsTabelle; iNRPAR00 becomes key column nrpar00 once lowercased.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsPartner : clsTabelle
    {
        public clsPartner() : base(nameof(iNRPAR00))
        {
        }

        public SqlInt32 iNRPAR00 { get; set; }
        public SqlString sName { get; set; }
    }
}
