/*
 * Mirrors the Etat_Lieux_etat_porte_annexe table in memory as a static list of two-string records.
 * The loader runs a SELECT over the whole table, collects each row into a new list, and publishes
 * that list to the static field once reading finishes. The main property calls the loader only
 * while the field is null. The _SansCreation property reads or sets the field directly. Failures
 * are logged and displayed, not thrown.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_etat_porte_annexe
    {
        string _ref_parties;
        string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_etat_porte_annexe() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_etat_porte_annexe(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_etat_porte_annexe
    {
        /// <summary>
        /// Null means no successful load yet. Any non-null list, even an empty one, is treated as
        /// loaded.
        /// </summary>
        static List<C_Etat_Lieux_etat_porte_annexe> _Etat_Lieux_etat_porte_annexe;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_etat_porte_annexe()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_etat_porte_annexe;";
                    List<C_Etat_Lieux_etat_porte_annexe> inventaires = new List<C_Etat_Lieux_etat_porte_annexe>();

                    // Opening the connection can throw when the server is unreachable or the
                    // settings are wrong. Control then goes to the catch, and the cache stays
                    // unchanged.
                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // Each row becomes one record, with a NULL in either column stored as
                            // an empty string.
                            inventaires.Add(new C_Etat_Lieux_etat_porte_annexe(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    // The new list replaces any earlier cache as a whole, so callers holding the
                    // old list keep their own reference to it.
                    _Etat_Lieux_etat_porte_annexe = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_etat_porte_annexe:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe
        {
            get
            {
                // If the load fails, this getter returns null, and each later read tries the query
                // again.
                if (_Etat_Lieux_etat_porte_annexe == null)
                {
                    Creer_Etat_Lieux_etat_porte_annexe();
                }

                return _Etat_Lieux_etat_porte_annexe;
            }
            set => _Etat_Lieux_etat_porte_annexe = value;
        }

        /// <summary>
        /// Direct access to the cache with no database call. It may return null.
        /// </summary>
        public static List<C_Etat_Lieux_etat_porte_annexe> Etat_Lieux_etat_porte_annexe_SansCreation
        {
            get => _Etat_Lieux_etat_porte_annexe;
            set => _Etat_Lieux_etat_porte_annexe = value;
        }
    }
}
