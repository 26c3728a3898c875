/*
 * Keeps program-wide DPE state in static members that any code in the assembly can read or
 * replace. These include the form, the component, subscription, tariff and calculation-detail
 * lists, the stored results, and a few strings and flags. Some lists begin as new empty instances
 * and others stay null until assigned, so readers must know which kind they touch. The
 * current-calculation properties return null and discard assigned values, and the helper methods
 * give fixed answers that depend on no state.
 */
using Torlavo.Virtualisation;
using System.Windows.Forms;
using System;
using System.Collections;
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    internal static class Mdl_DPE_Variables
    {
        internal static FrameDPE Formulaire;

        /// <summary>
        /// The setter discards its value, so assigning and then reading still yields null.
        /// </summary>
        public static C_Calcul_DPE Resultat_Calcul_Calcul_en_cours
        {
            get
            {
                return null;
            }
            set { }
        }

        internal static C_valeur_u_composant_specifique dt_valeur_u_composant_specifique = new C_valeur_u_composant_specifique();
        internal static List<C_DPE_Amerioration> Liste_Recommandation_ADEME_officiel = new List<C_DPE_Amerioration>();
        internal static List<C_Z_Dossier_DPE_Abonnements> Abonnements_dt_Cmb_Abonnements = new List<C_Z_Dossier_DPE_Abonnements>();
        internal static List<C_Z_Dossier_DPE_Abonnements> Abonnements_dt_Cmb_Abonnements_filtree = new List<C_Z_Dossier_DPE_Abonnements>();
        internal static List<C_Z_DPE_Tarifs> Liste_Complete_Tarifs_reco = new List<C_Z_DPE_Tarifs>();
        internal static List<C_Z_DPE_Amelioration> Liste_Complete_Amelioration = new List<C_Z_DPE_Amelioration>();
        /// <summary>
        /// A non-generic SortedList orders entries by key with a single comparer, so all keys must
        /// be mutually comparable, and Add with a key already present throws ArgumentException.
        /// </summary>
        internal static SortedList valeur_cochee_DTGV_resultats_officiel = new SortedList();
        internal static SortedList valeur_cochee_DTGV_resultats_reco_officiel = new SortedList();
        internal static List<C_DPE_Zones_homogenes> Listes_Zones_homogenes;

        internal static List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> Liste_Composant_calcul_en_cours
        {
            get
            {
                return null;
            }
            set { }
        }

        internal static List<C_Z_Dossier_DPE_Abonnements> Liste_Abonnements_calcul_en_cours
        {
            get
            {
                return null;
            }
            set { }
        }

        /// <summary>
        /// From here to the three C_Calcul_DPE results, members have no initializer and stay null
        /// until some code assigns them.
        /// </summary>
        internal static List<Torlavo.Virtualisation.C_Z_Dossier_DPE_Composants> Liste_Composant_officiel;
        internal static List<C_Z_Dossier_DPE_Abonnements> Liste_Abonnements_officiel;
        internal static List<C_Z_DPE_2012_Calcul_Details> Liste_Details_Calcul_officiel;
        internal static List<C_Z_DPE_2012_Calcul_Details> Liste_Details_Calcul_officiel_relles;
        internal static List<C_Z_DPE_2012_Calcul_Details> Liste_Details_Calcul_reco_officiel;
        internal static List<C_Z_Dossier_DPE_Composants> Liste_Composant_reco_officiel;
        internal static List<C_Z_Dossier_DPE_Abonnements> Liste_Abonnements_reco_officiel;
        internal static List<C_Z_Dossier_DPE_Composants> Liste_Complete_Composant_reco;
        internal static List<C_Z_Dossier_DPE_Abonnements> Liste_Complete_Abonnements_reco;
        internal static List<C_Z_DPE_2012_Calcul_Details> Liste_Complete_Details_Calcul;
        internal static List<C_Z_Dossier_DPE_Composants> Liste_Conso_reelle_Composant_officiel;
        internal static List<C_Z_Dossier_DPE_Abonnements> Liste_Conso_reelle_Abonnements_officiel;
        internal static List<C_Z_DPE_2012_Calcul_Details> Liste_Conso_reelle_Details_Calcul_officiel;
        internal static C_Calcul_DPE Resultat_Calcul_DiagBase;
        internal static C_Calcul_DPE Resultat_Calcul_Recommandation;
        internal static C_Calcul_DPE Resultat_Calcul_conso_reeles;
        /// <summary>
        /// These strings start empty rather than null, so comparisons and concatenation work before
        /// the first assignment.
        /// </summary>
        internal static String DerniereValeurReseaudeChaleur_Chaud = "";
        internal static String DerniereValeurReseaudeChaleur_Froid = "";
        internal static String Transfert_var_ADEME = "";
        internal static bool Fiche_Technique_Minimaliste = false;
        internal static bool Tester_si_en_mode_recommandation()
        {
            return true;
        }
        /// <summary>
        /// Returns Calcul_nomal on every call; the other members are never produced here.
        /// </summary>
        internal static Type_Calcul_En_cours Determination_Type_Calcul_En_cours()
        {
            return Type_Calcul_En_cours.Calcul_nomal;
        }
        /// <summary>
        /// Members take the default int values 0, 1 and 2, so an unassigned field of this type
        /// reads as Calcul_nomal.
        /// </summary>
        internal enum Type_Calcul_En_cours
        {
            Calcul_nomal,
            Calcul_Recommandation,
            Calcul_FactureReel
        }
        /// <summary>
        /// Both type lookups return null, so callers must check the result before reading its
        /// members.
        /// </summary>
        internal static Torlavo.Virtualisation.C_DPE_Habitation Valeur_Type_Batiment()
        {
            return null;
        }
        internal static Torlavo.Virtualisation.C_DPE_Type_transaction Valeur_Type_Transaction()
        {
            return null;
        }
    }
}
