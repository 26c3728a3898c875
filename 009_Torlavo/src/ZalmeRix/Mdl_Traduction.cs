/*
 * Supplies the user-facing texts of the synchronisation program: translation hooks for four forms,
 * and string getters for messages. The form hooks take their form by reference, but their bodies
 * are empty, so calling them changes nothing. Among the string getters, only a few return fixed
 * French text and one builds a summary from counts. The rest return null, so concatenating one
 * yields an empty text, while calling a method on one throws.
 */
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Torlavo.Fonction_Communes;

namespace ZalmeRix
{
    internal static class Mdl_Traduction
    {
        /// <summary>
        /// Empty body: the form passed by reference is left exactly as it was.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Facturation(ref Frm_Facturation _Frm)
        {
        }

        /// <summary>
        /// Empty body, like the billing form hook above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_TORLAVO_Synchro(ref Frm_TORLAVO_Synchro _Frm)
        {
        }

        /// <summary>
        /// Empty body; the wait form keeps its designer texts.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Ctrl_Wait_frm(ref Ctrl_Wait_frm _Frm)
        {
        }

        /// <summary>
        /// This hook takes the billing variant of the wait form, so it is a separate method rather
        /// than an overload of the previous one; its body is empty too.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Traduction_Frm_Ctrl_Wait_frm(ref Ctrl_Wait_frm_Facturation _Frm)
        {
        }

        /// <summary>
        /// Returns null, as does the failure message further down.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_initialiser_date_modification()
        {
            return null;
        }

        /// <summary>
        /// Returns null, as does its failure counterpart below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_Forcer_envoie_dossiers()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_initialiser_date_modification_echec()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_Forcer_envoie_dossiers_echec()
        {
            return null;
        }

        /// <summary>
        /// The two count messages return null and take no count, so neither can embed a number.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_X_ont_été_traités()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Transmission_X_ont_été_vus()
        {
            return null;
        }

        /// <summary>
        /// Returns null, like the "not present" label.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Forcer()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Non_présent()
        {
            return null;
        }

        /// <summary>
        /// The continue and pause labels return fixed French text whatever the language setting.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Continuer_synchronisation()
        {
            return "Continuer la synchronisation";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Mettre_Pause_synchronisation()
        {
            return "Mettre en pause la synchronisation";
        }

        /// <summary>
        /// Both parameter messages, update and send, return null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_MAJ_Parametres()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Envoie_Parametres()
        {
            return null;
        }

        /// <summary>
        /// Builds the one-line synchronisation summary from eight counts; the three quarantine
        /// counts are shown as one figure.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Detail_Synchro(int resume_txt_nb_total, int resume_txt_nb_A_traites, int resume_txt_nb_A_verifier, int resume_txt_nb_Quarentaine_poids, int resume_txt_nb_Quarentaine_banni, int resume_txt_nb_Quarentaine_caracteres, int resume_txt_nb_Echec, int resume_txt_nb_Conflit)
        {
            // The parentheses matter: once the expression is a string, a bare + would append the
            // three quarantine counts as digits, so 1, 0 and 2 would show as 102 instead of 3. For
            // example, counts 10, 5, 1, 1, 0, 2, 1, 0 give "10 dossier(s) vu(s) : 5 traité(s), 1 à
            // vérifier, 3 en quarantaine, 1 en échec, 0 en conflit".
            return resume_txt_nb_total + " dossier(s) vu(s) : " + resume_txt_nb_A_traites + " traité(s), " + resume_txt_nb_A_verifier + " à vérifier, "
                + (resume_txt_nb_Quarentaine_poids + resume_txt_nb_Quarentaine_banni + resume_txt_nb_Quarentaine_caracteres) + " en quarantaine, "
                + resume_txt_nb_Echec + " en échec, " + resume_txt_nb_Conflit + " en conflit";
        }

        /// <summary>
        /// This one-argument overload ignores its count and returns null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Detail_Synchro(int resume_txt_nb_total)
        {
            return null;
        }

        /// <summary>
        /// Ignores all three folder details and returns null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Detail_dossiers(string dordre_nom, string bien_adresse, string proprietaire_nom)
        {
            return null;
        }

        /// <summary>
        /// Fixed French text, like the data-retrieval error and the "Synchronisation" title below.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Configuration_TORLAVO_Cloud_Requise()
        {
            return "La configuration de TORLAVO Cloud est requise pour synchroniser les dossiers.";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Erreur_recuperation_donnees()
        {
            return "Erreur de récupération des données";
        }

        /// <summary>
        /// Returns null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Information_cloud()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Synchronisation()
        {
            return "Synchronisation";
        }

        /// <summary>
        /// The station scope labels here and below all return null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Tous_les_postes()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Ordinateur_referent()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Uniquement_sur_ce_poste()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Non_defini()
        {
            return null;
        }

        /// <summary>
        /// Returns null, like the last label after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Aucun_poste_attente_ordinateur_referent()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Traduction_Uniquement_sur_ordinateur_referent()
        {
            return null;
        }
    }
}
