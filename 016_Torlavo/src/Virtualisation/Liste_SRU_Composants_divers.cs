/*
 * Keeps one process-wide static list of C_SRU_Composants_divers. The main property calls
 * Creer_SRU_Composants_divers when the field is null, and the _SansCreation property reads or
 * replaces the field without that call. Two static lookup methods sit alongside, and both return
 * null in every case.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_SRU_Composants_divers
    {

        #region GESTION de la liste des éléments 
        static List<C_SRU_Composants_divers> _SRU_Composants_divers;

        #region Fonction Recherche
        /// <summary>
        /// Returns null on every call, so a caller must check the result before dereferencing it.
        /// </summary>
        public static C_Classe_MenuDeroulant Info_Composants_BDD()
        {
            return null;
        }
        /// <summary>
        /// Returns null rather than an empty list, so a caller must null-check before iterating.
        /// </summary>
        public static List<string> Liste_String_DATA_Visible()
        {
            return null;
        }
        #endregion
        public static List<C_SRU_Composants_divers> SRU_Composants_divers
        {
            get
            {
                // Creation is triggered only by a null field; a stored list is returned directly.
                if (_SRU_Composants_divers == null) Creer_SRU_Composants_divers();
                return _SRU_Composants_divers;
            }
            // Setting null makes the next read run creation again.
            set { _SRU_Composants_divers = value; }
        }
        public static List<C_SRU_Composants_divers> SRU_Composants_divers_SansCreation
        {
            get { return _SRU_Composants_divers; }
            set { _SRU_Composants_divers = value; }
        }
        public static void Creer_SRU_Composants_divers()
        {

        }
    }
    #endregion
}
