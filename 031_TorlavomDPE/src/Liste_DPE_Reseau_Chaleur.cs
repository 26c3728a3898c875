/*
 * Keeps three shared static lists of network rows, for heat, cold and both, and a loader that
 * calls DB_DPE_Reseau_Chaleur for heat and cold rows only when the matching list is empty. The
 * lists start null, so they must be assigned before Creer_DPE_Reseau_Chaleur runs, because it
 * reads Count on them directly.
 */
using System.Collections.Generic;
using DPE;
using MySql.Data.MySqlClient;


namespace Torlavo.mDPE
{
    class Liste_DPE_Reseau_Chaleur
    {
        //--------------------------------------------------
        //----------------- VARIABLES 

        private static List<C_DPE_Reseau_Chaleur> _DPE_Reseau_Chaleur_Chaud;
        private static List<C_DPE_Reseau_Chaleur> _DPE_Reseau_Chaleur_Froid;
        private static List<C_DPE_Reseau_Chaleur> _DPE_Reseau_Chaleur_Chaud_et_Froid;


        public Liste_DPE_Reseau_Chaleur()
        {
        }

        //--------------------------------------------------
        //--------------------------------------------------
        //--------------------------------------------------
        public static void Creer_DPE_Reseau_Chaleur()
        {
            // The two checks are separate, so a call with heat rows already present still reads
            // "Froid" when the cold list is empty; the combined list is never checked or loaded
            // here.
            if (DPE_Reseau_Chaleur_Chaud.Count == 0)
                DB_DPE_Reseau_Chaleur.Lire_DPE_Reseau_Chaleur("Chaleur");
            if (DPE_Reseau_Chaleur_Froid.Count == 0)
                DB_DPE_Reseau_Chaleur.Lire_DPE_Reseau_Chaleur("Froid");

        }

        public static List<C_DPE_Reseau_Chaleur> DPE_Reseau_Chaleur_Chaud_et_Froid
        {
            get { return _DPE_Reseau_Chaleur_Chaud_et_Froid; }
            set { _DPE_Reseau_Chaleur_Chaud_et_Froid = value; }
        }
        public static List<C_DPE_Reseau_Chaleur> DPE_Reseau_Chaleur_Chaud
        {
            get { return _DPE_Reseau_Chaleur_Chaud; }
            set { _DPE_Reseau_Chaleur_Chaud = value; }
        }

        public static List<C_DPE_Reseau_Chaleur> DPE_Reseau_Chaleur_Froid
        {
            get { return _DPE_Reseau_Chaleur_Froid; }
            set { _DPE_Reseau_Chaleur_Froid = value; }
        }

        /// <summary>
        /// Reads and writes the same list as DPE_Reseau_Chaleur_Chaud, so assigning here replaces
        /// the heat list.
        /// </summary>
        public static List<C_DPE_Reseau_Chaleur> DPE_Reseau_Chaleur_SansCreation
        {
            get { return Liste_DPE_Reseau_Chaleur.DPE_Reseau_Chaleur_Chaud; }
            set { Liste_DPE_Reseau_Chaleur.DPE_Reseau_Chaleur_Chaud = value; }
        }


    }
}
