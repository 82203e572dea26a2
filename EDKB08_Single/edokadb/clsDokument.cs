/*
 * Maps one row of table dokument, keyed by dokumentid, onto SqlTypes properties that clsTabelle
 * reads, inserts and updates by reflection; each property whose type is a SqlTypes struct is one
 * column, and a Null value is written as database NULL.
 */
using System.Data.SqlTypes;

namespace EDKB08_Single.edokadb
{
    public class clsDokument : clsTabelle
    {
        /// <summary>
        /// The key name must match the property exactly, since SelectOne skips that property by
        /// name and Update puts it in the WHERE clause instead of the SET list.
        /// </summary>
        public clsDokument() : base(nameof(sDokumentid))
        {
        }

        /// <summary>
        /// Set this key before SelectOne or Update, because both find the row by it; Insert writes
        /// it like every other column.
        /// </summary>
        public SqlString sDokumentid { get; set; }
        public SqlInt32 iNrpar00 { get; set; }
        public SqlInt32 iDokumenttypnr { get; set; }
        public SqlString sBezeichnung { get; set; }
        public SqlString sDokumentname { get; set; }
        /// <summary>
        /// SqlBoolean fields are read by converting the column value to bool; a NULL column leaves
        /// SqlBoolean.Null.
        /// </summary>
        public SqlBoolean bAktiv { get; set; }
        public SqlBoolean bAmsdokument { get; set; }
        public SqlBoolean bAuserstuebernahme { get; set; }
        public SqlBoolean bAusgangsarchiviert { get; set; }
        public SqlBoolean bBereit_zur_archivierung { get; set; }
        public SqlBoolean bEingangsarchiviert { get; set; }
        public SqlBoolean bGesperrt { get; set; }
        public SqlBoolean bUnvollstaendig { get; set; }
        public SqlBoolean bVertraulich { get; set; }
        public SqlBoolean bZustaendig_kube { get; set; }
        public SqlBoolean bZu_retournieren { get; set; }
        public SqlBoolean bBl_scan { get; set; }
        public SqlBoolean bBldossier { get; set; }
        public SqlInt32 iStatus_edoka_batch_ausgang { get; set; }
        public SqlInt32 iStatus_edoka_batch_eingang { get; set; }
        public SqlInt32 iBck { get; set; }
        public SqlInt32 iColdstatus { get; set; }
        public SqlInt32 iUnterschriftlinks { get; set; }
        public SqlInt32 iUnterschriftrechts { get; set; }
        public SqlInt32 iVerantwortlich { get; set; }
        public SqlInt32 iZustaendiger { get; set; }
        public SqlInt32 iPostzustellung { get; set; }
        public SqlInt32 iMa_ausgangsarchivierung { get; set; }
        public SqlInt32 iMa_eingangsarchivierung { get; set; }
        public SqlInt32 iDokdurchkubeweitergegeben { get; set; }
        public SqlInt32 iAufbewahrung_elektronisch { get; set; }
        /// <summary>
        /// Renaming a property renames its column too: iAufbewahrung_phaysisch is bound to
        /// aufbewahrung_phaysisch.
        /// </summary>
        public SqlInt32 iAufbewahrung_phaysisch { get; set; }
        public SqlInt32 iBearbeitung_nach_abschluss { get; set; }
        public SqlInt32 iBearbeitungszeit_in_minuten { get; set; }
        public SqlInt32 iMonierung_in_tagen { get; set; }
        public SqlInt32 iErsteller { get; set; }
        public SqlInt32 iMutierer { get; set; }
        public SqlInt32 iMitarbeiternr { get; set; }
        public SqlInt32 iMutierertieam { get; set; }
        public SqlInt32 iErstellerteam { get; set; }
        public SqlInt32 iAnzeigeStatus { get; set; }
        public SqlInt32 iStatusnr { get; set; }
        public SqlString sZustelladresse { get; set; }
        public SqlString sAnredezustelladresse { get; set; }
        public SqlString sBemerkung { get; set; }
        public SqlString sColddokumentid { get; set; }
        /// <summary>
        /// Only the leading lowercase letters are cut, so sBedRDokumentid maps to bedrdokumentid.
        /// </summary>
        public SqlString sBedRDokumentid { get; set; }
        public SqlString sColdfolder { get; set; }
        public SqlString sColdschema { get; set; }
        /// <summary>
        /// The prefix da is cut whole, so daTermin maps to termin; values pass to the driver as
        /// DateTime.
        /// </summary>
        public SqlDateTime daTermin { get; set; }
        public SqlDateTime daArchivierungsdatum { get; set; }
        public SqlDateTime daMutiertam { get; set; }
        public SqlDateTime daErstelltam { get; set; }
        public SqlDateTime daErstellungsdatum { get; set; }
        public SqlDateTime daDatum_eingangsarchivierung { get; set; }
    }
}
