/*
 * Keeps every C_DPE_Chauffage object in one static list shared across the program, created lazily:
 * the DPE_Chauffage getter calls Creer_DPE_Chauffage when the field is null, while
 * DPE_Chauffage_SansCreation exposes the field as is and returns null before creation. Both
 * setters write the same field, so a list assigned through either is the one the other returns.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class Liste_DPE_Chauffage
    {     
        static List<C_DPE_Chauffage> _DPE_Chauffage;
        public Liste_DPE_Chauffage()
        {

        }

        public static void Creer_DPE_Chauffage()
        {
            if (Liste_DPE_Chauffage._DPE_Chauffage == null)
            {
                Liste_DPE_Chauffage._DPE_Chauffage = new List<C_DPE_Chauffage>();
            }
        }

        public static List<C_DPE_Chauffage> DPE_Chauffage
        {
            get
            {
                if (Liste_DPE_Chauffage._DPE_Chauffage == null)
                {
                    Liste_DPE_Chauffage.Creer_DPE_Chauffage();
                }
                return Liste_DPE_Chauffage._DPE_Chauffage;
            }
            set => Liste_DPE_Chauffage._DPE_Chauffage = value;
        }
        public static List<C_DPE_Chauffage> DPE_Chauffage_SansCreation
        {
            get => Liste_DPE_Chauffage._DPE_Chauffage;
            set => Liste_DPE_Chauffage._DPE_Chauffage = value;
        }
    }
}
