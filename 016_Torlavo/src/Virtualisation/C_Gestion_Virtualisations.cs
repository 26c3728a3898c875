// The connection of the lists read from "the current virtualisation" and their trace (used by
// Liste_DPE_Photo and Liste_DPE_Reco_Aides): the current
// virtualisation is the common SQLite base (Fonctions_BDD.OU), the trace the debug log of Mdl_Debug.
using System.Data;
using System.Data.SQLite;
using Torlavo.Fonction_Communes;

namespace Torlavo.BoiteOutils
{
    public static class C_Logging
    {
        public static void Log(string texte) => Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt(texte);
    }
}

namespace Torlavo.BoiteOutils.Applicatif
{
    /// <summary>A base the program works on, by its connection string.</summary>
    public class C_UneVirtualisation
    {
        public virtual string Chaine_Connexion => ConstDeclarations.Fonctions_BDD.OU.Db_Commun_SQLite;
    }

    public static class C_Gestion_Virtualisations_Appli
    {
        public static C_UneVirtualisation M_UneVirtualisation = new C_UneVirtualisation();
    }
}

namespace Torlavo.Virtualisation
{
    public static class C_Gestion_Virtualisations
    {
        /// <summary>The rows that the query selects in the base.</summary>
        public static DataTable Fn_Executer_Rs_ExecuteReader(Torlavo.BoiteOutils.Applicatif.C_UneVirtualisation virtualisation, string requete)
        {
            var table = new DataTable();
            using (var connexion = new SQLiteConnection(virtualisation.Chaine_Connexion))
            using (var adaptateur = new SQLiteDataAdapter(requete, connexion))
                adaptateur.Fill(table);
            return table;
        }
    }
}
