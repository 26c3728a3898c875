/*
 * Keeps one shared static list of C_DPE_Type_ERP entries and a loader that calls
 * DB_DPE_Type_ERP.Lire_DPE_Type_ERP only when that list is empty. DPE_Type_ERP_SansCreation reads
 * and writes that same list without triggering any load.
 */
using System.Collections.Generic;
using DPE;
using MySql.Data.MySqlClient;


namespace Torlavo.mDPE
{
    class Liste_DPE_Type_ERP
    {
        //--------------------------------------------------
        //----------------- VARIABLES 

        private static List<C_DPE_Type_ERP> _DPE_Type_ERP;


        public Liste_DPE_Type_ERP()
        {
        }

        //--------------------------------------------------
        //--------------------------------------------------
        //--------------------------------------------------
        public static void Creer_DPE_Type_ERP()
        {
            // The list must already be assigned, because Count is read on it; only an empty list
            // triggers the read.
            if (DPE_Type_ERP.Count == 0)
                DB_DPE_Type_ERP.Lire_DPE_Type_ERP();

        }

        public static List<C_DPE_Type_ERP> DPE_Type_ERP
        {
            get { return _DPE_Type_ERP; }
            set { _DPE_Type_ERP = value; }
        }

        public static List<C_DPE_Type_ERP> DPE_Type_ERP_SansCreation
        {
            get { return Liste_DPE_Type_ERP.DPE_Type_ERP; }
            set { Liste_DPE_Type_ERP.DPE_Type_ERP = value; }
        }


    }
}
