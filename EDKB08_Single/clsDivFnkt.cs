using System;

namespace EDKB08_Single
{
    public class clsDivFnkt
    {
        /// <summary>
        /// Neue Dokumentid: OFFEDK und der nächste Wert des Zählers dokumentid, 16-stellig.
        /// </summary>
        public string Generate_Key()
        {
            return "OFFEDK" + Get_Schluessel("dokumentid").ToString("D16");
        }

        /// <summary>
        /// Erhöht den Zähler Name der Tabelle schluessel und gibt seinen neuen Wert zurück.
        /// </summary>
        public int Get_Schluessel(string Name)
        {
            return Convert.ToInt32(Globals.conn_edoka.Get_Daten("UPDATE schluessel SET wert = wert + 1 WHERE name = ? RETURNING wert", Name).Rows[0][0]);
        }
    }
}
