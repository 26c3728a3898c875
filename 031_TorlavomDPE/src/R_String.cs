namespace Torlavo.mDPE
{
    /// <summary>
    /// The labels of the part's string resources (subscriptions, powers and hot-water uses) that
    /// C_Energies_* and C_Utilisation_ECS read; the part has no resource file, so each text is the
    /// one its name spells.
    /// </summary>
    internal static class R_String
    {
        internal static string R1_DPE_Elec_Abonnement_EJP_Tarif => "EJP";
        internal static string R1_DPE_Elec_Abonnement_TEMPO_Tarif => "Tempo";
        internal static string R1_DPE_Elec_Abonnement_Double_Tarif => "Double tarif";
        internal static string R1_DPE_Elec_Abonnement_Simple_Tarif => "Simple tarif";

        internal static string R1_DPE_Elec_Puissance_36_kVA => "36 kVA";
        internal static string R1_DPE_Elec_Puissance_30_kVA => "30 kVA";
        internal static string R1_DPE_Elec_Puissance_24_kVA => "24 kVA";
        internal static string R1_DPE_Elec_Puissance_18_kVA => "18 kVA";
        internal static string R1_DPE_Elec_Puissance_15_kVA => "15 kVA";
        internal static string R1_DPE_Elec_Puissance_12_kVA => "12 kVA";
        internal static string R1_DPE_Elec_Puissance_9_kVA => "9 kVA";
        internal static string R1_DPE_Elec_Puissance_6_kVA => "6 kVA";
        internal static string R1_DPE_Elec_Puissance_3_kVA => "3 kVA";

        internal static string R1_DPE_GAZ_Abonnement_Sup_150_000 => "> 150 000 kWh";
        internal static string R1_DPE_GAZ_Abonnement_Sup_30_000 => "> 30 000 kWh";
        internal static string R1_DPE_GAZ_Abonnement_Inf_30_000 => "< 30 000 kWh";
        internal static string R1_DPE_GAZ_Abonnement_Inf_7_000 => "< 7 000 kWh";
        internal static string R1_DPE_GAZ_Abonnement_Inf_1_000 => "< 1 000 kWh";

        internal static string R1_DPE_Utilisation_ECS_P300_pourcent_Utilisation_1 => "P300 %";
        internal static string R1_DPE_Utilisation_ECS_Varapour_Utilisation_2 => "Varapour";
        internal static string R1_DPE_Utilisation_ECS_15m2_15kWh_mois_Utilisation_3 => "15 m² - 15 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_20m2_19kWh5_mois_Utilisation_4 => "20 m² - 19,5 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_25m2_24kWh_mois_Utilisation_5 => "25 m² - 24 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_30m2_28kWh5_mois_Utilisation_6 => "30 m² - 28,5 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_40m2_36kWh_mois_Utilisation_7 => "40 m² - 36 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_50m2_44kWh5_mois_Utilisation_8 => "50 m² - 44,5 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_60m2_53kWh_mois_Utilisation_9 => "60 m² - 53 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_70m2_61kWh_mois_Utilisation_10 => "70 m² - 61 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_80m2_69kWh5_mois_Utilisation_11 => "80 m² - 69,5 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_90m2_78kWh_mois_Utilisation_12 => "90 m² - 78 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_100m2_86kWh_5_mois_Utilisation_13 => "100 m² - 86,5 kWh/mois";
        internal static string R1_DPE_Utilisation_ECS_110m2_95kWh_mois_Utilisation_14 => "110 m² - 95 kWh/mois";
    }
}
