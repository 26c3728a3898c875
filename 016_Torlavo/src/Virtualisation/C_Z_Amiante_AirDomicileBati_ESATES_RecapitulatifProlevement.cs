using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_Z_Amiante_EmpoussStatique_Prelevement.Trier_Prelevement ("dans l'ordre des
    /// identifiants"): the samples of one zone in the order of their
    /// numbers, read as numbers ("2" before "10"); a number that is not one comes last, in text order.
    /// </summary>
    public static class C_Z_Amiante_AirDomicileBati_ESATES_RecapitulatifProlevement
    {
        public static List<C_Z_Amiante_EmpoussStatique_Prelevement> Trier_Prelevement(List<C_Z_Amiante_EmpoussStatique_Prelevement> liste)
        {
            return liste.OrderBy(p => int.TryParse(p.NumPV, out int n) ? n : int.MaxValue).ThenBy(p => p.NumPV).ToList();
        }
    }
}
