/*
 * Paired save and load entry points, one pair per dossier section, each taking a database folder
 * path and a database name. Every body is empty. Any call returns at once without reading its
 * arguments, touching files or changing shared state. So no order between save and load calls is
 * required.
 */
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The save routines come first and the load routines follow. Each load routine sits in the
    /// same position as its save counterpart.
    /// </summary>
    internal class Mdl_AmianteAPTX_Charger_Sauvegarder
    {
        // --------------------------- SAUVEGARDE DOSSIERS AMIANTE -------------------------

        // Info_Gen
        public static void Sauvegarder_AmianteAPTX_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // doc remis
        public static void Sauvegarder_AmianteAPTX_doc_remis(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Proba AC1
        public static void Sauvegarder_AmianteAPTX_Liste_Secteur(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Analyse Surface
        public static void Sauvegarder_AmianteAPTX_AnalyseSurface(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// This save has no section label above it, unlike its neighbours. Like them, it ignores
        /// both arguments and returns immediately.
        /// </summary>
        public static void Sauvegarder_AmianteAPTX_Ecart_Norme(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Chapitre Annexes
        public static void Sauvegarder_AmianteAPTX_Annexe(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // --------------------------- CHARGEMENT DOSSIERS AMIANTE -------------------------
        // Info_Gen
        public static void Charger_AmianteAPTX_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // doc remis
        public static void Charger_AmianteAPTX_doc_remis(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Proba AC1
        public static void Charger_AmianteAPTX_Liste_Secteur(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Analyse de surface
        public static void Charger_AmianteAPTX_AnalyseSurface(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Load counterpart of the Ecart_Norme save. Null or empty arguments are accepted because
        /// neither parameter is read.
        /// </summary>
        public static void Charger_AmianteAPTX_Ecart_Norme(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Chapitre Annexes
        public static void Charger_AmianteAPTX_Annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }
    }
}
