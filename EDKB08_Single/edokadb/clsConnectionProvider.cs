using System;
using System.Configuration;
using System.Data;
using System.Data.Odbc;

namespace EDKB08_Single.edokadb
{
    /// <summary>
    /// Hält die Verbindung zur EDOKA-Datenbank, gebildet aus der Einstellung ConnectionString.
    /// </summary>
    public class clsConnectionProvider : IDisposable
    {
        private OdbcConnection m_DBConnection;

        public clsConnectionProvider()
        {
            m_DBConnection = new OdbcConnection(ConfigurationManager.AppSettings["ConnectionString"]);
        }

        public void OpenConnection()
        {
            if (m_DBConnection.State != ConnectionState.Open)
                m_DBConnection.Open();
        }

        public void CloseConnection(bool bCommitPendingTransaction)
        {
            m_DBConnection.Close();
        }

        /// <summary>
        /// Liest die Zeilen einer Abfrage; die Werte ersetzen der Reihe nach die ? der Abfrage.
        /// </summary>
        public DataTable Get_Daten(string sql, params object[] Werte)
        {
            DataTable Daten = new DataTable();
            using (OdbcDataAdapter Adapter = new OdbcDataAdapter(Befehl(sql, Werte)))
                Adapter.Fill(Daten);
            return Daten;
        }

        /// <summary>
        /// Führt eine Anweisung aus und gibt die Anzahl der betroffenen Zeilen zurück.
        /// </summary>
        public int Execute(string sql, params object[] Werte)
        {
            bool Geoeffnet = m_DBConnection.State != ConnectionState.Open;
            OpenConnection();
            try
            {
                using (OdbcCommand Cmd = Befehl(sql, Werte))
                    return Cmd.ExecuteNonQuery();
            }
            finally
            {
                if (Geoeffnet)
                    CloseConnection(true);
            }
        }

        private OdbcCommand Befehl(string sql, object[] Werte)
        {
            OdbcCommand Cmd = new OdbcCommand(sql, m_DBConnection);
            foreach (object Wert in Werte)
                Cmd.Parameters.AddWithValue("?", Wert ?? DBNull.Value);
            return Cmd;
        }

        public void Dispose()
        {
            m_DBConnection.Dispose();
        }
    }
}
