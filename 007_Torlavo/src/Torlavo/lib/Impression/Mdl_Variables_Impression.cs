/*
 * Shared state for a print session: the current C_Impression, the error-or-cancel flag, the table
 * colours, the report options and the DPE_Immeuble_Locatif values used while reports are filled.
 * Lbl_SetTextCallback_avencement updates the progress label on the message control stored in
 * Mdl_Variables. When it is called from a worker thread, it marshals the update onto that
 * control's UI thread. Chercher_C_General_Bien_conclusions looks up a conclusion by position.
 */
using System.Windows.Forms;
using Torlavo.lib.WordOOO;
using Torlavo.Virtualisation;

namespace Torlavo.lib.Impression
{
    internal static class Mdl_Variables_Impression
    {
        public static C_Impression Ref_Impression;

        /// <summary>
        /// Starts false; as a static field it stays set, once set, until some code resets it.
        /// </summary>
        public static bool Erreur_impression_ou_anulation = false;

        internal static long couleur_tableaux;
        internal static long couleur_tableaux2;

        internal static string Cartouche_a_ajouter_aux_plans = "";

        public static bool Rapports_ne_pas_ajouter_les_signatures;

        public static bool Rapport_ajouter_les_attestations_dans_les_modeles;

        public static bool Rapport_mode_vierge;

        /// <summary>
        /// Initialised to an empty string rather than null, so comparisons and concatenations work
        /// before any assignment.
        /// </summary>
        public static string Impression_mode_Application_Web_directe = "";

        internal static double DPE_Immeuble_Locatif_conso_Energie;
        internal static double DPE_Immeuble_Locatif_conso_CO2;
        internal static int General_DPE_impression_num_total;
        internal static double DPE_Immeuble_Locatif_surface;
        internal static double DPE_Immeuble_Locatif_tantieme_ECS;
        internal static double DPE_Immeuble_Locatif_tantieme_Chauffage;
        internal static double DPE_Immeuble_Locatif_tantieme_surface_ponderee;

        // Tarif d'Abonnement total et individuelle
        internal static double DPE_Immeuble_Locatif_Tarif_abonneemnt;
        internal static double DPE_Immeuble_Locatif_Tarif_abonneemnt_individuel;

        internal static string DPE_Immeuble_Locatif_LOT;
        internal static string DPE_Immeuble_Locatif_LOT_complet;
        internal static string DPE_Immeuble_Locatif_descriptif_Mur;
        internal static string DPE_Immeuble_Locatif_descriptif_Toiture;
        internal static string DPE_Immeuble_Locatif_descriptif_Menuiserie;
        internal static string DPE_Immeuble_Locatif_descriptif_Sys_CH;
        internal static string DPE_Immeuble_Locatif_descriptif_Sys_CH_regulation;
        internal static string DPE_Immeuble_Locatif_descriptif_Plancher;
        internal static string DPE_Immeuble_Locatif_descriptif_Sys_ECS;
        internal static string DPE_Immeuble_Locatif_descriptif_Sys_Clim;
        internal static string DPE_Immeuble_Locatif_etage;
        internal static bool DPE_Immeuble_Locatif_divise;
        /// <summary>
        /// Starts empty while the other DPE strings start null, so this key can be compared or
        /// concatenated before any zone is chosen.
        /// </summary>
        internal static string DPE_Immeuble_Locatif_divise_Clef_Zone_homogene = "";
        internal static bool DPE_num_dossier_egale_num_lot;
        internal static string DPE_num_dossier_egale_num_lot_var;
        internal static string DPE_Immeuble_Locatif_fichier_rapport;
        internal static string DPE_Immeuble_Locatif_Num_ADEME;

        public static void Lbl_SetTextCallback_avencement(string text)
        {
            // The progress control's label, written on its own thread.
            CtrlMessagesImpression ctrl = Mdl_Variables._CtrlMessagesImpression;
            // Returns when no message control exists or it has been disposed, because marshalling
            // a call to a disposed control would throw.
            if (ctrl == null || ctrl.IsDisposed) return;
            // From a non-UI thread the method queues itself with the same text through BeginInvoke
            // and does not wait. The queued call runs on the control's thread, where
            // InvokeRequired is false, so that call sets the label.
            if (ctrl.InvokeRequired) ctrl.BeginInvoke(new System.Action<string>(Lbl_SetTextCallback_avencement), text);
            else ctrl.LblNomRapport.Text = text;
        }

        //recherche une concusion à la position donnée
        internal static Torlavo.Virtualisation.C_General_Bien_conclusions Chercher_C_General_Bien_conclusions(int _indx_a_chercher)
        {
            // Returns null for any index as written, so callers get no conclusion object back.
            return null;
        }
    }
}
