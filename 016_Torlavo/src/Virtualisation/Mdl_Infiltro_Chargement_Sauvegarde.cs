/*
 * Loads and saves sections of the current client dossier through C_Base_Dossier. Four methods do
 * work: the general section and the trials list are each loaded with C_Base_Dossier.Charger and
 * saved with C_Base_Dossier.Sauvegarder, keyed by the strings Infiltro_General and
 * Infiltro_List_Essai. The dossier is looked up afresh on each call with Dossier_client_courant().
 * The other loaders and savers return without touching anything, so they may be called in any
 * order. A load and its save must use the same key string, or the save writes a section the load
 * never reads.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every member is static and the class keeps no fields; the data passes only through the
    /// C_Base_Dossier calls.
    /// </summary>
    public class Mdl_Infiltro_Chargement_Sauvegarde
    {

        /// <summary>
        /// Reads the general part from the dossier's base (C_Base_Dossier).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltrometrie_General(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Dossier_client_courant() is evaluated at the moment of the call, so if the current
            // dossier changes between a load and a later save, the save targets the new one. The
            // path and name are passed through unchanged.
            C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_de_donnee, base_de_donnee, "Infiltro_General");
        }

        /// <summary>
        /// Each list loader below takes the database path and name; the trials' one (Essai) reads its
        /// list from the dossier's base, the others read or change nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_Appareils(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// The ControleService and Enveloppe loaders read nothing, and their parameters are not
        /// used, so null or empty strings are accepted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_ControleService(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_Enveloppe(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_Essai(string chemin_base_donnees, string base_de_donnee)
        {
            // Same call shape as the general loader, differing only in the key string. That key
            // must match the one in Sauvegarder_Infiltro_List_Essai for a saved list to be read
            // back.
            C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "Infiltro_List_Essai");
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_EssaiDebitNul(string chemin_base_donnees, string base_de_donnee)
        {
        }


        /// <summary>
        /// The ResultatsCombines loader sits before the EssaiMesures one here but after it among
        /// the savers; the order has no effect since both are empty.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_ResultatsCombines(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_EssaiMesures(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_ListePieceEnv(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_CommentaireEnv(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_Ouvertures(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Retrotec parameters, annexes and lots are not lists but follow the same pattern: two
        /// strings in, nothing read or changed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_Para_Retrotec(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_Document_annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_Lots(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Writes the general part to the dossier's base (C_Base_Dossier).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltrometrie_General(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Mirrors the general loader with the same dossier lookup, the same arguments and the
            // same Infiltro_General key, so both address the same section.
            C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_de_donnee, base_de_donnee, "Infiltro_General");
        }


        /// <summary>
        /// Each list saver below mirrors a loader above; only the trials' one (Essai) writes its list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_Appareils(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_ControleService(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_Enveloppe(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_Essai(string chemin_base_de_donnee, string base_de_donnee)
        {
            // Writes under Infiltro_List_Essai, the key its loader reads, so renaming the key on
            // one side only would split the pair.
            C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_de_donnee, base_de_donnee, "Infiltro_List_Essai");
        }


        /// <summary>
        /// The EssaiDebitNul, EssaiMesures, ListePieceEnv and CommentaireEnv savers write nothing
        /// and return at once.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_EssaiDebitNul(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_EssaiMesures(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_ListePieceEnv(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_CommentaireEnv(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_Ouvertures(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_ResultatsCombines(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Saving the Retrotec parameters does nothing. The parameter is named
        /// chemin_base_de_donnee like the savers above, while the annexes and lots savers below use
        /// chemin_base_donnees, which matters only to callers using named arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Para_Retrotec(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Document_annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Lots close the class. Like every saver apart from the general and trials ones, it leaves
        /// the dossier as it was.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Lots(string chemin_base_donnees, string base_de_donnee)
        {
        }




    }
}
