/*
 * Reads the whole Etat_Lieux_Releve_compteur table into a static list of records, each holding a
 * ref_parties and a NomParties string, and keeps the list for later reads.
 * Creer_Etat_Lieux_Releve_compteur does the database work and stores the result in the shared
 * field. The main property calls it only when that field is null. The _SansCreation property
 * exposes the same field with no loading. Errors are logged and shown to the user, and the
 * exception is not rethrown.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_Releve_compteur
    {
        string _ref_parties;
        string _NomParties;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_Releve_compteur() { }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_Releve_compteur(string __ref_parties, string __NomParties)
        {
            this._ref_parties = __ref_parties;
            this._NomParties = __NomParties;
        }
        public string ref_parties { get => this._ref_parties; set => this._ref_parties = value; }
        public string NomParties { get => this._NomParties; set => this._NomParties = value; }
    }
    public class Liste_Etat_Lieux_Releve_compteur
    {
        /// <summary>
        /// The single cache for this table, shared process-wide through the static properties
        /// below.
        /// </summary>
        static List<C_Etat_Lieux_Releve_compteur> _Etat_Lieux_Releve_compteur;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_Releve_compteur()
        {
            try
            {
                // The connection string is rebuilt from the current settings on each load. The
                // nested using blocks dispose the reader, then the command, then the connection,
                // even when an exception jumps to the catch.
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_Releve_compteur;";
                    List<C_Etat_Lieux_Releve_compteur> inventaires = new List<C_Etat_Lieux_Releve_compteur>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        // The query has no ORDER BY, so the list keeps whatever row order the
                        // server returns.
                        while (lecteur.Read())
                        {
                            inventaires.Add(new C_Etat_Lieux_Releve_compteur(Convert.ToString(lecteur["ref_parties"]), Convert.ToString(lecteur["NomParties"])));
                        }
                    }

                    _Etat_Lieux_Releve_compteur = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                // The exception is swallowed after logging and the message box, so the caller
                // learns of the failure only because the cache field is unchanged.
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_Releve_compteur:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur
        {
            get
            {
                if (_Etat_Lieux_Releve_compteur == null)
                {
                    Creer_Etat_Lieux_Releve_compteur();
                }

                return _Etat_Lieux_Releve_compteur;
            }
            // Assigning null makes the next getter call reload from the table. Assigning a list
            // replaces the cache without any query.
            set => _Etat_Lieux_Releve_compteur = value;
        }

        public static List<C_Etat_Lieux_Releve_compteur> Etat_Lieux_Releve_compteur_SansCreation
        {
            get => _Etat_Lieux_Releve_compteur;
            set => _Etat_Lieux_Releve_compteur = value;
        }
    }
}
