using System;
using System.Data;
using System.Data.SqlTypes;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using EDKB08_Single.edokadb;

namespace EDKB08_Single
{
    public partial class clsCheckandImport
    {
        private bool Import_Dokument(int datarow)
        {
            bool Import_Dokument = default;
            SqlInt32 iDokumenttypnr;
            DataTable Cold_Werte;
            clsDokumenttyp Dotyp;
            clsDokument cdokument;
            string vDokumentid;
            clsDokument_status Dokstatus;

            // Cleared for every row so that only code run during this import can set it; it
            // chooses the branch at 327.
            Status_Bereit_Zur_Eingangsarchivierung = false;

            if (BarcodeImport)
            {
                // A 16-character barcode value is the document id without its prefix. Any other
                // value is treated as a number and resolved through get_bcdokumentid.
                if (Strings.Len(IndexData.Rows[datarow][3]) == 16)
                    Dokumentid = "OFFEDK" + Strings.Trim(Conversions.ToString(IndexData.Rows[datarow][3]));
                else
                    try
                    {
                        // If the value is not numeric or the lookup fails, the exception is
                        // passed on, so that no other document's id is used; the row fails with -17.
                        Dokumentid = get_bcdokumentid(Conversions.ToInteger(IndexData.Rows[datarow][3]));
                    }
                    catch (Exception ex1)
                    {
                        {
                            ProjectData.SetProjectError(ex1);
                            ProjectData.ClearProjectError();
                            throw;
                        }
                    }

                vDokumentid = Dokumentid;
                // The stored file uses the same id with the EDKIMP prefix in place of OFFEDK, e.g.
                // OFFEDK + 16 chars becomes EDKIMP + the same 16 chars.
                vDokumentid = vDokumentid.Replace("OFFEDK", "EDKIMP");

                // The document record is only touched after the file has been saved; a failed save
                // returns false with no status change.
                if (!Dokument_in_DB_Sichern(vDokumentid, datarow))
                    Import_Dokument = false;
                else
                {
                    cdokument = new clsDokument();
                    var _with3 = cdokument;
                    _with3.cpMainConnectionProvider = Globals.conn_edoka;
                    _with3.sDokumentid = Dokumentid;
                    // Loads the existing record, so Update writes back all its fields with only
                    // the receipt date and batch status changed.
                    _with3.SelectOne();
                    var _with4 = _with3;
                    _with4.daDatum_eingangsarchivierung = DateAndTime.Now;

                    try
                    {
                        _with4.iStatus_edoka_batch_eingang = 1;
                    }
                    catch (Exception ex2)
                    {
                        {
                            ProjectData.SetProjectError(ex2);
                            ProjectData.ClearProjectError();
                        }
                    }

                    try
                    {
                        Globals.conn_edoka.OpenConnection();
                    }
                    catch (Exception ex3)
                    {
                        {
                            ProjectData.SetProjectError(ex3);
                            ProjectData.ClearProjectError();
                        }
                    }

                    _with3.Update();

                    try
                    {
                        Globals.conn_edoka.CloseConnection(true);
                    }
                    catch (Exception ex4)
                    {
                        {
                            ProjectData.SetProjectError(ex4);
                            ProjectData.ClearProjectError();
                        }
                    }

                    // Cold index 2/10 receives the id of the stored file.
                    Update_DokumentColdIndexwert(Dokumentid, 2, 10, vDokumentid);

                    if (Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][21], "", false))
                    {
                        // Column 21 is written to index 2/11 only when it is non-empty and
                        // numeric; anything else is silently ignored.
                        if (Versioned.IsNumeric(RuntimeHelpers.GetObjectValue(IndexData.Rows[datarow][21]))) Update_DokumentColdIndexwert(Dokumentid, 2, 11, Conversions.ToString(IndexData.Rows[datarow][21]));
                    }

                    insert_fa_bcimport(Dokumentid, datarow, Conversions.ToString(IndexData.Rows[datarow][13]));
                    Update_FANummer_Barcodeimport(datarow);
                    Globals.Journal.Insert_Journal(Conversions.ToString(datarow), Conversions.ToString(IndexData.Rows[datarow][1]), "", Conversions.ToString(IndexData.Rows[datarow][12]), "0", "BarcodeImport erfolgreich", Dokumentid, "");

                    try
                    {
                        Dokstatus = new clsDokument_status();
                        Dokstatus.cpMainConnectionProvider = Globals.conn_edoka;
                        var _with8 = Dokstatus;
                        _with8.iDokument_statusnr = _with3.iStatusnr.Value;
                        _with8.SelectOne();

                        // The non-short-circuit | evaluates both operands. If either value is
                        // null, .Value throws and the catch below skips the deleted journal entry
                        // and the mail. The row is still reported as imported.
                        if (!_with3.bAktiv.Value | _with8.iStatus_bezeichnungnr.Value == -3)
                        {
                            Globals.Journal.Insert_Journal(Conversions.ToString(datarow), Conversions.ToString(IndexData.Rows[datarow][1]), "", Conversions.ToString(IndexData.Rows[datarow][12]), "0", "Dokument bereits gelöscht/aufgehoben", Dokumentid, "");
                            // A mail is sent only when Reserve_1 of the origin application holds
                            // an address; an empty value just leaves the journal entry.
                            if (Operators.CompareString(Globals.Herkunftsapplikation.Rows[0]["Reserve_1"].ToString(), "", false) != 0)
                                send_deleted_mail(Globals.Herkunftsapplikation.Rows[0]["Reserve_1"].ToString(), Dokumentid);
                        }

                        _with8.Dispose();
                    }
                    catch (Exception ex5)
                    {
                        {
                            ProjectData.SetProjectError(ex5);
                            ProjectData.ClearProjectError();
                        }
                    }

                    Import_Dokument = true;
                }
            }
            else
            {
                // EDKB09 supplies its own document id and type; other origins get a generated key
                // and a looked-up type.
                if (Conversions.ToString(Globals.Herkunftsapplikation.Rows[0][1]) == "EDKB09")
                    Dokumentid = Conversions.ToString(IndexData.Rows[datarow]["Dokumentid"]);
                else
                {
                    Dokumentid = Globals.DivFnkt.Generate_Key();
                }

                bckstatussequenz = false;

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                    iDokumenttypnr = Conversions.ToInteger(IndexData.Rows[datarow]["Dokumenttypnr"]);
                else
                    iDokumenttypnr = Get_EDOKA_Dokumenttypnr(datarow);

                // Type 0 means no matching document type. The row is rejected with false before
                // any record is created.
                if (iDokumenttypnr.Value == 0)
                    return Import_Dokument;
                Dotyp = new clsDokumenttyp();
                Dotyp.cpMainConnectionProvider = Globals.conn_edoka;
                Dotyp.iDokumenttypnr = iDokumenttypnr;
                Dotyp.SelectOne();

                // A returned document that is not created here gets the return status sequence.
                if (!Dotyp.bDokument_wird_erstellt.Value)
                {
                    if (Dotyp.bDokument_wird_retourniert.Value)
                        bckstatussequenz = true;
                }

                if (Dotyp.bDokument_wird_erstellt.Value)
                {
                    if (Dotyp.bDokument_wird_retourniert.Value)
                    {
                        // Created and returned with an empty column 3, i.e. no conditional return
                        // entered, also uses the return status sequence.
                        if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][3], "", false)))
                            // Simulation BlauRetour (keine BedingetRetournierung erfasst) 
                            bckstatussequenz = true;
                    }
                }

                var _with9 = new clsDokument();
                _with9.cpMainConnectionProvider = Globals.conn_edoka;
                var _with10 = _with9;
                _with10.sDokumentid = Dokumentid;
                _with10.bAktiv = true;
                _with10.bAmsdokument = false;
                _with10.bAuserstuebernahme = false;
                _with10.bAusgangsarchiviert = false;
                _with10.iStatus_edoka_batch_ausgang = SqlInt32.Null;
                // Placeholder due date for imported documents.
                _with10.daTermin = Conversions.ToDate("01.01.1900");
                _with10.bBereit_zur_archivierung = true;
                _with10.bEingangsarchiviert = false;
                _with10.bGesperrt = false;
                _with10.bUnvollstaendig = false;
                _with10.iBck = 1;
                _with10.iColdstatus = 0;
                _with10.iUnterschriftlinks = 0;
                _with10.iUnterschriftrechts = 0;
                _with10.iVerantwortlich = Globals.Mitarbeiternr;
                _with10.bVertraulich = false;
                _with10.sZustelladresse = "";
                _with10.sAnredezustelladresse = "";
                _with10.iZustaendiger = Globals.Mitarbeiternr;
                _with10.iPostzustellung = 0;
                _with10.bZustaendig_kube = false;
                _with10.iMa_ausgangsarchivierung = 0;
                _with10.iMa_eingangsarchivierung = 0;
                _with10.sBemerkung = "";
                _with10.sColddokumentid = "";
                _with10.iDokdurchkubeweitergegeben = 0;
                _with10.sBedRDokumentid = "";
                _with10.iDokumenttypnr = Dotyp.iDokumenttypnr.Value;
                _with10.bZu_retournieren = Dotyp.bZu_retournieren.Value;
                _with10.iAufbewahrung_elektronisch = Dotyp.iAufbewahrungsfrist_elektronisch.Value;
                _with10.iAufbewahrung_phaysisch = Dotyp.iAufbewahrungsfrist_physisch.Value;
                _with10.iBearbeitung_nach_abschluss = Dotyp.iTage_mutation.Value;
                _with10.iBearbeitungszeit_in_minuten = Dotyp.iDbearbeitungszeit.Value;
                _with10.iMonierung_in_tagen = Dotyp.iAnzahl_tage.Value;
                _with10.sBezeichnung = Dotyp.sBezeichnung.Value;

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                {
                    if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false))) _with10.sBezeichnung = Conversions.ToString(IndexData.Rows[datarow]["Bezeichnung"]);
                    // EDKB09 compares BLKunde with the number 1 and EDKB14 with the string "1".
                    // Both use VB object comparison, so the type of the column value matters.
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["BLKunde"], 1, false)))
                    {
                        _with10.bBl_scan = true;
                        _with10.bBldossier = true;
                    }
                    else
                    {
                        _with10.bBl_scan = false;
                        _with10.bBldossier = false;
                    }
                }

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB14", false)))
                {
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["BLKunde"], "1", false)))
                    {
                        _with10.bBl_scan = true;
                        _with10.bBldossier = true;
                    }
                    else
                    {
                        _with10.bBl_scan = false;
                        _with10.bBldossier = false;
                    }
                }

                _with10.iNrpar00 = Conversions.ToInteger(IndexData.Rows[datarow][1]);

                // An empty column 16 means today. Otherwise the value must convert to a date, or
                // the exception leaves this method.
                if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][16], "", false)))
                    _with10.daArchivierungsdatum = DateAndTime.Now;
                else
                    _with10.daArchivierungsdatum = Conversions.ToDate(IndexData.Rows[datarow][16]);

                _with10.iErsteller = Globals.Mitarbeiternr;
                _with10.iMutierer = _with10.iErsteller;
                _with10.iMitarbeiternr = _with10.iErsteller;
                _with10.daMutiertam = DateAndTime.Now;
                // The creation date falls back to now on a conversion failure, unlike the archive
                // date above.
                if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow][16], "", false)))
                    _with10.daErstelltam = DateAndTime.Now;
                else
                {
                    try
                    {
                        _with10.daErstelltam = Conversions.ToDate(IndexData.Rows[datarow][16]);
                    }
                    catch (Exception ex6)
                    {
                        {
                            ProjectData.SetProjectError(ex6);
                            _with10.daErstelltam = DateAndTime.Now;
                            ProjectData.ClearProjectError();
                        }
                    }
                }

                _with10.iMutierertieam = 0;
                _with10.iErstellerteam = 0;
                // The document date always equals the archive date.
                _with10.daErstellungsdatum = _with10.daArchivierungsdatum.Value;
                // The extension comes from column 13; e.g. "pdf" gives "Imp_<Dokumentid>.pdf".
                _with10.sDokumentname = Conversions.ToString(Operators.AddObject("Imp_" + _with10.sDokumentid.Value + ".", IndexData.Rows[datarow][13]));
                _with10.iAnzeigeStatus = 0;

                // The record must exist before the Cold folder and schema can be added by Update.
                Globals.conn_edoka.OpenConnection();
                _with10.Insert();
                Globals.conn_edoka.CloseConnection(true);

                try
                {
                    // A missing Cold entry for the type leaves folder and schema empty without
                    // failing the import.
                    Cold_Werte = this.Cold_Werte(_with10.iDokumenttypnr.Value);
                    _with10.sColdfolder = Conversions.ToString(Cold_Werte.Rows[0][0]);
                    _with10.sColdschema = Conversions.ToString(Cold_Werte.Rows[0][1]);
                    Globals.conn_edoka.OpenConnection();
                    _with10.Update();
                    Globals.conn_edoka.CloseConnection(true);
                }
                catch (Exception ex7)
                {
                    {
                        ProjectData.SetProjectError(ex7);
                        ProjectData.ClearProjectError();
                    }
                }

                Update_FANummer(datarow);
                // Reloads the stored record so the final Update below starts from what is in the
                // database.
                _with10.SelectOne();

                // With the return sequence, the index set 1 is not written; only set 2 below
                // applies when the document is to be returned.
                if (!bckstatussequenz)
                    COLD_Index_Sichern(1, Dokumentid);

                if (_with10.bZu_retournieren.Value)
                {
                    COLD_Index_Sichern(2, Dokumentid);
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][19], "", false)))
                        Update_DokumentColdIndexwert(Dokumentid, 2, 3, Conversions.ToString(IndexData.Rows[datarow][19]));
                }

                // Column 19 goes to index 1/3, and also to 2/3 above when the document is to be
                // returned.
                if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow][19], "", false)))
                    Update_DokumentColdIndexwert(Dokumentid, 1, 3, Conversions.ToString(IndexData.Rows[datarow][19]));
                if (Conversions.ToBoolean(Conversions.ToBoolean(Operators.OrObject(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false), Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB14", false)))))
                {
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectEqual(IndexData.Rows[datarow]["blkunde"], 1, false)))
                        _with10.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 1);
                    else
                        _with10.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 0);
                }
                else
                    _with10.iStatusnr = Dokumentstatus_erstellen_und_Status_Setzen(datarow, true, 0);

                // Not ready for receipt archiving: the file is saved under the document id, and a
                // failed save returns false. The inserted record stays in place.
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
                    // Ready for receipt archiving: the file is saved under the EDKIMP id built
                    // from the last 16 characters, as in the barcode path. Its result is not
                    // checked.
                    Dokument_in_DB_Sichern("EDKIMP" + Strings.Right(Dokumentid, 16), datarow, true);

                    // Cleared so the document is not picked up for normal archiving.
                    _with10.bBereit_zur_archivierung = false;
                    insert_fa_bcimport(Dokumentid, datarow, Conversions.ToString(IndexData.Rows[datarow][13]));
                }

                // Persists the status number and the archiving flag set above.
                Globals.conn_edoka.OpenConnection();
                _with10.Update();
                Globals.conn_edoka.CloseConnection(true);

                if (Conversions.ToBoolean(Operators.CompareObjectEqual(Globals.Herkunftsapplikation.Rows[0][1], "EDKB09", false)))
                {
                    // A conditional return is recorded only for EDKB09 rows with a non-empty
                    // DokumentidBdr.
                    if (Conversions.ToBoolean(Operators.ConditionalCompareObjectNotEqual(IndexData.Rows[datarow]["DokumentidBdr"], "", false)))
                        Insert_Bedingte_Retournierung(datarow);
                }

                Import_Dokument = true;
            }

            return Import_Dokument;
        }
    }
}
