/*
 * Imports one row of the IndexData table as an EDOKA document, in one of two ways. In barcode mode
 * the row points to a document that already exists: the file is saved under an EDKIMP id, the
 * stored record is marked as received, and COLD index values, follow-up records and a journal
 * entry are written. In the other mode a document id and type number are chosen, and a new
 * clsDokument is filled from the type's defaults and the row, then inserted, given a COLD folder
 * and schema, indexed and given a status. The status step decides where the file is saved and
 * whether the record stays ready for archiving. The method shares the fields Dokumentid,
 * bckstatussequenz and Status_Bereit_Zur_Eingangsarchivierung with the rest of the class.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using EDKB08_Single.edokadb;

namespace EDKB08_Single
{
    public partial class clsCheckandImport
    {
        /// <summary>
        /// Imports the IndexData row at index datarow. It returns true on success and false when
        /// the type number is 0 or saving the file fails. Exceptions from conversions, from the
        /// insert and from most lookups are passed on to the caller.
        /// </summary>
        private bool Import_Dokument(int datarow)
        {
            // Starts as false, so every early return below reports failure.
            bool Import_Dokument = default;
            SqlInt32 iDokumenttypnr;
            DataTable Coldwerte;
            clsDokumenttyp Dotyp;
            clsDokument cdokument;
            string vDokumentid;
            clsDokument_status Dokstatus;

            // Cleared for every row so that only code run during this import can set it; it
            // chooses below where the file is saved.
            Status_Bereit_Zur_Eingangsarchivierung = false;

            if (BarcodeImport)
            {
                // A 16-character value in column 3 is taken as the id itself and gets the OFFEDK
                // prefix. For example, 1234567890123456 becomes OFFEDK1234567890123456.
                if (Strings.Len(IndexData.Rows[datarow][3]) == 16)
                    Dokumentid = "OFFEDK" + Strings.Trim(Conversions.ToString(IndexData.Rows[datarow][3]));
                else
                    // If the value is not numeric or the lookup fails, the exception is passed
                    // on, so that no other document's id is used; the row fails with -17.
                    Dokumentid = get_bcdokumentid(Conversions.ToInteger(IndexData.Rows[datarow][3]));

                // Dokumentid keeps the OFFEDK form and is used to find the record. The EDKIMP form
                // is used for the stored file and as COLD index value 10.
                vDokumentid = Dokumentid;
                vDokumentid = vDokumentid.Replace("OFFEDK", "EDKIMP");

                // If the file can't be saved, the method returns false before the document record
                // is touched.
                if (!Dokument_in_DB_Sichern(vDokumentid, datarow))
                    Import_Dokument = false;
                else
                {
                    cdokument = new clsDokument();
                    cdokument.cpMainConnectionProvider = Globals.conn_edoka;
                    cdokument.sDokumentid = Dokumentid;
                    // Loads the existing record, so the Update below writes its other fields back
                    // with the values they already have.
                    cdokument.SelectOne();
                    cdokument.daDatum_eingangsarchivierung = DateAndTime.Now;

                    // Any failure while setting the batch status is ignored and the update goes
                    // ahead.
                    try
                    {
                        cdokument.iStatus_edoka_batch_eingang = 1;
                    }
                    catch (Exception)
                    {
                    }

                    // Errors from opening and closing the connection are swallowed, so only Update
                    // itself can throw in this sequence.
                    try
                    {
                        Globals.conn_edoka.OpenConnection();
                    }
                    catch (Exception)
                    {
                    }

                    cdokument.Update();

                    try
                    {
                        Globals.conn_edoka.CloseConnection(true);
                    }
                    catch (Exception)
                    {
                    }

                    // Index set 2, value 10 gets the EDKIMP id computed above.
                    Update_DokumentColdIndexwert(Dokumentid, 2, 10, vDokumentid);

                    // Column 21 is written to value 11 only when it is non-empty and numeric; any
                    // other value is skipped silently.
                    if (Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][21], "", false))
                    {
                        if (Versioned.IsNumeric(IndexData.Rows[datarow][21])) Update_DokumentColdIndexwert(Dokumentid, 2, 11, Conversions.ToString(IndexData.Rows[datarow][21]));
                    }

                    // Column 13 is passed on here; the other branch uses the same column as the
                    // file extension of the document name.
                    insert_fa_bcimport(Dokumentid, datarow, Conversions.ToString(IndexData.Rows[datarow][13]));
                    Update_FANummer_Barcodeimport(datarow);
                    Globals.Journal.Insert_Journal(Conversions.ToString(datarow), Conversions.ToString(IndexData.Rows[datarow][1]), "", Conversions.ToString(IndexData.Rows[datarow][12]), "0", "BarcodeImport erfolgreich", Dokumentid, "");

                    // A failure anywhere in this check is swallowed, and the import still counts
                    // as successful. One example is a null status number, where reading .Value
                    // throws.
                    try
                    {
                        Dokstatus = new clsDokument_status();
                        Dokstatus.cpMainConnectionProvider = Globals.conn_edoka;
                        Dokstatus.iDokument_statusnr = cdokument.iStatusnr.Value;
                        Dokstatus.SelectOne();

                        // Uses the non-short-circuit |, so both sides are always evaluated. The
                        // document is reported when it is inactive or its status designation
                        // number is -3.
                        if (!cdokument.bAktiv.Value | Dokstatus.iStatus_bezeichnungnr.Value == -3)
                        {
                            Globals.Journal.Insert_Journal(Conversions.ToString(datarow), Conversions.ToString(IndexData.Rows[datarow][1]), "", Conversions.ToString(IndexData.Rows[datarow][12]), "0", "Dokument bereits gelöscht/aufgehoben", Dokumentid, "");
                            // The mail is sent only when Reserve_1 of the first
                            // Herkunftsapplikation row is non-empty; that value becomes the first
                            // argument.
                            if (Operators.CompareString(Globals.Herkunftsapplikation.Rows[0]["Reserve_1"].ToString(), "", false) != 0)
                                send_deleted_mail(Globals.Herkunftsapplikation.Rows[0]["Reserve_1"].ToString(), Dokumentid);
                        }

                        // Not reached when the lookup above throws.
                        Dokstatus.Dispose();
                    }
                    catch (Exception)
                    {
                    }

                    Import_Dokument = true;
                }
            }
            else
            {
                // EDKB09 rows carry their own document id and type number. For all other sources a
                // key is generated and the type is mapped by Get_EDOKA_Dokumenttypnr.
                if (Conversions.ToString(Globals.Herkunftsapplikation.Rows[0][1]) == "EDKB09")
                    Dokumentid = Conversions.ToString(IndexData.Rows[datarow]["Dokumentid"]);
                else
                {
                    Dokumentid = Globals.DivFnkt.Generate_Key();
                }

                // Reset for each row so that a value from the previous row can't carry over.
                bckstatussequenz = false;

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                    iDokumenttypnr = Conversions.ToInteger(IndexData.Rows[datarow]["Dokumenttypnr"]);
                else
                    iDokumenttypnr = Get_EDOKA_Dokumenttypnr(datarow);

                // A type number of 0 ends the import with false before any record is created.
                if (iDokumenttypnr.Value == 0)
                    return Import_Dokument;
                Dotyp = new clsDokumenttyp();
                Dotyp.cpMainConnectionProvider = Globals.conn_edoka;
                Dotyp.iDokumenttypnr = iDokumenttypnr;
                Dotyp.SelectOne();

                // bckstatussequenz becomes true for a returned type that is not created. It also
                // becomes true for a type that is both created and returned when column 3 is
                // empty. When it is true, COLD index set 1 is not created further down.
                if (!Dotyp.bDokument_wird_erstellt.Value)
                {
                    if (Dotyp.bDokument_wird_retourniert.Value)
                        bckstatussequenz = true;
                }

                if (Dotyp.bDokument_wird_erstellt.Value)
                {
                    if (Dotyp.bDokument_wird_retourniert.Value)
                    {
                        if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][3], "", false))
                            // Simulation BlauRetour (keine BedingetRetournierung erfasst) 
                            bckstatussequenz = true;
                    }
                }

                // The new record starts with fixed defaults; the current user number is set as
                // responsible and as owner.
                cdokument = new clsDokument();
                cdokument.cpMainConnectionProvider = Globals.conn_edoka;
                cdokument.sDokumentid = Dokumentid;
                cdokument.bAktiv = true;
                cdokument.bAmsdokument = false;
                cdokument.bAuserstuebernahme = false;
                cdokument.bAusgangsarchiviert = false;
                cdokument.iStatus_edoka_batch_ausgang = SqlInt32.Null;
                cdokument.daTermin = Conversions.ToDate("01.01.1900");
                cdokument.bBereit_zur_archivierung = true;
                cdokument.bEingangsarchiviert = false;
                cdokument.bGesperrt = false;
                cdokument.bUnvollstaendig = false;
                cdokument.iBck = 1;
                cdokument.iColdstatus = 0;
                cdokument.iUnterschriftlinks = 0;
                cdokument.iUnterschriftrechts = 0;
                cdokument.iVerantwortlich = Globals.Mitarbeiternr;
                cdokument.bVertraulich = false;
                cdokument.sZustelladresse = "";
                cdokument.sAnredezustelladresse = "";
                cdokument.iZustaendiger = Globals.Mitarbeiternr;
                cdokument.iPostzustellung = 0;
                cdokument.bZustaendig_kube = false;
                cdokument.iMa_ausgangsarchivierung = 0;
                cdokument.iMa_eingangsarchivierung = 0;
                cdokument.sBemerkung = "";
                cdokument.sColddokumentid = "";
                cdokument.iDokdurchkubeweitergegeben = 0;
                cdokument.sBedRDokumentid = "";
                // Retention, processing times, reminder days and designation are copied from the
                // document type.
                cdokument.iDokumenttypnr = Dotyp.iDokumenttypnr.Value;
                cdokument.bZu_retournieren = Dotyp.bZu_retournieren.Value;
                cdokument.iAufbewahrung_elektronisch = Dotyp.iAufbewahrungsfrist_elektronisch.Value;
                cdokument.iAufbewahrung_phaysisch = Dotyp.iAufbewahrungsfrist_physisch.Value;
                cdokument.iBearbeitung_nach_abschluss = Dotyp.iTage_mutation.Value;
                cdokument.iBearbeitungszeit_in_minuten = Dotyp.iDbearbeitungszeit.Value;
                cdokument.iMonierung_in_tagen = Dotyp.iAnzahl_tage.Value;
                cdokument.sBezeichnung = Dotyp.sBezeichnung.Value;

                // EDKB09 compares BLKunde with the number 1, while EDKB14 compares it with the
                // string "1". For other sources the two BL flags are left unset here.
                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                {
                    cdokument.sBezeichnung = Conversions.ToString(IndexData.Rows[datarow]["Bezeichnung"]);
                    if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["BLKunde"], 1, false))
                    {
                        cdokument.bBl_scan = true;
                        cdokument.bBldossier = true;
                    }
                    else
                    {
                        cdokument.bBl_scan = false;
                        cdokument.bBldossier = false;
                    }
                }

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB14", false)))
                {
                    if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["BLKunde"], "1", false))
                    {
                        cdokument.bBl_scan = true;
                        cdokument.bBldossier = true;
                    }
                    else
                    {
                        cdokument.bBl_scan = false;
                        cdokument.bBldossier = false;
                    }
                }

                // Column 1 must convert to an integer, otherwise the exception is passed on.
                cdokument.iNrpar00 = Conversions.ToInteger(IndexData.Rows[datarow][1]);

                // An empty column 16 means now. A non-date value throws here, whereas the creation
                // date below falls back to now.
                if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][16], "", false))
                    cdokument.daArchivierungsdatum = DateAndTime.Now;
                else
                    cdokument.daArchivierungsdatum = Conversions.ToDate(IndexData.Rows[datarow][16]);

                cdokument.iErsteller = Globals.Mitarbeiternr;
                cdokument.iMutierer = cdokument.iErsteller;
                cdokument.iMitarbeiternr = cdokument.iErsteller;
                cdokument.daMutiertam = DateAndTime.Now;
                if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][16], "", false))
                    cdokument.daErstelltam = DateAndTime.Now;
                else
                {
                    try
                    {
                        cdokument.daErstelltam = Conversions.ToDate(IndexData.Rows[datarow][16]);
                    }
                    catch (Exception)
                    {
                        cdokument.daErstelltam = DateAndTime.Now;
                    }
                }

                cdokument.iMutierertieam = 0;
                cdokument.iErstellerteam = 0;
                // The document date copies the archiving date chosen above.
                cdokument.daErstellungsdatum = cdokument.daArchivierungsdatum.Value;
                // The name is built as Imp_ plus id plus column 13. For example, id ABC with
                // column 13 pdf gives Imp_ABC.pdf.
                cdokument.sDokumentname = "Imp_" + cdokument.sDokumentid.Value + "." + IndexData.Rows[datarow][13];
                cdokument.iAnzeigeStatus = 0;

                // The insert is not wrapped, so a database error ends the import with an
                // exception.
                Globals.conn_edoka.OpenConnection();
                cdokument.Insert();
                Globals.conn_edoka.CloseConnection(true);

                // The first row of Cold_Werte supplies folder and schema. If the lookup or update
                // fails, including on an empty table, both stay unset and the import continues.
                try
                {
                    Coldwerte = Cold_Werte(cdokument.iDokumenttypnr.Value);
                    cdokument.sColdfolder = Conversions.ToString(Coldwerte.Rows[0][0]);
                    cdokument.sColdschema = Conversions.ToString(Coldwerte.Rows[0][1]);
                    Globals.conn_edoka.OpenConnection();
                    cdokument.Update();
                    Globals.conn_edoka.CloseConnection(true);
                }
                catch (Exception)
                {
                }

                Update_FANummer(datarow);
                // Reloaded after Update_FANummer, so the final Update starts from the stored row
                // rather than from the fields set above.
                cdokument.SelectOne();

                if (!bckstatussequenz)
                    COLD_Index_Sichern(1, Dokumentid);

                // Set 2 is created only for documents that are to be returned, and it receives
                // column 19 as value 3 when that column is non-empty.
                if (cdokument.bZu_retournieren.Value)
                {
                    COLD_Index_Sichern(2, Dokumentid);
                    if (Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][19], "", false))
                        Update_DokumentColdIndexwert(Dokumentid, 2, 3, Conversions.ToString(IndexData.Rows[datarow][19]));
                }

                if (Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][19], "", false))
                    Update_DokumentColdIndexwert(Dokumentid, 1, 3, Conversions.ToString(IndexData.Rows[datarow][19]));
                // Both EDKB09 and EDKB14 pass 1 as the last argument when blkunde equals 1. Every
                // other case passes 0.
                if (Conversions.ToBoolean(Operators.OrObject(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false), Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB14", false))))
                {
                    if (Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["blkunde"], 1, false))
                        cdokument.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 1);
                    else
                        cdokument.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 0);
                }
                else
                    cdokument.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 0);

                // If the file can't be saved, the method returns false; the record inserted above
                // stays in the database.
                if (!Status_Bereit_Zur_Eingangsarchivierung)
                {
                    if (!Dokument_in_DB_Sichern(Dokumentid, datarow, false))
                    {
                        Import_Dokument = false;
                        return Import_Dokument;
                    }
                }
                else
                {
                    // The file is saved under EDKIMP plus the last 16 characters of the id, and
                    // the result of that save is not checked. For example, an id ending in
                    // 1234567890123456 gives EDKIMP1234567890123456. The record then stops being
                    // ready for archiving.
                    Dokument_in_DB_Sichern("EDKIMP" + Strings.Right(Dokumentid, 16), datarow, true);

                    cdokument.bBereit_zur_archivierung = false;
                    insert_fa_bcimport(Dokumentid, datarow, Conversions.ToString(IndexData.Rows[datarow][13]));
                }

                // Writes back the status number and the archiving flag set since the reload.
                Globals.conn_edoka.OpenConnection();
                cdokument.Update();
                Globals.conn_edoka.CloseConnection(true);

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                {
                    // A conditional return is recorded only for EDKB09 rows with a non-empty
                    // DokumentidBdr.
                    if (Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow]["DokumentidBdr"], "", false))
                        Insert_Bedingte_Retournierung(datarow);
                }

                Import_Dokument = true;
            }

            return Import_Dokument;
        }
    }
}
