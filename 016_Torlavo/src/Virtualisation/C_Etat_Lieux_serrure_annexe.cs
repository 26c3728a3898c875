/*
 * Holds the rows of the Etat_Lieux_serrure_annexe table as a static list of records, each with a
 * ref_parties and a NomParties string. The loader connects with the current settings, reads the
 * table with one unfiltered SELECT, and stores the new list only after all rows are read. The main
 * property calls the loader when the cache is null. The _SansCreation property reads or replaces
 * the cache directly. Errors are reported by log and message box, not by exception.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_serrure_annexe
    {
        string _ref_parties;
        string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_serrure_annexe() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_serrure_annexe(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_serrure_annexe
    {
        /// <summary>
        /// Shared cache field. Null until a load succeeds or a list is assigned through a setter.
        /// </summary>
        static List<C_Etat_Lieux_serrure_annexe> _Etat_Lieux_serrure_annexe;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_serrure_annexe()
        {
            try
            {
                // The using blocks close the connection when the method leaves them, whether
                // through the return or through an exception caught below.
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_serrure_annexe;";
                    List<C_Etat_Lieux_serrure_annexe> inventaires = new List<C_Etat_Lieux_serrure_annexe>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // One record is added per row, in the order the server returns rows,
                            // since the query has no ORDER BY.
                            inventaires.Add(new C_Etat_Lieux_serrure_annexe(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    _Etat_Lieux_serrure_annexe = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                // After the message box the method returns normally, so a caller cannot tell a
                // failed load from a successful one except by checking the cache.
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_serrure_annexe:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_serrure_annexe> Etat_Lieux_serrure_annexe
        {
            get
            {
                if (_Etat_Lieux_serrure_annexe == null)
                {
                    Creer_Etat_Lieux_serrure_annexe();
                }

                return _Etat_Lieux_serrure_annexe;
            }
            // Setting null forces a fresh query on the next read of this property.
            set => _Etat_Lieux_serrure_annexe = value;
        }

        public static List<C_Etat_Lieux_serrure_annexe> Etat_Lieux_serrure_annexe_SansCreation
        {
            get => _Etat_Lieux_serrure_annexe;
            set => _Etat_Lieux_serrure_annexe = value;
        }
    }
}
