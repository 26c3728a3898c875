/*
 * Caches the rows of the Etat_Lieux_Releve_compteur_unite table as a static list of records, each
 * with two string fields. The list class loads the table with one SELECT, builds a new list row by
 * row, and swaps it into a static field. Its main property triggers that load lazily when the
 * field is null. A companion property returns or sets the field directly. Database failures end in
 * a log entry and a message box, and the cache is left as it was.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_Releve_compteur_unite
    {
        string _ref_parties;
        string _NomParties;
        /// <summary>
        /// Leaves both fields null until they are set through the properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_Releve_compteur_unite() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_Releve_compteur_unite(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_Releve_compteur_unite
    {
        /// <summary>
        /// Holds the loaded rows. It stays null until the first successful load or an explicit
        /// assignment.
        /// </summary>
        static List<C_Etat_Lieux_Releve_compteur_unite> _Etat_Lieux_Releve_compteur_unite;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_Releve_compteur_unite()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_Releve_compteur_unite;";
                    List<C_Etat_Lieux_Releve_compteur_unite> inventaires = new List<C_Etat_Lieux_Releve_compteur_unite>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // Columns are looked up by name. Whatever their SQL type,
                            // Convert.ToString stores their string form, and a NULL becomes an
                            // empty string.
                            inventaires.Add(new C_Etat_Lieux_Releve_compteur_unite(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    // This is the only place the loader writes the cache, and it is reached only
                    // after the reader has been consumed without error.
                    _Etat_Lieux_Releve_compteur_unite = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                // The log line joins the declaring type, the method name, the message and the
                // stack trace with semicolons, at the error level.
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_Releve_compteur_unite:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite
        {
            get
            {
                if (_Etat_Lieux_Releve_compteur_unite == null)
                {
                    Creer_Etat_Lieux_Releve_compteur_unite();
                }

                return _Etat_Lieux_Releve_compteur_unite;
            }
            set => _Etat_Lieux_Releve_compteur_unite = value;
        }

        /// <summary>
        /// Never queries the database, so it can return null when nothing has been loaded yet.
        /// </summary>
        public static List<C_Etat_Lieux_Releve_compteur_unite> Etat_Lieux_Releve_compteur_unite_SansCreation
        {
            get => _Etat_Lieux_Releve_compteur_unite;
            set => _Etat_Lieux_Releve_compteur_unite = value;
        }
    }
}
