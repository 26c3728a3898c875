/*
 * Keeps an in-memory copy of the Etat_Lieux_criteres_independants table as a static list of
 * records, each with a reference and a criterion string. Reading the main property loads the table
 * through Creer_Etat_Lieux_criteres_independants when nothing is cached. Later reads return the
 * same list object. The _SansCreation property gives raw access to the cache without a query. A
 * load that throws leaves the cache untouched, logs the error, and shows it in a message box.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_criteres_independants
    {
        string _ref;
        string _Criteres;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_criteres_independants() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_criteres_independants(string __ref, string __Criteres)
        {
            this._ref = __ref;
            this._Criteres = __Criteres;
        }
        public string @ref { get => this._ref; set => this._ref = value; }
        public string Criteres { get => this._Criteres; set => this._Criteres = value; }
    }
    public class Liste_Etat_Lieux_criteres_independants
    {
        /// <summary>
        /// Static cache shared by all callers. Null until a load succeeds or a list is assigned.
        /// </summary>
        static List<C_Etat_Lieux_criteres_independants> _Etat_Lieux_criteres_independants;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_criteres_independants()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_criteres_independants;";
                    List<C_Etat_Lieux_criteres_independants> inventaires = new List<C_Etat_Lieux_criteres_independants>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // The ref and Criteres columns are read by name and converted with
                            // Convert.ToString, which maps a database NULL to an empty string.
                            inventaires.Add(new C_Etat_Lieux_criteres_independants(Convert.ToString(lecteur["ref"]), Convert.ToString(lecteur["Criteres"])));
                        }
                    }

                    // The cache is set only after the loop completes, so a read error partway
                    // through never leaves a partial list.
                    _Etat_Lieux_criteres_independants = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                // The user sees the same message and stack trace that were logged. Execution then
                // returns normally to the caller.
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_criteres_independants:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants
        {
            get
            {
                if (_Etat_Lieux_criteres_independants == null)
                {
                    Creer_Etat_Lieux_criteres_independants();
                }

                return _Etat_Lieux_criteres_independants;
            }
            set => _Etat_Lieux_criteres_independants = value;
        }

        /// <summary>
        /// Never triggers a load, so it returns null if no load has succeeded and no list has been
        /// assigned.
        /// </summary>
        public static List<C_Etat_Lieux_criteres_independants> Etat_Lieux_criteres_independants_SansCreation
        {
            get => _Etat_Lieux_criteres_independants;
            set => _Etat_Lieux_criteres_independants = value;
        }
    }
}
