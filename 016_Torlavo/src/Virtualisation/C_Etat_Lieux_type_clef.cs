/*
 * Loads the Etat_Lieux_type_clef table into a static list of C_Etat_Lieux_type_clef records, each
 * with two strings. Callers reach it through Liste_Etat_Lieux_tyep_clef and its
 * Etat_Lieux_tyep_clef members, which are spelled differently from the table and the item class.
 * The main property calls the loader while the cache is null. The _SansCreation property reads or
 * writes the cache with no query. A failed load is logged and displayed, and the cache is left
 * unchanged.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_type_clef
    {
        string _ref_parties;
        string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_type_clef() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_type_clef(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_tyep_clef
    {
        /// <summary>
        /// Static cache of the Etat_Lieux_type_clef rows. Null until loaded or assigned.
        /// </summary>
        static List<C_Etat_Lieux_type_clef> _Etat_Lieux_tyep_clef;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_tyep_clef()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    // Every row and column is selected, but only ref_parties and NomParties are
                    // kept.
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_type_clef;";
                    List<C_Etat_Lieux_type_clef> inventaires = new List<C_Etat_Lieux_type_clef>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // Convert.ToString stores a NULL in either column as an empty string.
                            inventaires.Add(new C_Etat_Lieux_type_clef(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    // The cache is published only after the reader is exhausted, so a partial read
                    // never reaches callers.
                    _Etat_Lieux_tyep_clef = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_type_clef:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef
        {
            get
            {
                if (_Etat_Lieux_tyep_clef == null)
                {
                    // While the cache is null, every access runs the query again. If that load
                    // fails, this getter returns null.
                    Creer_Etat_Lieux_tyep_clef();
                }

                return _Etat_Lieux_tyep_clef;
            }
            set => _Etat_Lieux_tyep_clef = value;
        }

        /// <summary>
        /// Raw access to the cache. It never loads, so it can return null.
        /// </summary>
        public static List<C_Etat_Lieux_type_clef> Etat_Lieux_tyep_clef_SansCreation
        {
            get => _Etat_Lieux_tyep_clef;
            set => _Etat_Lieux_tyep_clef = value;
        }
    }
}
