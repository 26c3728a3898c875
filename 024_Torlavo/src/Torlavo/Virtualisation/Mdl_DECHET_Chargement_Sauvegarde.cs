/*
 * Save and load routines for each block of a dossier, every one taking a database folder path and
 * a database name. None of the sixteen methods has a body, so calling them in any order reads and
 * writes nothing. The load routine for results is named Resultat while its save counterpart is
 * Resultats, so callers must use each exact name.
 */
namespace Torlavo.Virtualisation
{
    internal class Mdl_DECHET_Chargement_Sauvegarde
    {
        /// <summary>
        /// General save, listed first with no block label. It returns immediately.
        /// </summary>
        public static void Sauvegarder_DECHET_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc bâtiment et bloc logement
        public static void Sauvegarder_DECHET_Batiments(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc bâtiment et bloc logement
        public static void Sauvegarder_DECHET_Zone_Toutes(string chemin_base_donnees, string base_de_donnee)
        { }

        // Bloc document
        public static void Sauvegarder_DECHET_Liste_Documents(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc déchet
        public static void Sauvegarder_DECHET_ListeDechets(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Results save, placed between the waste block and the evaluation blocks. Its body is
        /// empty.
        /// </summary>
        public static void Sauvegarder_DECHET_Resultats(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc évaluation
        public static void Sauvegarder_DECHET_FiliereRet(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc évaluation
        public static void Sauvegarder_DECHET_Import(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// The load routines follow in nearly the same order as the saves. The exception is that
        /// the results load comes before the document block.
        /// </summary>
        public static void Charger_DECHET_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc bâtiment et bloc logement
        public static void Charger_DECHET_Batiments(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc bâtiment et bloc logement
        public static void Charger_DECHET_Zone_Toutes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Results load. It ignores both parameters, so null values cause no error.
        /// </summary>
        public static void Charger_DECHET_Resultat(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc document
        public static void Charger_DECHET_Liste_Documents(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc déchet
        public static void Charger_DECHET_ListeDechets(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc évaluation
        public static void Charger_DECHET_FiliereRet(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Bloc évaluation
        public static void Charger_DECHET_Import(string chemin_base_donnees, string base_de_donnee)
        {
        }
    }
}
