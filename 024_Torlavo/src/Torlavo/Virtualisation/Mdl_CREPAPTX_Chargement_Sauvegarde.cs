/*
 * Save and load routines for the sections of a dossier, in matching pairs that share the same two
 * string parameters: a database folder path and a database name. All eight bodies are empty. Calls
 * have no effect, and any argument, including null, is accepted.
 */
namespace Torlavo.Virtualisation
{
    internal class Mdl_CREPAPTX_Chargement_Sauvegarde
    {
        // SAUVEGARDE DOSSIERS CREP APTX -------------------------
        public static void Sauvegarder_CREPApTx_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Save for the trace section. With no body, it writes nothing and needs no earlier call.
        /// </summary>
        public static void Sauvegarder_CREPApTx_trace(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Echantillonnage
        public static void Sauvegarder_CREPApTx_Echantillons(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Document annexes CPOM CIF
        public static void Sauvegarder_CREPApTx_Document_annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // CHARGEMENT DOSSIERS CREP APTX -------------------------
        public static void Charger_CREPApTx_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Load for the trace section, matching the save above. Nothing is read back.
        /// </summary>
        public static void Charger_CREPApTx_trace(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Echantillonnage
        public static void Charger_CREPApTx_Echantillons(string chemin_base_donnees, string base_de_donnee)
        {
        }

        // Document annexes CPOM CIF
        public static void Charger_CREPApTx_Document_annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }
    }
}
