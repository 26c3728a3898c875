/*
 * A static holder is meant to expose a shared list of C_DPE_Fenetre_Configuration records. Its
 * create method has an empty body, and both list properties return null and ignore any list
 * assigned to them. Callers therefore get null from either property, whether or not they called
 * the create method first.
 */
using System.Collections.Generic;
using System.Data.SQLite;
using Torlavo.ExtensionsBasiques;


namespace Torlavo.mDPE
{
    class Liste_DPE_Fenetre_Configuration
    {
        static
        List<C_DPE_Fenetre_Configuration>
        _DPE_Fenetre_Configuration;
        public
        Liste_DPE_Fenetre_Configuration()
        {
        }
        public static
        void
        Creer_DPE_Fenetre_Configuration()
        {
        }
        public static List<C_DPE_Fenetre_Configuration> DPE_Fenetre_Configuration
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
        /// <summary>
        /// DPE_Fenetre_Configuration_SansCreation has the same null getter and empty setter as the
        /// property above.
        /// </summary>
        public static List<C_DPE_Fenetre_Configuration> DPE_Fenetre_Configuration_SansCreation
        {
            get
            {
                return null;
            }
            set
            {
            }
        }
    }
}
