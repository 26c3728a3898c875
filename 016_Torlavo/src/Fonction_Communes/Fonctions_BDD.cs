using System.IO;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace ConstDeclarations
{
    /// <summary>
    /// The bases the reference lists read. OU gives the
    /// connection to the common SQLite base, Commun.db in the program's folder (or the file set
    /// in Chemin_Base_Commun); its tables and views are in Fonction_Communes/BDD/Commun_SQLite.sql.
    /// </summary>
    public static class Fonctions_BDD
    {
        public static class OU
        {
            public const string Nom_Base_Commun = "Commun.db";

            private static string _Chemin_Base_Commun = "";

            /// <summary>The file of the common base; by default Commun.db in the program's data folder.</summary>
            public static string Chemin_Base_Commun
            {
                get
                {
                    if (_Chemin_Base_Commun != "")
                        return _Chemin_Base_Commun;
                    string repertoire = Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_Programme_Diag;
                    if (string.IsNullOrEmpty(repertoire))
                        repertoire = Path.GetDirectoryName(Application.ExecutablePath);
                    return Path.Combine(repertoire, Nom_Base_Commun);
                }
                set { _Chemin_Base_Commun = value ?? ""; }
            }

            /// <summary>The connection string of the common SQLite base.</summary>
            public static string Db_Commun_SQLite
            {
                get { return "Data Source=" + Chemin_Base_Commun + ";Read Only=False"; }
            }
        }
    }
}
