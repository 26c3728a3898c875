using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Loading and saving of the air-tightness section, one method per table or list.
    /// </summary>
    public class Mdl_Infiltro_Chargement_Sauvegarde
    {

        /// <summary>
        /// Takes no action as written, so the form data stays as it was before the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltrometrie_General(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        /// <summary>
        /// Each list loader below takes the database path and name, and none of them reads or
        /// changes anything.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_Appareils(string chemin_base_donnees, string base_de_donnee)
        {
        }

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
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Charger_Infiltro_List_EssaiDebitNul(string chemin_base_donnees, string base_de_donnee)
        {
        }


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
        /// Loads the blower-door settings section; it takes no action as written.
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
        /// Takes no action as written, so nothing is written to the database.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltrometrie_General(string chemin_base_de_donnee, string base_de_donnee)
        {
        }


        /// <summary>
        /// Each list saver below mirrors a loader above, and none of them writes anything.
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
        }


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

        /// <summary>
        /// The combined-results saver comes after the measurement savers here, unlike the loader
        /// order; no step depends on that order as written.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_List_ResultatsCombines(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Para_Retrotec(string chemin_base_de_donnee, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Document_annexes(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Infiltro_Lots(string chemin_base_donnees, string base_de_donnee)
        {
        }




    }
}
