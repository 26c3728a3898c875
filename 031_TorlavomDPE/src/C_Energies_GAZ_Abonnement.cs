/*
 * Exposes five gas subscription labels as static strings, each taken from its R_String resource
 * the first time the class is used; the Sup_ and Inf_ fields are read by name, not by order.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Energies_GAZ_Abonnement
    {

        // ---------------------------------
        // Specificites
        // ---------------------------------

        public static string Sup_150_000 = R_String.R1_DPE_GAZ_Abonnement_Sup_150_000;
        public static string Sup_30_000 = R_String.R1_DPE_GAZ_Abonnement_Sup_30_000;
        public static string Inf_30_000 = R_String.R1_DPE_GAZ_Abonnement_Inf_30_000;
        public static string Inf_7_000 = R_String.R1_DPE_GAZ_Abonnement_Inf_7_000;
        public static string Inf_1_000 = R_String.R1_DPE_GAZ_Abonnement_Inf_1_000;

    }
}
