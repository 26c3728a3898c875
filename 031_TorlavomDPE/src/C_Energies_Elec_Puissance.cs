/*
 * Exposes nine electricity power labels, P_36_kVA down to P_3_kVA, as static strings copied from
 * R_String resources when the class is first used.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Energies_Elec_Puissance
    {

        // ---------------------------------
        // Specificites
        // ---------------------------------

        public static string P_36_kVA = R_String.R1_DPE_Elec_Puissance_36_kVA;
        /// <summary>
        /// The fields are listed from the highest power down, but the order carries no logic, since
        /// each one is read by name.
        /// </summary>
        public static string P_30_kVA = R_String.R1_DPE_Elec_Puissance_30_kVA;
        public static string P_24_kVA = R_String.R1_DPE_Elec_Puissance_24_kVA;
        public static string P_18_kVA = R_String.R1_DPE_Elec_Puissance_18_kVA;
        public static string P_15_kVA = R_String.R1_DPE_Elec_Puissance_15_kVA;
        public static string P_12_kVA = R_String.R1_DPE_Elec_Puissance_12_kVA;
        public static string P_9_kVA = R_String.R1_DPE_Elec_Puissance_9_kVA;
        public static string P_6_kVA = R_String.R1_DPE_Elec_Puissance_6_kVA;
        public static string P_3_kVA = R_String.R1_DPE_Elec_Puissance_3_kVA;


    }
}
