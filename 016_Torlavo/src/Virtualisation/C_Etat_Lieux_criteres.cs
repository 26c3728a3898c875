/*
 * Loads the Etat_Lieux_criteres table into a static list of records with three string fields: a
 * reference, a piece type and a criterion. Creer_Etat_Lieux_criteres opens a connection, reads
 * every row into a fresh list, and stores it in the shared field only on success. The
 * Etat_Lieux_criteres property loads on demand when that field is null. The _SansCreation variant
 * reads or writes the field as is. Any exception is logged and shown in a message box rather than
 * propagated.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using MySql.Data.MySqlClient;


namespace Torlavo.Virtualisation
{
    public class C_Etat_Lieux_criteres
    {
        string _ref;
        string _type_pieces;
        string _Criteres;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_criteres() { }
        /// <summary>
        /// The argument order is ref, type_pieces, Criteres. For a row with ref "A", type_pieces
        /// "B" and Criteres "C", the result has Ref "A", Type_Pieces "B" and Criteres "C".
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etat_Lieux_criteres(string __ref, string __type_pieces, string __Criteres)
        {
            this._ref = __ref;
            this._type_pieces = __type_pieces;
            this._Criteres = __Criteres;
        }
        /// <summary>
        /// The properties are declared in a different order from the constructor parameters, so map
        /// them by name, not by position.
        /// </summary>
        public string Ref { get => this._ref; set => this._ref = value; }
        public string Criteres { get => this._Criteres; set => this._Criteres = value; }
        public string Type_Pieces { get => this._type_pieces; set => this._type_pieces = value; }
    }
    public class Liste_Etat_Lieux_criteres
    {
        static List<C_Etat_Lieux_criteres> _Etat_Lieux_criteres;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_Etat_Lieux_criteres()
        {
            try
            {
                using (MySqlConnection connection = new MySqlConnection(Outils.ConnectionMySQL(Program.oSettings.Serveursql, Program.oSettings.NomBaseCourant, Program.oSettings.Portsql, Program.oSettings.Usersql, Program.oSettings.Motdepssql)))
                {
                    string requeteParametree = @"SELECT * FROM Etat_Lieux_criteres;";
                    List<C_Etat_Lieux_criteres> inventaires = new List<C_Etat_Lieux_criteres>();

                    connection.Open();
                    using (MySqlCommand commande = new MySqlCommand(requeteParametree, connection))
                    using (MySqlDataReader lecteur = commande.ExecuteReader())
                    {
                        while (lecteur.Read())
                        {
                            // The three values are passed in the constructor's parameter order, so
                            // swapping the second and third arguments would put the criterion into
                            // Type_Pieces.
                            inventaires.Add(new C_Etat_Lieux_criteres(Convert.ToString(lecteur["ref"]), Convert.ToString(lecteur["type_pieces"]), Convert.ToString(lecteur["Criteres"])));
                        }
                    }

                    _Etat_Lieux_criteres = inventaires;
                    return;
                }
            }
            catch (Exception ex)
            {
                Outils.LogToolue($"{MethodInfo.GetCurrentMethod().DeclaringType} ; {System.Reflection.MethodBase.GetCurrentMethod().Name} ; {ex.Message} ; {ex.StackTrace};", Program.NiveauTrace.Erreur, (int)Program.Tracage.TracerTout);
                MessageBox.Show($"Erreur de lecture dans Methode Creer_Etat_Lieux_criteres:{ex.Message} + {ex.StackTrace}.");
                return;
            }
        }
        /// <summary>
        /// An empty table yields an empty list, not null, so no further queries run after a
        /// successful load that found no rows.
        /// </summary>
        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres
        {
            get
            {
                if (_Etat_Lieux_criteres == null)
                {
                    Creer_Etat_Lieux_criteres();
                }

                return _Etat_Lieux_criteres;
            }
            // Replacing the list here bypasses the database. Assigning null forces a reload on the
            // next read.
            set => _Etat_Lieux_criteres = value;
        }

        public static List<C_Etat_Lieux_criteres> Etat_Lieux_criteres_SansCreation
        {
            get => _Etat_Lieux_criteres;
            set => _Etat_Lieux_criteres = value;
        }
    }
}
