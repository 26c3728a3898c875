/*
 * Exposes fourteen ECS use labels, Utilisation_1 to Utilisation_14, as static strings, each set
 * from an R_String resource the first time the class is touched; nothing here parses or ranks
 * them, so callers work with the text alone.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Utilisation_ECS
    {

        // ---------------------------------
        // Specificites
        // ---------------------------------

        public static string Utilisation_1 = R_String.R1_DPE_Utilisation_ECS_P300_pourcent_Utilisation_1;
        public static string Utilisation_2 = R_String.R1_DPE_Utilisation_ECS_Varapour_Utilisation_2;
        /// <summary>
        /// From Utilisation_3 on, each field's number matches the trailing number in its resource
        /// name, so a new entry should keep that pairing.
        /// </summary>
        public static string Utilisation_3 = R_String.R1_DPE_Utilisation_ECS_15m2_15kWh_mois_Utilisation_3;
        public static string Utilisation_4 = R_String.R1_DPE_Utilisation_ECS_20m2_19kWh5_mois_Utilisation_4;
        public static string Utilisation_5 = R_String.R1_DPE_Utilisation_ECS_25m2_24kWh_mois_Utilisation_5;
        public static string Utilisation_6 = R_String.R1_DPE_Utilisation_ECS_30m2_28kWh5_mois_Utilisation_6;
        public static string Utilisation_7 = R_String.R1_DPE_Utilisation_ECS_40m2_36kWh_mois_Utilisation_7;
        public static string Utilisation_8 = R_String.R1_DPE_Utilisation_ECS_50m2_44kWh5_mois_Utilisation_8;
        public static string Utilisation_9 = R_String.R1_DPE_Utilisation_ECS_60m2_53kWh_mois_Utilisation_9;
        public static string Utilisation_10 = R_String.R1_DPE_Utilisation_ECS_70m2_61kWh_mois_Utilisation_10;
        public static string Utilisation_11 = R_String.R1_DPE_Utilisation_ECS_80m2_69kWh5_mois_Utilisation_11;
        public static string Utilisation_12 = R_String.R1_DPE_Utilisation_ECS_90m2_78kWh_mois_Utilisation_12;
        public static string Utilisation_13 = R_String.R1_DPE_Utilisation_ECS_100m2_86kWh_5_mois_Utilisation_13;
        public static string Utilisation_14 = R_String.R1_DPE_Utilisation_ECS_110m2_95kWh_mois_Utilisation_14;
        

    }
}
