/*
 * Fills three parallel sets of status-label strings, grouped by the suffixes FR, US and ES, in one
 * pass inside a static constructor. Each field starts null and receives the string that
 * ModuleCryptage.BlowFish_Decrypt returns for a fixed integer argument. Before the first
 * assignment, the constructor calls ModuleCryptage.Crypt_Decrypt,
 * ModuleCryptage.Initialize_BlowFish and GlobalVariableCollection.ScrambleVariables, in that
 * order. The runtime runs the static constructor once, before the first access to any static
 * member, so callers never trigger this setup themselves and always read fields that have already
 * been assigned.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// All state lives in static fields, so every reader in the process sees the same values once
    /// the type has been initialised.
    /// </summary>
    internal class C_Traduction_Etat_Dossier
    {
        /// <summary>
        /// The FR group has eighteen fields, matched one for one by name in the US and ES groups. A
        /// new status needs a field and a constructor assignment in each of the three groups, or
        /// the missing one stays null.
        /// </summary>
        internal static string Var_Urgent_FR;
        internal static string Var_ADeviser_FR;
        internal static string Var_Devis_FR;
        internal static string Var_Devis_confirme_FR;
        internal static string Var_RDV_Pris_FR;
        internal static string Var_AnalyseLaboratoire_FR;
        internal static string Var_Diag_en_cours_FR;
        internal static string Var_Diag_en_attente_FR;
        /// <summary>
        /// This field and Var_Dossier_clos_FR are public, while every other field is internal. None
        /// is readonly, so any code that can reach a field may overwrite the value the constructor
        /// set.
        /// </summary>
        public static string Var_Administratif_a_terminer_FR;
        internal static string Var_Rdv_a_reprogrammer_FR;
        internal static string Var_Rapport_en_edition_FR;
        internal static string Var_Rapport_imprime_FR;
        internal static string Var_Facturation_en_cours_FR;
        internal static string Var_Paiement_en_attente_FR;
        internal static string Var_Rapport_envoye_FR;
        public static string Var_Dossier_clos_FR;
        internal static string Var_Mission_annulee_FR;
        internal static string Var_Diag_annule_FR;

        /// <summary>
        /// The US group is declared in a different order from FR (Devis before ADeviser,
        /// Administratif before Diag_en_attente). The constructor assigns by name, so declaration
        /// order has no effect on which string a field gets.
        /// </summary>
        internal static string Var_Urgent_US;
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
        /// Assigns all 54 fields once. If any call here throws, the runtime raises a
        /// TypeInitializationException, and every later access to any member of this class throws
        /// again, so no field can be read.
        /// </summary>
        static C_Traduction_Etat_Dossier()
        {

            // All three setup calls come before every BlowFish_Decrypt call. An assignment moved
            // above them would run before that setup.
            ModuleCryptage.Crypt_Decrypt();

            ModuleCryptage.Initialize_BlowFish();

            Virtualisation.GlobalVariableCollection.ScrambleVariables();

            // Each field takes whatever string the call returns for its literal argument.
            // Arguments are not shared within a group, so each field in a group is filled by its
            // own call.
            Var_Urgent_FR = ModuleCryptage.BlowFish_Decrypt(200838);
            Var_ADeviser_FR = ModuleCryptage.BlowFish_Decrypt(209662);
            Var_Devis_FR = ModuleCryptage.BlowFish_Decrypt(209684);
            Var_Devis_confirme_FR = ModuleCryptage.BlowFish_Decrypt(209698);
            Var_RDV_Pris_FR = ModuleCryptage.BlowFish_Decrypt(209730);
            Var_AnalyseLaboratoire_FR = ModuleCryptage.BlowFish_Decrypt(209750);
            Var_Diag_en_cours_FR = ModuleCryptage.BlowFish_Decrypt(209794);
            Var_Diag_en_attente_FR = ModuleCryptage.BlowFish_Decrypt(209824);
            Var_Administratif_a_terminer_FR = ModuleCryptage.BlowFish_Decrypt(209858);
            Var_Rdv_a_reprogrammer_FR = ModuleCryptage.BlowFish_Decrypt(209910);
            Var_Rapport_en_edition_FR = ModuleCryptage.BlowFish_Decrypt(209950);
            Var_Rapport_imprime_FR = ModuleCryptage.BlowFish_Decrypt(209990);
            Var_Facturation_en_cours_FR = ModuleCryptage.BlowFish_Decrypt(210024);
            Var_Paiement_en_attente_FR = ModuleCryptage.BlowFish_Decrypt(210068);
            Var_Rapport_envoye_FR = ModuleCryptage.BlowFish_Decrypt(210110);
            // This argument sits outside the run of nearby values in the FR block, as 203358 and
            // 204850 do in the ES block. Each is still used for one field within its group.
            Var_Dossier_clos_FR = ModuleCryptage.BlowFish_Decrypt(208094);
            Var_Mission_annulee_FR = ModuleCryptage.BlowFish_Decrypt(210142);
            Var_Diag_annule_FR = ModuleCryptage.BlowFish_Decrypt(210176);

            // Var_Urgent_US is filled by a call with the same argument, 200838, as Var_Urgent_FR.
            // Changing one of the two numbers does not change the other field's call.
            Var_Urgent_US = ModuleCryptage.BlowFish_Decrypt(200838);
            Var_Devis_US = ModuleCryptage.BlowFish_Decrypt(210202);
            Var_ADeviser_US = ModuleCryptage.BlowFish_Decrypt(210222);
            Var_Devis_confirme_US = ModuleCryptage.BlowFish_Decrypt(210248);
            Var_RDV_Pris_US = ModuleCryptage.BlowFish_Decrypt(210262);
            Var_AnalyseLaboratoire_US = ModuleCryptage.BlowFish_Decrypt(210296);
            Var_Diag_en_cours_US = ModuleCryptage.BlowFish_Decrypt(210338);
            Var_Administratif_a_terminer_US = ModuleCryptage.BlowFish_Decrypt(210386);
            Var_Diag_en_attente_US = ModuleCryptage.BlowFish_Decrypt(210428);
            Var_Rdv_a_reprogrammer_US = ModuleCryptage.BlowFish_Decrypt(210474);
            Var_Rapport_en_edition_US = ModuleCryptage.BlowFish_Decrypt(210524);
            Var_Rapport_imprime_US = ModuleCryptage.BlowFish_Decrypt(210572);
            Var_Facturation_en_cours_US = ModuleCryptage.BlowFish_Decrypt(210604);
            Var_Paiement_en_attente_US = ModuleCryptage.BlowFish_Decrypt(210650);
            Var_Rapport_envoye_US = ModuleCryptage.BlowFish_Decrypt(210686);
            Var_Dossier_clos_US = ModuleCryptage.BlowFish_Decrypt(210722);
            Var_Mission_annulee_US = ModuleCryptage.BlowFish_Decrypt(210748);
            Var_Diag_annule_US = ModuleCryptage.BlowFish_Decrypt(210788);

            // The ES assignments follow the FR declaration order rather than the US order.
            Var_Urgent_ES = ModuleCryptage.BlowFish_Decrypt(203358);
            Var_ADeviser_ES = ModuleCryptage.BlowFish_Decrypt(210830);
            Var_Devis_ES = ModuleCryptage.BlowFish_Decrypt(210858);
            Var_Devis_confirme_ES = ModuleCryptage.BlowFish_Decrypt(210884);
            Var_RDV_Pris_ES = ModuleCryptage.BlowFish_Decrypt(210928);
            Var_AnalyseLaboratoire_ES = ModuleCryptage.BlowFish_Decrypt(210962);
            Var_Diag_en_cours_ES = ModuleCryptage.BlowFish_Decrypt(211012);
            Var_Diag_en_attente_ES = ModuleCryptage.BlowFish_Decrypt(211054);
            Var_Administratif_a_terminer_ES = ModuleCryptage.BlowFish_Decrypt(211114);
            Var_Rdv_a_reprogrammer_ES = ModuleCryptage.BlowFish_Decrypt(211168);
            Var_Rapport_en_edition_ES = ModuleCryptage.BlowFish_Decrypt(211224);
            Var_Rapport_imprime_ES = ModuleCryptage.BlowFish_Decrypt(211282);
            Var_Facturation_en_cours_ES = ModuleCryptage.BlowFish_Decrypt(211316);
            Var_Paiement_en_attente_ES = ModuleCryptage.BlowFish_Decrypt(211360);
            Var_Rapport_envoye_ES = ModuleCryptage.BlowFish_Decrypt(211398);
            Var_Dossier_clos_ES = ModuleCryptage.BlowFish_Decrypt(204850);
            Var_Mission_annulee_ES = ModuleCryptage.BlowFish_Decrypt(211432);
            Var_Diag_annule_ES = ModuleCryptage.BlowFish_Decrypt(211468);

        }
    }
}
