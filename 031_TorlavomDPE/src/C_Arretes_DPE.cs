/*
 * Holds one shared static string, the year "2015", named as the energy-tariff year.
 */
namespace Torlavo.mDPE
{
    class C_Arretes_DPE
    {
        public static string Annee_Tarif_energies = "" + "2015";
    }
}
