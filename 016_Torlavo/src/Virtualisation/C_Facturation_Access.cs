using System;
using System.Data.OleDb;
using System.IO;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The program-wide settings of the invoice base (read by C__Dossier and C_Sauvegarde_Base_Centrale).
    /// </summary>
    public static class C__Global_Var
    {
        /// <summary>The Access base of invoices and quotes, in the program's data folder.</summary>
        public static string Base_Facture_Devis = Path.Combine(Mdl_Operations_Fichiers.Selectionner_repertoire_d_un_fichier(Application.ExecutablePath), "Base_Facture_Devis.accdb");
        /// <summary>The OLE DB provider of the Access bases.</summary>
        public static string Type_Access_DB = "Microsoft.ACE.OLEDB.12.0";
        public static bool Forcer_creation_base_centralisee_TorlavoCloud = false;
    }
}

namespace Torlavo.Facturation
{
    /// <summary>
    /// An Access base, opened through OLE DB (C__Dossier reads the invoice and payment lines of a
    /// dossier through it). Access has no provider under Mono: there
    /// opening a base throws PlatformNotSupportedException.
    /// </summary>
    public class Database
    {
        public string Chaine_connexion { get; private set; }

        public static Database OpenDatabase(string chemin, bool exclusif, bool lecture_seule, string fournisseur)
        {
            // Mono's OleDbConnection throws "OleDb is not implemented" from its constructor and again
            // from its finaliser, which ends the process: say so before making one.
            if (Type.GetType("Mono.Runtime") != null)
                throw new PlatformNotSupportedException("OleDb is not implemented (" + chemin + ")");
            return new Database { Chaine_connexion = "Provider=" + fournisseur + ";Data Source=" + chemin + (exclusif ? ";Mode=Share Exclusive" : "") + (lecture_seule ? ";Mode=Read" : "") };
        }
    }

    /// <summary>The rows of a query on an Access base, read one at a time (MoveFirst, MoveNext, Record).</summary>
    public class DataTable : IDisposable
    {
        private readonly System.Data.DataTable _table = new System.Data.DataTable();
        private int _position;

        public DataTable(Database base_de_donnees, string sql, object parametres, string tri, string filtre)
        {
            using (var connexion = new OleDbConnection(base_de_donnees.Chaine_connexion))
            using (var adaptateur = new OleDbDataAdapter(sql, connexion))
                adaptateur.Fill(_table);
        }

        /// <summary>The current row (the first until a move).</summary>
        public Enregistrement Record => new Enregistrement(_position < _table.Rows.Count ? _table.Rows[_position] : null);

        public bool MoveFirst()
        {
            _position = 0;
            return _table.Rows.Count > 0;
        }

        public bool MoveNext()
        {
            _position++;
            return _position < _table.Rows.Count;
        }

        public void Dispose() => _table.Dispose();

        public class Enregistrement
        {
            private readonly System.Data.DataRow _ligne;

            internal Enregistrement(System.Data.DataRow ligne) { _ligne = ligne; }

            /// <summary>The field's value; null for a null field. Throws when there is no row.</summary>
            public object Item(string champ)
            {
                if (_ligne == null)
                    throw new InvalidOperationException("Aucun enregistrement");
                object valeur = _ligne[champ];
                return valeur == DBNull.Value ? null : valeur;
            }
        }
    }
}
