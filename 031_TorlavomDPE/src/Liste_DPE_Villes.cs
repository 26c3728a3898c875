/*
 * Keeps one shared static list of town records and a loader that calls
 * DB_DPE_Villes.Lire_DPE_Villes only while the list is empty, so once the list holds entries,
 * later calls do not read again.
 */
using System.Collections.Generic;
using DPE;
using MySql.Data.MySqlClient;


namespace Torlavo.mDPE
{
    class Liste_DPE_Villes
    {
        //--------------------------------------------------
        //----------------- VARIABLES 

        private static List<C_DPE_Villes> _DPE_Villes;


        public Liste_DPE_Villes()
        {
        }

        //--------------------------------------------------
        //--------------------------------------------------
        //--------------------------------------------------
        public static void Creer_DPE_Villes()
        {
            if (DPE_Villes.Count == 0)
                DB_DPE_Villes.Lire_DPE_Villes();
        }

        public static List<C_DPE_Villes> DPE_Villes
        {
            get { return _DPE_Villes; }
            set { _DPE_Villes = value; }
        }

        /// <summary>
        /// Gives access to the same list as DPE_Villes without calling the loader.
        /// </summary>
        public static List<C_DPE_Villes> DPE_Villes_SansCreation
        {
            get { return Liste_DPE_Villes.DPE_Villes; }
            set { Liste_DPE_Villes.DPE_Villes = value; }
        }

    }
}
