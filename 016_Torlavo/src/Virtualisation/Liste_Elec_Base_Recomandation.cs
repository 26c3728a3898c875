/*
 * Exposes one static list of C_FrameElecGaz_Reperage items through a settable property shared
 * program-wide.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class Liste_Elec_Base_Recomandation
    {
        private static List<C_FrameElecGaz_Reperage> _Elec_Base_Recomandation;
        public Liste_Elec_Base_Recomandation()
        {
        }
        public static void Creer_Liste_Elec_Base_Recomandation()
        {
        }

        /// <summary>
        /// Null until some caller assigns a list.
        /// </summary>
        public static List<C_FrameElecGaz_Reperage> Elec_Base_Recomandation { get; set; }

    }

}
