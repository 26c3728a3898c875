/*
 * Keeps one static list of C_DPE_Amerioration shared across the process. The DPE_Amerioration and
 * DPE_Amerioration_SansCreation properties both read and write that same field, which stays null
 * until a caller assigns a list.
 */
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class Liste_DPE_Amerioration
    {
        private static List<C_DPE_Amerioration> _DPE_Amerioration;
         
        public Liste_DPE_Amerioration()
        {
            
        }
        public static void Creer_DPE_Amerioration()
        {


        }
        public static List<C_DPE_Amerioration> DPE_Amerioration
        {
            get { return _DPE_Amerioration; }
            set { _DPE_Amerioration = value; }
        }
        public static List<C_DPE_Amerioration> DPE_Amerioration_SansCreation
        {
            get { return _DPE_Amerioration; }
            set { _DPE_Amerioration = value; }
        }
    }
}
