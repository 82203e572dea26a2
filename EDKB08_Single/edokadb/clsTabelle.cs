/*
 * Reads, inserts and updates one row by reflection: subclasses declare SqlTypes properties and
 * name their key, and the base derives table, columns and ? parameters from them, mapping Null to
 * DBNull. All statements run on cpMainConnectionProvider.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using System.Linq;
using System.Reflection;

namespace EDKB08_Single.edokadb
{
    /// <summary>
    /// Gemeinsame Basis der Tabellenklassen. Die Tabelle heisst wie die Klasse ohne "cls", jede
    /// SqlTypes-Eigenschaft ist eine Spalte: ihr Name ohne das kleine Präfix, klein geschrieben
    /// (iNRPAR00 -> nrpar00).
    /// </summary>
    public abstract class clsTabelle : IDisposable
    {
        private clsConnectionProvider m_cpMainConnectionProvider;
        /// <summary>
        /// Set only when this object created its provider itself; Dispose releases this one and
        /// never an assigned provider.
        /// </summary>
        private clsConnectionProvider m_EigenerProvider;
        private readonly string m_Schluessel;

        protected clsTabelle(string Schluessel)
        {
            m_Schluessel = Schluessel;
        }

        /// <summary>
        /// Bis er gesetzt wird, arbeitet die Klasse mit einem eigenen Provider.
        /// </summary>
        public clsConnectionProvider cpMainConnectionProvider
        {
            get
            {
                if (m_cpMainConnectionProvider == null)
                    m_cpMainConnectionProvider = m_EigenerProvider = new clsConnectionProvider();
                return m_cpMainConnectionProvider;
            }
            set
            {
                m_cpMainConnectionProvider = value;
            }
        }

        private string Tabelle
        {
            // Drops the first three characters, so clsDokument_status gives table dokument_status.
            get { return GetType().Name.Substring(3).ToLower(); }
        }

        private PropertyInfo Schluessel
        {
            get { return GetType().GetProperty(m_Schluessel); }
        }

        private PropertyInfo[] Felder
        {
            // Only properties whose type implements INullable count as columns, which leaves out
            // cpMainConnectionProvider.
            get { return GetType().GetProperties().Where(f => typeof(INullable).IsAssignableFrom(f.PropertyType)).ToArray(); }
        }

        private static string Spalte(PropertyInfo Feld)
        {
            // Cuts all leading lowercase letters, so daErstelltam gives erstelltam and iNRPAR00
            // gives nrpar00.
            return Feld.Name.TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray()).ToLower();
        }

        private object Wert(PropertyInfo Feld)
        {
            INullable Inhalt = (INullable)Feld.GetValue(this);
            return Inhalt.IsNull ? DBNull.Value : Feld.PropertyType.GetProperty("Value").GetValue(Inhalt);
        }

        /// <summary>
        /// Liest die Zeile des Schlüssels in die Felder; ohne Zeile sind alle Felder ausser dem Schlüssel Null.
        /// </summary>
        public DataTable SelectOne()
        {
            DataTable Daten = cpMainConnectionProvider.Get_Daten("SELECT * FROM " + Tabelle + " WHERE " + Spalte(Schluessel) + " = ?", Wert(Schluessel));
            foreach (PropertyInfo Feld in Felder.Where(f => f.Name != m_Schluessel))
            {
                // Columns are looked up by the derived name, so a property without a matching
                // column in the result throws here.
                object Inhalt = Daten.Rows.Count == 0 ? DBNull.Value : Daten.Rows[0][Spalte(Feld)];
                // Non-null values are converted to the type of Value and wrapped by the
                // constructor, e.g. a decimal 5 becomes new SqlInt32(5).
                if (Inhalt == DBNull.Value)
                    Feld.SetValue(this, Feld.PropertyType.GetField("Null").GetValue(null));
                else
                    Feld.SetValue(this, Activator.CreateInstance(Feld.PropertyType, Convert.ChangeType(Inhalt, Feld.PropertyType.GetProperty("Value").PropertyType)));
            }
            // The table is returned so callers can tell from Rows.Count whether the key exists.
            return Daten;
        }

        public void Insert()
        {
            PropertyInfo[] Spalten = Felder;
            // The key is written like any other column, so it must be set before the call.
            cpMainConnectionProvider.Execute("INSERT INTO " + Tabelle + " (" + string.Join(", ", Spalten.Select(Spalte)) + ") VALUES (" + string.Join(", ", Spalten.Select(f => "?")) + ")", Spalten.Select(Wert).ToArray());
        }

        public void Update()
        {
            PropertyInfo[] Spalten = Felder.Where(f => f.Name != m_Schluessel).ToArray();
            // Parameters follow the order of the placeholders: every non-key column, then the key
            // for the WHERE clause.
            cpMainConnectionProvider.Execute("UPDATE " + Tabelle + " SET " + string.Join(", ", Spalten.Select(f => Spalte(f) + " = ?")) + " WHERE " + Spalte(Schluessel) + " = ?", Spalten.Concat(new[] { Schluessel }).Select(Wert).ToArray());
        }

        public void Dispose()
        {
            if (m_EigenerProvider != null)
                m_EigenerProvider.Dispose();
        }
    }
}
