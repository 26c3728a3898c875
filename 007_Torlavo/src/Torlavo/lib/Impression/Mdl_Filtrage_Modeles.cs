/*
 * Holds the shared state and entry points for filtering the print models listed in a DataGridView.
 * The private enum and the static flags belong to the class, not to a call, so a value set during
 * one filtering pass stays until a later pass changes it. The language-specific filters take the
 * model label, file and print-check flag by ref, so any change they make lands in the caller's
 * variables.
 */
namespace Torlavo.lib.Impression
{
    internal static class Mdl_Filtrage_Modeles
    {
        /// <summary>
        /// Electrical model levels, ordered from PasElec to Arr2017; the French filter receives one
        /// of them by ref.
        /// </summary>
        private enum C_filtre_modele_elec
        {
            PasElec,
            N2007,
            N2011,
            N2015,
            Arr2017
        }

        /// <summary>
        /// Static field, so before any assignment it holds PasElec, the enum's first and zero
        /// value.
        /// </summary>
        private static C_filtre_modele_elec filtre_modele_elec_a_charger_nouvelle_norme;

        private static bool filtre_modele_ResultatGAZ_DGI;
        private static bool filtre_modele_ResultatGAZ_32C;

        private static bool filtre_modele_ResultatGAZ_norme2022_0K;

        private static bool filtre_modele_CREP_Avant_TVX;

        internal static void FilterModeles(ref System.Windows.Forms.DataGridView _lstv, bool ne_pas_ajouter_les_modeles_filtres, bool Afficher_les_modeles_Exclus)
        {

        }

        private static void FiltrerModele_tr_US(ref string Txt_modele_Libelle, ref string Txt_modele_Fichier, ref bool verifier_module_a_imprimer)
        {
        }

        private static void FiltrerModele_tr_ES(ref string Txt_modele_Libelle, ref string Txt_modele_Fichier, ref bool verifier_module_a_imprimer)
        {
        }


        private static void FiltrerModele_tr_FR(int i, ref string _etape, ref string Txt_modele_Libelle, ref string _PERVAL_Type, ref bool verifier_module_a_imprimer, ref string chemin_base_donnees, ref string base_de_donnees, ref string Txt_modele_Fichier, ref string _Conseil_Impression_DPE_2020, ref string _Conseil_Impression_DPE_2012, ref bool Vchamp_Terrain_DPE_type_Mode_DPE_2020, ref bool Vchamp_Terrain_DPE_type_Mode_DPE_2012, ref C_filtre_modele_elec Vchamp_Terrain_Elec_Elec_General_nouvelle_norme, ref bool Vchamp_Terrain_ERNMT_NaturalRisques_V2, ref bool _IS_Presences_Termites)
        {
        }

        /// <summary>
        /// As written it returns true for any model file and report name, so a caller testing this
        /// check always carries on.
        /// </summary>
        internal static bool Rapport_impression_ressources_verification(ref string _nom_fichier_source_modele, string nom_rapport_apres_generation)
        {
            return true;
        }

        private static bool Rapport_impression_ressources_verification_fn(ref string _nom_fichier_source_modele)
        {
            return true;
        }
    }
}
