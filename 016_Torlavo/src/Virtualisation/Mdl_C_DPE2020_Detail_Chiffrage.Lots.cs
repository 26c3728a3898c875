using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>The check that ATypeTravauxManquantWithXML and IsTypeTravauxManquant call.</summary>
    public partial class Mdl_C_Detail_Chiffrage
    {
        /// <summary>
        /// True when a component of the work lots (the rows that GetComposantTypetravauxManquant lists) has no
        /// type of works; a costing that could not be read (null) misses none.
        /// </summary>
        public static bool ATypeTravauxManquant(IList<C_DPE2020_Detail_Chiffrage> list_Chiffrage)
        {
            if (list_Chiffrage == null)
                return false;
            string lots = Variables_DPE2020.Get_ValueFromCle("rcBRG16_TITRE_TABLEAU_LES_LOTS_DE_TRAVAUX");
            return list_Chiffrage.Any(lot => lot.Type == lots && string.IsNullOrEmpty(lot.TypeTravaux));
        }
    }
}
