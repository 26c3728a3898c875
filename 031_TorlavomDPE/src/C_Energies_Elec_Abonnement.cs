/*
 * Exposes four electricity subscription labels as static strings, each read from its R_String
 * resource when the class is first used; the fields stay writable afterwards.
 */
using Torlavo.Virtualisation;

namespace Torlavo.mDPE
{
    class C_Energies_Elec_Abonnement
    {

        // ---------------------------------
        // Specificites
        // ---------------------------------

        public static string EJP_Tarif = R_String.R1_DPE_Elec_Abonnement_EJP_Tarif;
        public static string TEMPO_Tarif = R_String.R1_DPE_Elec_Abonnement_TEMPO_Tarif;
        public static string Double_Tarif = R_String.R1_DPE_Elec_Abonnement_Double_Tarif;
        public static string Simple_Tarif = R_String.R1_DPE_Elec_Abonnement_Simple_Tarif;


    }
}
