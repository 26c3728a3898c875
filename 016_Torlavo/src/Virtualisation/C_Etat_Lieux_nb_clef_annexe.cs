/*
 * Builds and caches a static list of records from the Etat_Lieux_nb_clef_annexe table, each record
 * holding two strings. Creer_Etat_Lieux_nb_clef_annexe reads the table in full and installs the
 * resulting list. The main property runs it lazily on the first read while the cache is null. The
 * _SansCreation property exposes the cache without loading. On any exception, the error is logged
 * and shown in a message box, and the cache keeps its prior value.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_nb_clef_annexe
    {
        string _ref_parties;
        string _NomParties;
        /// <summary>
        /// Leaves ref_parties and NomParties null until set through the properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_nb_clef_annexe() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_nb_clef_annexe(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_nb_clef_annexe
    {
        /// <summary>
        /// One shared cache per process. It is replaced wholesale by the loader or by either
        /// setter.
        /// </summary>
        static List<C_Etat_Lieux_nb_clef_annexe> _Etat_Lieux_nb_clef_annexe;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_nb_clef_annexe()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_nb_clef_annexe;";
                    List<C_Etat_Lieux_nb_clef_annexe> inventaires = new List<C_Etat_Lieux_nb_clef_annexe>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // Values are read by column name. Convert.ToString gives the string
                            // form of any column type and an empty string for NULL.
                            inventaires.Add(new C_Etat_Lieux_nb_clef_annexe(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    _Etat_Lieux_nb_clef_annexe = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                // Records the type, method, message and stack trace at error level before the
                // message box is shown.
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_nb_clef_annexe:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_nb_clef_annexe> Etat_Lieux_nb_clef_annexe
        {
            get
            {
                // The load happens at most once while it succeeds. Until then, each access retries
                // it.
                if (_Etat_Lieux_nb_clef_annexe == null)
                {
                    Creer_Etat_Lieux_nb_clef_annexe();
                }

                return _Etat_Lieux_nb_clef_annexe;
            }
            set => _Etat_Lieux_nb_clef_annexe = value;
        }

        public static List<C_Etat_Lieux_nb_clef_annexe> Etat_Lieux_nb_clef_annexe_SansCreation
        {
            get => _Etat_Lieux_nb_clef_annexe;
            set => _Etat_Lieux_nb_clef_annexe = value;
        }
    }
}
