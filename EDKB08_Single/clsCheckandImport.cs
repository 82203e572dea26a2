/*
 * Checks rows of index data against the EDOKA database and carries out each row's function: ADD
 * hands the row to Import_Dokument and stores its document values, UPD rewrites document values,
 * DEL marks a document inactive and REPL stores a new file for it. CheckandImport saves every row
 * to importdaten and runs Checkdata for each row, either once or as a check pass followed, if no
 * row set Globals.Fehler, by an import pass. For ADD rows a partner is found by partner number, VV
 * number or barcode and written back to column 1. Per-row state lives in the fields Fnkt,
 * BarcodeImport and Dokumentid.
 */
using System.Data;
using System;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.Data.Odbc;
using System.Configuration;
using System.IO;
using System.Net.Configuration;
using System.Net.Mail;
using EDKB08_Single.edokadb;

namespace EDKB08_Single
    {
    public partial class clsCheckandImport
        {
        //**********************************************************************************************************
        //===> Properties
        //**********************************************************************************************************
        private DataTable m_indexdata;
        /// <summary>
        /// Holds the table from the latest SelectOne of a partner or document lookup; only its row
        /// count is read, to tell whether the record exists.
        /// </summary>
        private DataTable TmpTable;
        /// <summary>
        /// Function of the current row as stored by Check_Funktion; Checkdata passes uppercased
        /// text, so it holds ADD, DEL, REPL or UPD, and it is empty after an invalid function,
        /// which skips every function block in Checkdata.
        /// </summary>
        string Fnkt;
        /// <summary>
        /// True while the current ADD row carries a barcode in column 3; Checkdata uses it to stop
        /// a failed barcode row before a partner is created and to let a barcode row pass a failed
        /// document-data check.
        /// </summary>
        bool BarcodeImport;
        /// <summary>
        /// Refreshed from status_bezeichnung only when Dokumentstatus_erstellen_und_Status_Setzen
        /// runs with Setzen true; otherwise it keeps its last value.
        /// </summary>
        bool Status_Bereit_Zur_Eingangsarchivierung;
        /// <summary>
        /// When no BL customer applies, true picks the second status column of the document type as
        /// the start status instead of the first.
        /// </summary>
        bool bckstatussequenz;
        /// <summary>
        /// Id of the document the current row works on; get_edoka_dokument sets it for UPD, DEL and
        /// REPL rows, and every write below that takes no id parameter uses it.
        /// </summary>
        string Dokumentid;
        int dokumenttypnr;

        DataSet general_ds;
        private bool DokumentArchiviert;
        /// <summary>
        /// Rows to process. As the checks read them, column 0 is the function, 1 the partner
        /// number, 2 the VV number, 3 the barcode, 4 the cost centre, 5 the partner name, 6 the
        /// user id, 11 the file type, 12 the file path and 22 an existing document id.
        /// </summary>
        public DataTable IndexData
            {
            get
                {
                return m_indexdata;
                }
            set
                {
                m_indexdata = value;
                }
            }

        /// <summary>
        /// Starts with no function and no barcode flag; IndexData is not set here and must be
        /// assigned before CheckandImport runs.
        /// </summary>
        public clsCheckandImport()
            {
            Fnkt = "";
            BarcodeImport = false;
            Status_Bereit_Zur_Eingangsarchivierung = false;
            bckstatussequenz = false;

            general_ds = new DataSet();
            }

        /// <summary>
        /// Resets Globals.Fehler, then saves and checks every row, and for EDKB09 compares the
        /// rows' documents in EDOKA with the confirmed count of their serial letter. Each row's
        /// outcome is written to the journal by the steps it calls.
        /// </summary>
        public bool CheckandImport()
            {
            Globals.Fehler = 0;
            string sSerienbriefNr = "";

            // A "1" in column 12 of the origin row selects two passes: first every row is saved
            // and checked with DokImport false, and only if all pass is each row checked again and
            // carried out.
            if (Convert.ToString(Globals.Herkunftsapplikation.Rows[0][12]) == "1")
                {
                
                // Save_ImportDaten reads the row from Globals.temp_indexdaten, so that table is
                // pointed at IndexData before the first save.
                Globals.temp_indexdaten = IndexData;
                for (int i = 0; i <= IndexData.Rows.Count - 1; i++)
                    {
                    Save_ImportDaten(i);
                    Checkdata(false, i );
                    }
                // Globals.Fehler is reset only once at the start, so an error in any row stays set
                // here. Example: rows 0 and 2 pass and row 1 sets error 3, so the batch stops and
                // no row is imported.
                if (Globals.Fehler != 0)
                    {
                    Globals.Journal.Insert_Journal("", "", "", "", "", "Verarbeitung feherhaft abgebrochen. Es wurden keine Dokumente importiert.", "", "");
                    return false;
                    }
               
                // The import pass repeats every check. A partner found through the VV number was
                // already written to column 1 in the first pass, so here the partner-number path
                // can match it directly.
                for (int i = 0; i <= IndexData.Rows.Count - 1; i++)
                    {
                    Checkdata(true, i);
                    }
                }
            else
                {
                // Without the check pass each row is saved, checked and carried out at once, so
                // rows before a failing row stay imported and later rows still run.
                Globals.temp_indexdaten = IndexData;
                for (int i = 0; i <= IndexData.Rows.Count - 1; i++)
                    {
                    Save_ImportDaten(i);
                    Checkdata(true, i);
                    }
            }
            try
            {
            //*** EDKB09 
            if (Convert.ToString(Globals.Herkunftsapplikation.Rows[0][1]) == "EDKB09")
            {
                clsDokument dokument = new clsDokument();
                clsEdex_sb_serienbrief serienbrief = new clsEdex_sb_serienbrief();

                int AnzahlAngelegterSeriendokumente;
                int BereitsImportierteSeriendokumente;

                AnzahlAngelegterSeriendokumente = 0;
                BereitsImportierteSeriendokumente = 0;

                string[] sourcearray;
                {
                    // For "ABC;42" the split gives "ABC" and "42", and the number is "42"; for
                    // "ABC;42;7" only the second part, "42", is taken.
                    String s = IndexData.Rows[0]["Dokumentwert2"].ToString();

                    sSerienbriefNr = "0";

                    // IndexOf > 0 needs a prefix before the semicolon. A leading semicolon, or
                    // none at all, leaves the number at 0.
                    if (s.IndexOf(";") > 0)
                    {
                        sourcearray = s.Split(new char[] { ';' });
                        sSerienbriefNr = sourcearray[1];

                    }

                    // A non-numeric number throws here, as does a missing iBestaetigt below.
                    // Both are handled by the catch below, which only journals that the check
                    // could not be done.
                    serienbrief.iSerienbriefnr = Convert.ToInt32(sSerienbriefNr);
                    serienbrief.SelectOne();

                    // The confirmed count of the serial letter is the expected number of
                    // documents; the journal line below compares it with the number found in
                    // EDOKA.
                    AnzahlAngelegterSeriendokumente = serienbrief.iBestaetigt.Value;


                    //*** jetzt alle Dokumente checken ob in EDOKA importiert.
                    for (int i = 0; i <= IndexData.Rows.Count - 1; i++)
                    {

                        // One clsDokument is reused for every row; each SelectOne loads the
                        // document named in the row's dokumentid column.
                        dokument.sDokumentid = Convert.ToString(IndexData.Rows[i]["dokumentid"]);
                        dokument.SelectOne();

                        // A partner number whose text is "Null" counts as not imported; any other
                        // value adds one to the imported count.
                        if (dokument.iNrpar00.ToString() == "Null")
                        {
                            //*** Dokument nicht in EDOKA

                        }
                        else
                        {
                            //*** Dokument in EDOKA
                            BereitsImportierteSeriendokumente = BereitsImportierteSeriendokumente + 1;
                        }

                    }

                    // Example: 10 confirmed and 9 found writes the failure line with both numbers;
                    // equal counts write the success line.
                    if (AnzahlAngelegterSeriendokumente != BereitsImportierteSeriendokumente)
                    {
                        Globals.Journal.Insert_Journal("", "", "", "", "", "EDKB09: Dok-Import fehlerhaft SBNr " + sSerienbriefNr + " Bestaetigt: " + AnzahlAngelegterSeriendokumente + " Importiert: " + BereitsImportierteSeriendokumente, "", "");
                    }

                    else
                    {
                        Globals.Journal.Insert_Journal("", "", "", "", "", "EDKB09: Dok-Import erfolgreich SBNr " + sSerienbriefNr + " Bestaetigt: " + AnzahlAngelegterSeriendokumente + " Importiert: " + BereitsImportierteSeriendokumente, "", "");

                    }

                    dokument.Dispose();
                    serienbrief.Dispose();
                }
            }
            }
            catch (Exception)
            {
                Globals.Journal.Insert_Journal("", "", "", "", "", "EDKB09: SBNr " + sSerienbriefNr + " konnte nicht geprüft werden.", "", "");
            }

            return false;
        }
       
        /// <summary>
        /// Runs the checks for one row in a fixed order: function, partner (ADD only), file and
        /// document type (ADD and REPL), then the existing document (UPD, DEL and REPL). A failing
        /// check returns early after its error has gone to Globals.Fehler and the journal. Only
        /// with DokImport true is the row then carried out.
        /// </summary>
        private Boolean Checkdata(Boolean DokImport, int datarow)
            {
           
            string Importstate;

            // Every row starts as no barcode import; Check_Partnerzuordnung sets the flag for its own row.
            BarcodeImport = false;

            // Column 0 is uppercased before the check, so "add" and "ADD" both pass and Fnkt holds
            // the uppercase form compared below.
            if ((Check_Funktion(Microsoft.VisualBasic.Strings.UCase(Convert.ToString(IndexData.Rows[datarow][0]))) == false))
            {
                Globals.Fehler = 1;

                Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Ungültige Funktion: " + IndexData.Rows[datarow][0], "", "");

                return false;
            }
            // Only ADD rows need a partner, so Check_Partnerzuordnung runs for them alone; UPD, DEL
            // and REPL rows find their document below.
            if (Fnkt == "ADD" && Check_Partnerzuordnung(datarow) == false)
                {
                // A failed barcode row has already journaled its error; it stops here so no
                // partner is created from its columns.
                if (BarcodeImport)
                    {
                    return false;
                    }
                // Otherwise the partner is created in EDOKA from column 1 and the name in column
                // 5; this also happens in the check pass, since it does not depend on DokImport.
                if (Check_EDOKA_Partner_Erfassen(datarow) == false)
                    {
                    Globals.Fehler = 7;

                    Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Erfassung des EDOKA-Partners ist fehlgeschlagen: " + IndexData.Rows[datarow][5], "", "");

                    return false;
                    }
                }
            // The single & evaluates Check_Dokumentdaten for every valid function; for UPD and DEL
            // it returns true at once, so only ADD and REPL rows can fail here.
            if ((Fnkt == "ADD" | Fnkt == "REPL") & Check_Dokumentdaten(datarow) == false)
                {
                // A barcode row goes on despite a failed check. For it the type check is skipped,
                // so only a missing file can fail it, and that error is still journaled.
                if (BarcodeImport == false)
                    {
                    return false;
                    }
                }
            if ((Fnkt == "UPD" || Fnkt == "DEL" || Fnkt == "REPL"))
                {
                // If column 22 is filled, the existing document is found by mode 1 with that
                // value. Otherwise mode 2 is used with column 12. BarcodeImport is set for ADD
                // rows only, so here a failure of either mode stops the row.
                if (Convert.ToString(IndexData.Rows[datarow][22]) != "")
                    {
                    if ((get_edoka_dokument(1, Convert.ToString(IndexData.Rows[datarow][22]), datarow) == false) && (BarcodeImport != true))
                        {
                        return false;
                        }
                    }
                else
                    if (get_edoka_dokument(2, Convert.ToString(IndexData.Rows[datarow][12]), datarow) != true)
                    {
                    return false;
                    }
                }
            // Only the import pass carries the row out; in the check pass the row ends here with
            // all checks done.
            if (DokImport == true)
                {
                // The staff number for the user id in column 6 goes into Globals.Mitarbeiternr,
                // which Dokumentstatus_erstellen_und_Status_Setzen writes into the status record;
                // an unknown user gives 0.
                Globals.Mitarbeiternr = Get_EDOKA_Mitarbeiter(datarow);
              
                // Same uppercase value as Fnkt, read again from column 0.
                Importstate = Microsoft.VisualBasic.Strings.UCase(Convert.ToString(IndexData.Rows[datarow][0]));
                if ((Importstate == "ADD"))
                    {
                    try
                        {
                        // Document values and the success line follow only an import that
                        // succeeded.
                        if (Import_Dokument(datarow))
                            {
                            Insert_Dokumentwerte(datarow);

                  
                            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), Convert.ToString(IndexData.Rows[datarow][11]), Convert.ToString(IndexData.Rows[datarow][12]), "0", "Dokument erfolgreich importiert", Dokumentid, "");

                            }

                   

                        // The flag is reset so the next row is not treated as a barcode import.
                        BarcodeImport = false;
                        }
                    catch (Exception ex)
                        {
                        // Any exception from the import or the value writes ends this row with
                        // error -17 and its message in the journal; later rows still run.
                        Globals.Fehler = -17;
                        Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), Convert.ToString(IndexData.Rows[datarow][11]), Convert.ToString(IndexData.Rows[datarow][12]), Convert.ToString(Globals.Fehler), "Fehler beim Dokumentimport: " + ex.Message, Dokumentid, "");
                        }
                    }
                else
                    if ((Importstate == "DEL"))
                    {
                    // For DEL, UPD and REPL the target is the Dokumentid that get_edoka_dokument
                    // set above.
                    Delete_Dokument(datarow);
                    }
                    else
                        if ((Importstate == "UPD"))
                        {
                        Update_Dokumentwerte(datarow);
                        }
                        else
                            if ((Importstate == "REPL"))
                            {
                            Replace_Dokument(datarow);
                            }
                }
            return false;
        }

        /// <summary>
        /// Stores the given text in Fnkt before testing it, so after a valid call Fnkt keeps the
        /// text as passed while the test itself ignores case. An unknown function clears Fnkt and
        /// returns false.
        /// </summary>
        private bool Check_Funktion(string Fnkt)
        {

            this.Fnkt = Fnkt;
            string test;
            test = Microsoft.VisualBasic.Strings.UCase(Fnkt);
            if (test == "ADD")
            {

                return true;
            }
            else
                if (test == "DEL")
                {
                return true;
            }
                else
                    if (test == "REPL")
                    {
                    return true;
                }
                    else
                        if (test == "UPD")
                        {
                        return true;
                    }
                        else
                        {
                        this.Fnkt = "";
                        return false;
                        }

        }

        /// <summary>
        /// Assigns a partner to an ADD row by trying, in order, the partner number in column 1, the
        /// VV number in column 2 (column 28 for PMS), the barcode in column 3 and the cost centre
        /// in column 4. A partner found through a VV number or a barcode is written to column 1, so
        /// later steps and a second pass see it. When the method returns false with BarcodeImport
        /// false, Checkdata then tries to create the partner.
        /// </summary>
        private bool Check_Partnerzuordnung(int datarow)
        {
          
            int VVPartner = 0;
           
            //**************************************************************************************************
            try
            {
                // Column 1 is used directly unless it is empty or 91001634; that number goes on to
                // the VV path, which accepts it even without a VV partner.
                if ((Convert.ToString(IndexData.Rows[datarow][1]) != "" && Convert.ToString(IndexData.Rows[datarow][1]) != "91001634"))
                {
          
                    // Other exceptions during the lookup are swallowed by the inner catch, and the
                    // method goes on to the VV and barcode paths; the partner object is disposed
                    // either way.
                    clsPartner edk_partner = new clsPartner();
                    try
                    {
                        edk_partner.cpMainConnectionProvider = Globals.conn_edoka;
                        try
                        {
                            // Non-numeric text such as "12a" throws here and is journaled as error
                            // 3, the same as an unknown partner.
                            edk_partner.iNRPAR00 = Convert.ToInt32(IndexData.Rows[datarow][1]);
                        }
                        catch (Exception)
                        {
                            Globals.Fehler = 3;
                            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", "", Convert.ToString(Globals.Fehler), "Partnerzuordnung Partner: " + IndexData.Rows[datarow][1] + " in EDOKA nicht vorhanden.", "", "");
                            return false;
                        }
                        TmpTable = edk_partner.SelectOne();
                        if (TmpTable.Rows.Count == 0)
                        {
                            Globals.Fehler = 3;
                            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", "", Convert.ToString(Globals.Fehler), "Partnerzuordnung Partner: " + IndexData.Rows[datarow][1] + " in EDOKA nicht vorhanden.", "", "");
                            return false;
                        }

                        // A found partner ends the check; column 1 already holds its number.
                        return true;
                    }
                    catch (Exception)
                    {//nichts machen
                    }
                    finally
                    {
                        edk_partner.Dispose();
                    }

                }

            }

            catch (Exception)
            {
                //----- Zuordnung könnte " " enthalten.

                if ((Convert.ToString(IndexData.Rows[datarow][1]) != "0"))
                {
           
                    // This retry runs only when something outside the inner catch throws; it
                    // repeats the lookup for any column 1 value other than "0".
                    clsPartner edk_partner = new clsPartner();
                    try
                    {
                        edk_partner.cpMainConnectionProvider = Globals.conn_edoka;
                        edk_partner.iNRPAR00 = Convert.ToInt32(IndexData.Rows[datarow][1]);
                        TmpTable = edk_partner.SelectOne();
                        if (TmpTable.Rows.Count == 0)
                        {
                            Globals.Fehler = 3;
                            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", "", Convert.ToString(Globals.Fehler), "Partnerzuordnung Partner: " + IndexData.Rows[datarow][1] + " in EDOKA nicht vorhanden.", "", "");
                            return false;
                        }

                        return true;
                    }
                    catch (Exception)
                    {//nichts machen
                    }
                    finally
                    {
                        edk_partner.Dispose();
                    }

                }
            }
            //**************************************************************************************************


            if ((Convert.ToString(IndexData.Rows[datarow][2]) != "" || Convert.ToString(IndexData.Rows[datarow][1]) == "91001634"))
            {

                // The VV path runs when a VV number is given, or for partner 91001634 even without
                // one.
                // ---- VV-Nr bereinigen
                string var_vv = "";

                // For PMS the VV number is the part after the semicolon in column 28, with dots
                // removed: "x;12.345.678" gives "12345678". Column 28 with no semicolon, or with
                // more than one, leaves it empty.
                if ((Convert.ToString(Globals.Herkunftsapplikation.Rows[0][1]) == "PMS"))
                {
                    var_vv = "";
                    string[] sourcearray;
                    sourcearray = Convert.ToString(IndexData.Rows[datarow][28]).Split(new char[] { ';' });
                    if ((sourcearray.Length == 2))
                    {
                        var_vv = sourcearray[1];
                        var_vv = Microsoft.VisualBasic.Strings.Replace(var_vv, ".", "", 1, -1, Microsoft.VisualBasic.CompareMethod.Binary);

                    }
                }
                else
                {
                    // Other applications keep only the digits of column 2, in order: "VV 12-34"
                    // gives "1234".
                    for (int i = 1; i <= Microsoft.VisualBasic.Strings.Len(IndexData.Rows[datarow][2]); i++)
                    {
                        if ((Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "0" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "1" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "2" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "3" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "4" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "5" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "6" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "7" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "8" || Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1) == "9"))
                        {
                            var_vv = var_vv + Microsoft.VisualBasic.Strings.Mid(Convert.ToString(IndexData.Rows[datarow][2]), i, 1);
                        }
                    }
                }

                // The number is padded on the left with zeros to 12 characters: "1234" becomes
                // "000000001234". Longer numbers stay as they are.
                while (Microsoft.VisualBasic.Strings.Len(var_vv) < 12)
                {
                    var_vv = "0" + var_vv;
                }

                try
                {
                    // Text that is not numeric, possible only on the PMS path, is not looked up
                    // and counts as no VV partner.
                    if (Microsoft.VisualBasic.Information.IsNumeric(var_vv))
                    {
                        VVPartner = Get_VVPartner(var_vv);
                    }
                    // VVPartner 0 means no VV relation was found. That is an error, except for
                    // partner 91001634, which is accepted without a partner.
                    if (VVPartner == 0 && Convert.ToString(IndexData.Rows[datarow][1]) != "91001634")
                    {
                        Globals.Fehler = 4;
                        Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Partnerzuordnung über VV-NR: " + IndexData.Rows[datarow][2] + " Keine VV-Beziehung in EDOKA vorhanden.", "", "");
                        return false;
                    }
                    if (VVPartner == 0 && Convert.ToString(IndexData.Rows[datarow][1]) == "91001634")
                    {
                        // Here 91001634 without a VV partner keeps its number in column 1.
                        return true;
                    }
                    else
                    {
                        // The VV partner replaces column 1, also for 91001634 when a VV partner
                        // was found.
                        IndexData.Rows[datarow][1] = VVPartner;
                        return true;
                    }
                }
                catch (Exception)
                {//nichts machen
                }
            }
            //**************************************************************************************************

            BarcodeImport = false;
            // Any text in column 3 marks the row as a barcode import, even when the lookup below
            // fails, so Checkdata stops the row instead of creating a partner.
            if (Convert.ToString(IndexData.Rows[datarow][3]) != "")
            {
                BarcodeImport = true;
            }

            string NewDocumentid = "";
            if ((Convert.ToString(IndexData.Rows[datarow][3]) != ""))

            {

                // A 16-character barcode already holds the id: "OFFEDK" is put in front of its
                // trimmed text. Other barcodes are read as numbers and looked up in the barcode
                // table; a non-numeric or unknown barcode leaves NewDocumentid empty.
                if ((Microsoft.VisualBasic.Strings.Len(IndexData.Rows[datarow][3]) == 16))
                {
                    NewDocumentid = "OFFEDK" + Microsoft.VisualBasic.Strings.Trim(Convert.ToString(IndexData.Rows[datarow][3]));
                }
                else
                {
                    try
                    {
                        NewDocumentid = get_bcdokumentid(Convert.ToInt32(IndexData.Rows[datarow][3]));
                    }
                    catch (Exception)
                    {
                    }


                }

                clsDokument edkdokument = new clsDokument();
                try
                {
                    edkdokument.cpMainConnectionProvider = Globals.conn_edoka;
                    edkdokument.sDokumentid = NewDocumentid;
                    TmpTable = edkdokument.SelectOne();
                    if (TmpTable.Rows.Count == 0)
                        {
                        Globals.Fehler = 5;
                        Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Partnerzuordung über BarcodeID: " + IndexData.Rows[datarow][3] + " Dokument in EDOKA nicht vorhanden.", "", "");
                        return false;
                        }


                    // The row's document values must match those stored for the barcode's
                    // document; a mismatch journals error 8.
                    if (Check_Dokumentwert(Convert.ToString(IndexData.Rows[datarow][3]), datarow, NewDocumentid) != true)
                        {
                        return false;
                        }

                    // The row takes the partner number of the existing document.
                    IndexData.Rows[datarow][1] = edkdokument.iNrpar00.Value;
                    //*** Dokumentalisierung durch Terminalarchivierung
                    BarcodeImport = true;

                    return true;
                    }
                catch (Exception ex)
                    {
                    // A document that cannot be read is error 5 too; the method then continues to
                    // the cost-centre check.
                    Globals.Fehler = 5;
                    Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Partnerzuordung über BarcodeID: " + IndexData.Rows[datarow][3] + " Dokument in EDOKA nicht vorhanden." + ex.Message, "", "");
                    }
                finally
                    {
                    edkdokument.Dispose();
                    }



                }

            // Reached only when no earlier path returned; any text in column 4 gives error 6.
            if (Convert.ToString(IndexData.Rows[datarow][4]) != "")
            {
                Globals.Fehler = 6;
                Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Partnerzuordnung über KST ist noch nicht implementiert.", "", "");
                return false;
            }

            // With BarcodeImport false, Checkdata goes on from here to create the partner from
            // columns 1 and 5.
            return false;
        }

        /// <summary>
        /// Speichert die Zeile datarow der Indexdaten, ihre Werte mit "|" verbunden, unter der Jobnummer.
        /// </summary>
        private void Save_ImportDaten(int datarow)
        {
            // Values are passed as positional parameters. DBNull cells join as empty text, so a
            // row of ADD, 123 and DBNull is stored as "ADD|123|". Each row is saved before any of
            // its checks.
            Globals.conn_edoka.Execute("INSERT INTO importdaten (import_jobnr, import_eintragnr, indexdaten) VALUES (?, ?, ?)", Globals.Journal.Import_JobNr, datarow, string.Join("|", Globals.temp_indexdaten.Rows[datarow].ItemArray));
        }

        /// <summary>
        /// Erfasst den Partner der Spalte 1 mit dem Namen der Spalte 5.
        /// </summary>
        private bool Check_EDOKA_Partner_Erfassen(int datarow)
        {
            int Partnernr;
            // A non-numeric partner number or an empty name creates nothing; an insert error also
            // returns false, and Checkdata journals error 7 in every one of these cases.
            if (!int.TryParse(Convert.ToString(IndexData.Rows[datarow][1]), out Partnernr) || Convert.ToString(IndexData.Rows[datarow][5]) == "")
            {
                return false;
            }
            clsPartner edk_partner = new clsPartner();
            try
            {
                edk_partner.cpMainConnectionProvider = Globals.conn_edoka;
                edk_partner.iNRPAR00 = Partnernr;
                edk_partner.sName = Convert.ToString(IndexData.Rows[datarow][5]);
                edk_partner.Insert();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
            finally
            {
                edk_partner.Dispose();
            }
        }

        /// <summary>
        /// UPD und DEL brauchen keine Dokumentdaten. Sonst muss die Datei der Spalte 12 vorhanden sein, und
        /// ein ADD ohne Barcode, das nicht von EDKB09 kommt, braucht einen Dokumenttyp.
        /// </summary>
        private bool Check_Dokumentdaten(int datarow)
        {
            string Fehlt = "";
            if (Fnkt == "UPD" || Fnkt == "DEL")
            {
                return true;
            }
            // File.Exists is false for an empty path too, so a row without a file path fails here.
            if (!File.Exists(Convert.ToString(IndexData.Rows[datarow][12])))
            {
                Fehlt = "Datei " + IndexData.Rows[datarow][12] + " nicht vorhanden.";
            }
            else if (Fnkt == "ADD" && !BarcodeImport && Convert.ToString(Globals.Herkunftsapplikation.Rows[0][1]) != "EDKB09" && Get_EDOKA_Dokumenttypnr(datarow) == 0)
            {
                // A missing file hides a missing type, so only one reason is journaled. The type
                // lookup runs only for ADD rows without a barcode and from applications other than
                // EDKB09, so a REPL row needs only its file.
                Fehlt = "Dokumenttyp " + IndexData.Rows[datarow][11] + " in EDOKA nicht vorhanden.";
            }
            if (Fehlt == "")
            {
                return true;
            }
            Globals.Fehler = 2;
            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), Convert.ToString(IndexData.Rows[datarow][11]), Convert.ToString(IndexData.Rows[datarow][12]), Convert.ToString(Globals.Fehler), "Dokumentdaten fehlerhaft: " + Fehlt, "", "");
            return false;
        }

        /// <summary>
        /// Der Partner der VV-Beziehung, 0 wenn keine vorhanden ist.
        /// </summary>
        private int Get_VVPartner(string VVNr)
        {
            clsVV edk_VV = new clsVV();
            // Nothing is caught here: a database error reaches Check_Partnerzuordnung, whose catch
            // swallows it and moves on to the barcode path.
            try
            {
                edk_VV.cpMainConnectionProvider = Globals.conn_edoka;
                edk_VV.sVvnr = VVNr;
                edk_VV.SelectOne();
                // A null partner number on the loaded VV record gives 0, which the caller treats
                // as no VV relation.
                return edk_VV.iNrpar00.IsNull ? 0 : edk_VV.iNrpar00.Value;
            }
            finally
            {
                edk_VV.Dispose();
            }
        }

        /// <summary>
        /// Die Mitarbeiternr der Benutzerid in Spalte 6, 0 wenn keine vorhanden ist.
        /// </summary>
        private int Get_EDOKA_Mitarbeiter(int datarow)
        {
            DataTable Mitarbeiter = Globals.conn_edoka.Get_Daten("SELECT mitarbeiternr FROM mitarbeiter WHERE benutzerid = ?", Convert.ToString(IndexData.Rows[datarow][6]));
            // If several staff share the user id, only the first row is used.
            return Mitarbeiter.Rows.Count == 0 ? 0 : Convert.ToInt32(Mitarbeiter.Rows[0][0]);
        }

        /// <summary>
        /// Der EDOKA-Dokumenttyp des Dateityps (Spalte 11) der Herkunftsapplikation, 0 wenn keiner zugeordnet ist.
        /// </summary>
        private int Get_EDOKA_Dokumenttypnr(int datarow)
        {
            DataTable Zuordnung = Globals.conn_edoka.Get_Daten("SELECT dokumenttypnr FROM dokumenttyp_zuordnung WHERE applikation = ? AND dateityp = ?", Convert.ToString(Globals.Herkunftsapplikation.Rows[0][1]), Convert.ToString(IndexData.Rows[datarow][11]));
            // The lookup needs both the application name from Globals.Herkunftsapplikation and the
            // file type to match; the first match is used.
            return Zuordnung.Rows.Count == 0 ? 0 : Convert.ToInt32(Zuordnung.Rows[0][0]);
        }

        /// <summary>
        /// Coldfolder und Coldschema des Dokumenttyps.
        /// </summary>
        private DataTable Cold_Werte(int Dokumenttypnr)
        {
            return Globals.conn_edoka.Get_Daten("SELECT coldfolder, coldschema FROM dokumenttyp WHERE dokumenttypnr = ?", Dokumenttypnr);
        }

        /// <summary>
        /// Legt den Startstatus des Dokumenttyps als Dokumentstatus an: für BL-Kunden den _bl, bei der
        /// Retour-Statussequenz den _bck, sonst den ersten. Gibt die neue Dokument_statusnr zurück.
        /// </summary>
        private int Dokumentstatus_erstellen_und_Status_Setzen(int datarow, bool Setzen, int BLKunde)
        {
            // The status numbers come from the type of the document in the Dokumentid field, so
            // that document must already exist; without it Rows[0] below throws.
            DataTable Typ = Globals.conn_edoka.Get_Daten("SELECT t.status_bezeichnungnr, t.status_bezeichnungnr_bck, t.status_bezeichnungnr_bl FROM dokument d JOIN dokumenttyp t ON t.dokumenttypnr = d.dokumenttypnr WHERE d.dokumentid = ?", Dokumentid);
            clsDokument_status Dokstatus = new clsDokument_status();
            try
            {
                Dokstatus.cpMainConnectionProvider = Globals.conn_edoka;
                // The new key comes from Globals.DivFnkt.Get_Schluessel before the insert.
                Dokstatus.iDokument_statusnr = Globals.DivFnkt.Get_Schluessel("dokument_statusnr");
                Dokstatus.sDokumentid = Dokumentid;
                // BLKunde 1 takes column 2 (_bl); otherwise bckstatussequenz true takes column 1
                // (_bck) and false column 0. Example: BLKunde 0 with bckstatussequenz true stores
                // status_bezeichnungnr_bck.
                Dokstatus.iStatus_bezeichnungnr = Convert.ToInt32(Typ.Rows[0][BLKunde == 1 ? 2 : bckstatussequenz ? 1 : 0]);
                Dokstatus.daErstellt_am = DateTime.Now;
                Dokstatus.iMitarbeiternr = Globals.Mitarbeiternr;
                Dokstatus.Insert();
                if (Setzen)
                {
                    // The ready-for-archiving flag is read from the status just stored.
                    Status_Bereit_Zur_Eingangsarchivierung = Convert.ToBoolean(Globals.conn_edoka.Get_Daten("SELECT bereit_zur_eingangsarchivierung FROM status_bezeichnung WHERE status_bezeichnungnr = ?", Dokstatus.iStatus_bezeichnungnr.Value).Rows[0][0]);
                }
                return Dokstatus.iDokument_statusnr.Value;
            }
            finally
            {
                // The status object is disposed even when the insert throws; the exception still
                // reaches the caller.
                Dokstatus.Dispose();
            }
        }

        /// <summary>
        /// Speichert die Datei der Spalte 12 unter der Dokumentid; eine gespeicherte wird ersetzt.
        /// </summary>
        private bool Dokument_in_DB_Sichern(string Dokumentid, int datarow, bool Eingangsarchivierung = true)
        {
            byte[] Datei;
            try
            {
                // A file that is missing or cannot be read returns false before the database is
                // touched, so a stored file stays in place.
                Datei = File.ReadAllBytes(Convert.ToString(IndexData.Rows[datarow][12]));
            }
            catch (Exception)
            {
                return false;
            }
            // Delete before insert keeps at most one stored file per document id.
            Globals.conn_edoka.Execute("DELETE FROM dokument_datei WHERE dokumentid = ?", Dokumentid);
            Globals.conn_edoka.Execute("INSERT INTO dokument_datei (dokumentid, datei, eingangsarchivierung) VALUES (?, ?, ?)", Dokumentid, Datei, Eingangsarchivierung);
            return true;
        }

        /// <summary>
        /// Schreibt die Indexwerte 1 (Dokumentid), 2 (Partner), 4 (Dokumenttyp) und 5 (Archivierungsdatum)
        /// des Indexsets aus dem gespeicherten Dokument.
        /// </summary>
        private void COLD_Index_Sichern(int Indexset, string Dokumentid)
        {
            // Rows[0] throws when the document does not exist. Index value 3 is not written here.
            DataRow Dokument = Globals.conn_edoka.Get_Daten("SELECT dokumentid, nrpar00, dokumenttypnr, archivierungsdatum FROM dokument WHERE dokumentid = ?", Dokumentid).Rows[0];
            Update_DokumentColdIndexwert(Dokumentid, Indexset, 1, Convert.ToString(Dokument[0]));
            Update_DokumentColdIndexwert(Dokumentid, Indexset, 2, Convert.ToString(Dokument[1]));
            Update_DokumentColdIndexwert(Dokumentid, Indexset, 4, Convert.ToString(Dokument[2]));
            // The archiving date is stored as a four-digit year, month and day separated by
            // dashes.
            Update_DokumentColdIndexwert(Dokumentid, Indexset, 5, Convert.ToDateTime(Dokument[3]).ToString("yyyy-MM-dd"));
        }

        /// <summary>
        /// Setzt einen Cold-Indexwert; ein fehlender wird eingefügt.
        /// </summary>
        private void Update_DokumentColdIndexwert(string Dokumentid, int Indexset, int Indexnr, string Indexwert)
        {
            // Execute returns the number of changed rows; 0 means the index value does not exist
            // yet, so it is inserted.
            if (Globals.conn_edoka.Execute("UPDATE coldindex SET indexwert = ? WHERE dokumentid = ? AND indexset = ? AND indexnr = ?", Indexwert, Dokumentid, Indexset, Indexnr) == 0)
            {
                Globals.conn_edoka.Execute("INSERT INTO coldindex (dokumentid, indexset, indexnr, indexwert) VALUES (?, ?, ?, ?)", Dokumentid, Indexset, Indexnr, Indexwert);
            }
        }

        /// <summary>
        /// Die FA-Nummer des Dokuments ist der Dateiname der Spalte 12.
        /// </summary>
        private void Update_FANummer(int datarow)
        {
            // The whole text of column 12 is stored, including any directory part.
            Globals.conn_edoka.Execute("UPDATE dokument SET fanummer = ? WHERE dokumentid = ?", Convert.ToString(IndexData.Rows[datarow][12]), Dokumentid);
        }

        private void insert_fa_bcimport(string Dokumentid, int datarow, string Extension)
        {
            // The timestamp is the local time of the import.
            Globals.conn_edoka.Execute("INSERT INTO fa_bcimport (dokumentid, dateiname, extension, importiert_am) VALUES (?, ?, ?, ?)", Dokumentid, Convert.ToString(IndexData.Rows[datarow][12]), Extension, DateTime.Now);
        }

        /// <summary>
        /// Speichert die nicht leeren Dokumentwerte 1-3 der Zeile; ein gespeicherter Wert wird ersetzt.
        /// </summary>
        private void Insert_Dokumentwerte(int datarow)
        {
            // Values are read from the named columns Dokumentwert1 to Dokumentwert3; an empty
            // value leaves the stored one as it is. The Dokumentid field must be set before the
            // call.
            for (int Wertnr = 1; Wertnr <= 3; Wertnr++)
            {
                string Wert = Convert.ToString(IndexData.Rows[datarow]["Dokumentwert" + Wertnr]);
                if (Wert != "")
                {
                    // Delete before insert keeps one value per document and value number.
                    Globals.conn_edoka.Execute("DELETE FROM dokumentwert WHERE dokumentid = ? AND wertnr = ?", Dokumentid, Wertnr);
                    Globals.conn_edoka.Execute("INSERT INTO dokumentwert (dokumentid, wertnr, wert) VALUES (?, ?, ?)", Dokumentid, Wertnr, Wert);
                }
            }
        }

        private void Insert_Bedingte_Retournierung(int datarow)
        {
            // Writes the column named DokumentidBdr to the current document.
            Globals.conn_edoka.Execute("UPDATE dokument SET bedrdokumentid = ? WHERE dokumentid = ?", Convert.ToString(IndexData.Rows[datarow]["DokumentidBdr"]), Dokumentid);
        }

        /// <summary>
        /// Die Dokumentid der Barcodenummer; ohne Eintrag wird eine Exception geworfen.
        /// </summary>
        private string get_bcdokumentid(int Barcode)
        {
            // Rows[0] throws when the barcode has no row; Check_Partnerzuordnung catches that and
            // leaves the id empty.
            return Convert.ToString(Globals.conn_edoka.Get_Daten("SELECT dokumentid FROM barcode WHERE barcodenr = ?", Barcode).Rows[0][0]);
        }

        /// <summary>
        /// Jeder nicht leere Dokumentwert 1-3 der Zeile muss dem gespeicherten Wert des Dokuments entsprechen.
        /// </summary>
        private bool Check_Dokumentwert(string Barcode, int datarow, string Dokumentid)
        {
            // Barcode is used only in the journal text. The comparison is exact and
            // case-sensitive, and a value missing in EDOKA also fails. Example: Dokumentwert2 "A"
            // against a stored "B" journals error 8 for value 2.
            for (int Wertnr = 1; Wertnr <= 3; Wertnr++)
            {
                string Wert = Convert.ToString(IndexData.Rows[datarow]["Dokumentwert" + Wertnr]);
                if (Wert == "")
                {
                    continue;
                }
                DataTable Gespeichert = Globals.conn_edoka.Get_Daten("SELECT wert FROM dokumentwert WHERE dokumentid = ? AND wertnr = ?", Dokumentid, Wertnr);
                if (Gespeichert.Rows.Count == 0 || Convert.ToString(Gespeichert.Rows[0][0]) != Wert)
                {
                    Globals.Fehler = 8;
                    Globals.Journal.Insert_Journal(Convert.ToString(datarow), "", "", "", Convert.ToString(Globals.Fehler), "Dokumentwert " + Wertnr + ": " + Wert + " entspricht nicht dem Dokument des Barcodes " + Barcode + ".", Dokumentid, "");
                    return false;
                }
            }
            return true;
        }

        private void Update_FANummer_Barcodeimport(int datarow)
        {
            Update_FANummer(datarow);
        }

        /// <summary>
        /// Meldet ein bereits gelöschtes Dokument per Mail über den SMTP-Server der App.config.
        /// </summary>
        private void send_deleted_mail(string Adresse, string Dokumentid)
        {
            // The sender comes from the smtp section of the configuration; the parameterless
            // SmtpClient reads its host and port from the same section.
            SmtpSection Smtp = (SmtpSection)ConfigurationManager.GetSection("system.net/mailSettings/smtp");
            using (SmtpClient Client = new SmtpClient())
            {
                // Send throws when the server refuses the mail; the using block disposes the
                // client either way.
                Client.Send(Smtp.From, Adresse, "EDKB08: Dokument " + Dokumentid + " bereits gelöscht/aufgehoben", "Für das Dokument " + Dokumentid + " wurde ein Barcode-Import durchgeführt, es ist aber bereits gelöscht/aufgehoben.");
            }
        }

        /// <summary>
        /// Sucht das aktive Dokument: Modus 1 über die Dokumentid, Modus 2 über die FA-Nummer.
        /// </summary>
        private bool get_edoka_dokument(int Modus, string Wert, int datarow)
        {
            // Only the searched column depends on Modus: 1 searches dokumentid and any other value
            // fanummer, and the value itself is passed as a parameter. Only active documents
            // count, so one marked deleted by Delete_Dokument is not found again.
            DataTable Dokument = Globals.conn_edoka.Get_Daten("SELECT dokumentid FROM dokument WHERE aktiv AND " + (Modus == 1 ? "dokumentid" : "fanummer") + " = ?", Wert);
            if (Dokument.Rows.Count > 0)
            {
                // The first match becomes the current Dokumentid, which Update_Dokumentwerte,
                // Delete_Dokument and Replace_Dokument use.
                Dokumentid = Convert.ToString(Dokument.Rows[0][0]);
                return true;
            }
            Globals.Fehler = 9;
            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", Convert.ToString(IndexData.Rows[datarow][12]), Convert.ToString(Globals.Fehler), "Dokument " + Wert + " in EDOKA nicht vorhanden.", "", "");
            return false;
        }

        private void Update_Dokumentwerte(int datarow)
        {
            // Only non-empty values are replaced; the others keep their stored value.
            Insert_Dokumentwerte(datarow);
            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", Convert.ToString(IndexData.Rows[datarow][12]), "0", "Dokumentwerte erfolgreich aktualisiert", Dokumentid, "");
        }

        private void Delete_Dokument(int datarow)
        {
            // The document row is kept: aktiv is set false and mutiertam to now.
            Globals.conn_edoka.Execute("UPDATE dokument SET aktiv = ?, mutiertam = ? WHERE dokumentid = ?", false, DateTime.Now, Dokumentid);
            Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", Convert.ToString(IndexData.Rows[datarow][12]), "0", "Dokument erfolgreich gelöscht", Dokumentid, "");
        }

        private void Replace_Dokument(int datarow)
        {
            // A replaced file is stored with Eingangsarchivierung false; a file that cannot be
            // read journals error 2 and keeps the old one.
            if (Dokument_in_DB_Sichern(Dokumentid, datarow, false))
            {
                Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", Convert.ToString(IndexData.Rows[datarow][12]), "0", "Dokument erfolgreich ersetzt", Dokumentid, "");
            }
            else
            {
                Globals.Fehler = 2;
                Globals.Journal.Insert_Journal(Convert.ToString(datarow), Convert.ToString(IndexData.Rows[datarow][1]), "", Convert.ToString(IndexData.Rows[datarow][12]), Convert.ToString(Globals.Fehler), "Dokument konnte nicht ersetzt werden: " + IndexData.Rows[datarow][12], Dokumentid, "");
            }
        }
        }
}
