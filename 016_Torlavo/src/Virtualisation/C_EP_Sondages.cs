/*
 * Loads every row of the EP_Sondages table into a static in-memory list of two-string records and
 * hands that list to the rest of the program. The list class keeps the cache in one static field.
 * The main property fills that field on first read by calling the loader. The _SansCreation
 * property reads or replaces the field without touching the database. A failed load leaves the
 * field unchanged and reports the error instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_EP_Sondages
    {
        string _ref_parties;
        string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_EP_Sondages() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_EP_Sondages(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_EP_Sondages
    {
        /// <summary>
        /// Shared by every caller of the class. Null means the table has not been loaded yet or the
        /// last load failed. An empty list means the table had no rows.
        /// </summary>
        static List<C_EP_Sondages> _EP_Sondages;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_EP_Sondages()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM EP_Sondages;";
                    List<C_EP_Sondages> inventaires = new List<C_EP_Sondages>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // Convert.ToString turns a database NULL into an empty string, so the
                            // two fields of a loaded record are never null.
                            inventaires.Add(new C_EP_Sondages(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    // The cache is replaced only after every row has been read. An exception
                    // partway through keeps the previous cache rather than storing a partial list.
                    _EP_Sondages = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_EP_Sondages:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_EP_Sondages> EP_Sondages
        {
            get
            {
                // The query is retried on every access while the field stays null. After a failed
                // first load this getter returns null, and the next read runs the query again.
                if (_EP_Sondages == null)
                {
                    Creer_EP_Sondages();
                }

                return _EP_Sondages;
            }
            set => _EP_Sondages = value;
        }

        public static List<C_EP_Sondages> EP_Sondages_SansCreation
        {
            get => _EP_Sondages;
            set => _EP_Sondages = value;
        }
    }
}
