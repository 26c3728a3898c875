/*
 * Holds the labels for dossier states as static string fields: 18 states for each of three
 * language groups, which the comments name as French, US English and Spanish. All 54 values are
 * set once in the static constructor. Each value comes from a call to
 * GB_modTorlavoAvecGB.GB_StrDecrypte with an integer and (char)1. The class has no methods, so
 * other code reads the fields directly. The runtime runs the static constructor before the first
 * access to any of these fields, so no reader sees an unset value unless that constructor throws.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class is not static, but every member is static, so an instance would carry no state of
    /// its own.
    /// </summary>
    public class C_Traduction_Etat_Dossier
    {
        // Français
        internal static string Var_Urgent_FR;
        /// <summary>
        /// Each field's suffix names its language group. A state is looked up by pairing the state
        /// part of the name with the wanted suffix.
        /// </summary>
        internal static string Var_ADeviser_FR;
        internal static string Var_Devis_FR;
        internal static string Var_Devis_confirme_FR;
        internal static string Var_RDV_Pris_FR;
        internal static string Var_AnalyseLaboratoire_FR;
        internal static string Var_Diag_en_cours_FR;
        internal static string Var_Diag_en_attente_FR;
        /// <summary>
        /// This field is public, while the other FR fields are internal. It can therefore be read
        /// from outside this assembly, and also reassigned, because it is not readonly.
        /// </summary>
        public static string Var_Administratif_a_terminer_FR;
        internal static string Var_Rdv_a_reprogrammer_FR;
        internal static string Var_Rapport_en_edition_FR;
        internal static string Var_Rapport_imprime_FR;
        internal static string Var_Facturation_en_cours_FR;
        internal static string Var_Paiement_en_attente_FR;
        internal static string Var_Rapport_envoye_FR;
        /// <summary>
        /// This is the second public field in the class, so the same outside reach applies as for
        /// Var_Administratif_a_terminer_FR.
        /// </summary>
        public static string Var_Dossier_clos_FR;
        internal static string Var_Mission_annulee_FR;
        internal static string Var_Diag_annule_FR;

        // Anglais (US)
        internal static string Var_Urgent_US;
        /// <summary>
        /// The US group declares Devis before ADeviser, and below Administratif before
        /// Diag_en_attente, which differs from the FR order. The constructor assigns each field by
        /// name, so the different order changes nothing.
        /// </summary>
        internal static string Var_Devis_US;
        internal static string Var_ADeviser_US;
        internal static string Var_Devis_confirme_US;
        internal static string Var_RDV_Pris_US;
        internal static string Var_AnalyseLaboratoire_US;
        internal static string Var_Diag_en_cours_US;
        internal static string Var_Administratif_a_terminer_US;
        internal static string Var_Diag_en_attente_US;
        internal static string Var_Rdv_a_reprogrammer_US;
        internal static string Var_Rapport_en_edition_US;
        internal static string Var_Rapport_imprime_US;
        internal static string Var_Facturation_en_cours_US;
        internal static string Var_Paiement_en_attente_US;
        internal static string Var_Rapport_envoye_US;
        internal static string Var_Dossier_clos_US;
        internal static string Var_Mission_annulee_US;
        internal static string Var_Diag_annule_US;

        // Espagnol
        internal static string Var_Urgent_ES;
        internal static string Var_ADeviser_ES;
        internal static string Var_Devis_ES;
        internal static string Var_Devis_confirme_ES;
        internal static string Var_RDV_Pris_ES;
        internal static string Var_AnalyseLaboratoire_ES;
        internal static string Var_Diag_en_cours_ES;
        internal static string Var_Diag_en_attente_ES;
        internal static string Var_Administratif_a_terminer_ES;
        internal static string Var_Rdv_a_reprogrammer_ES;
        internal static string Var_Rapport_en_edition_ES;
        internal static string Var_Rapport_imprime_ES;
        internal static string Var_Facturation_en_cours_ES;
        internal static string Var_Paiement_en_attente_ES;
        internal static string Var_Rapport_envoye_ES;
        internal static string Var_Dossier_clos_ES;
        internal static string Var_Mission_annulee_ES;
        internal static string Var_Diag_annule_ES;

        /// <summary>
        /// If any call in this constructor throws, the type initializer fails. The first access
        /// then raises a TypeInitializationException, and every later access to any field of the
        /// class raises it again for the life of the application domain.
        /// </summary>
        static C_Traduction_Etat_Dossier()
        {
            // Français
            Var_Urgent_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(632562, (char)(1));
            // Every assignment follows one pattern: a distinct integer plus the constant (char)1.
            // The label text is whatever the call returns.
            Var_ADeviser_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144382, (char)(1));
            Var_Devis_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(281066, (char)(1));
            Var_Devis_confirme_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144404, (char)(1));
            Var_RDV_Pris_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144436, (char)(1));
            Var_AnalyseLaboratoire_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144456, (char)(1));
            Var_Diag_en_cours_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144500, (char)(1));
            Var_Diag_en_attente_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144530, (char)(1));
            // The result goes into the public Var_Administratif_a_terminer_FR. Code outside the
            // assembly therefore sees whatever this call returns.
            Var_Administratif_a_terminer_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144564, (char)(1));
            Var_Rdv_a_reprogrammer_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144616, (char)(1));
            Var_Rapport_en_edition_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144656, (char)(1));
            Var_Rapport_imprime_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144696, (char)(1));
            Var_Facturation_en_cours_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144730, (char)(1));
            Var_Paiement_en_attente_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144774, (char)(1));
            Var_Rapport_envoye_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144816, (char)(1));
            Var_Dossier_clos_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1142922, (char)(1));
            Var_Mission_annulee_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144848, (char)(1));
            Var_Diag_annule_FR = GB_modTorlavoAvecGB.GB_StrDecrypte(1144882, (char)(1));

            // Anglais (US)
            Var_Urgent_US = GB_modTorlavoAvecGB.GB_StrDecrypte(632562, (char)(1));
            Var_Devis_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1144908, (char)(1));
            Var_ADeviser_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1144928, (char)(1));
            Var_Devis_confirme_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1144954, (char)(1));
            Var_RDV_Pris_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1144968, (char)(1));
            Var_AnalyseLaboratoire_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145002, (char)(1));
            Var_Diag_en_cours_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145044, (char)(1));
            // The assignment order follows the US declaration order above, not the FR order.
            Var_Administratif_a_terminer_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145092, (char)(1));
            Var_Diag_en_attente_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145134, (char)(1));
            Var_Rdv_a_reprogrammer_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145180, (char)(1));
            Var_Rapport_en_edition_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145230, (char)(1));
            Var_Rapport_imprime_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145278, (char)(1));
            Var_Facturation_en_cours_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145310, (char)(1));
            Var_Paiement_en_attente_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145356, (char)(1));
            Var_Rapport_envoye_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145392, (char)(1));
            Var_Dossier_clos_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145428, (char)(1));
            Var_Mission_annulee_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145454, (char)(1));
            Var_Diag_annule_US = GB_modTorlavoAvecGB.GB_StrDecrypte(1145494, (char)(1));

            // Espagnol
            Var_Urgent_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1138278, (char)(1));
            Var_ADeviser_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145536, (char)(1));
            Var_Devis_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145564, (char)(1));
            Var_Devis_confirme_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145590, (char)(1));
            Var_RDV_Pris_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145634, (char)(1));
            Var_AnalyseLaboratoire_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145668, (char)(1));
            Var_Diag_en_cours_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145718, (char)(1));
            Var_Diag_en_attente_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145760, (char)(1));
            Var_Administratif_a_terminer_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145820, (char)(1));
            Var_Rdv_a_reprogrammer_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145874, (char)(1));
            Var_Rapport_en_edition_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145930, (char)(1));
            Var_Rapport_imprime_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1145988, (char)(1));
            Var_Facturation_en_cours_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1146022, (char)(1));
            Var_Paiement_en_attente_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1146066, (char)(1));
            Var_Rapport_envoye_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1146104, (char)(1));
            // The Spanish closed-dossier label is filled the same way as the others. Its FR
            // counterpart is the public Var_Dossier_clos_FR, while this field is internal.
            Var_Dossier_clos_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1139728, (char)(1));
            Var_Mission_annulee_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1146138, (char)(1));
            // After this last assignment all 54 fields are set. None is readonly, so a later
            // assignment elsewhere in the assembly, or outside it for the two public fields,
            // replaces the value for every reader.
            Var_Diag_annule_ES = GB_modTorlavoAvecGB.GB_StrDecrypte(1146174, (char)(1));
        }
    }
}
