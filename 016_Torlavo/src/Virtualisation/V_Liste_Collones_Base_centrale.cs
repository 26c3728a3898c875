/*
 * Exposes column-name lists for the central base and for its billing and payment data, plus a
 * filter for one field name. All four methods return null. None of them reads the three private
 * list fields, and no shown member assigns those fields.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public static class V_Liste_Collones_Base_centrale
    {
        #region DECLARATION DES VARIABLES
        private static List<string> _Liste_Collones_Base_centrale;
        private static List<string> _Liste_Collones_Base_centrale_Donnees_Dossiers_facturation;
        private static List<string> _Liste_Collones_Base_centrale_Donnees_Dossiers_paiement;
        #endregion

        #region FONCTION ET PROCEDURE

        public static List<string> Liste_Collones_Base_centrale()
        {
            return null;
        }

        public static List<string> Liste_Collones_Base_centrale_Donnees_Dossiers_facturation()
        {
            return null;
        }

        /// <summary>
        /// Returns null for every champ_table, including null and empty input.
        /// </summary>
        public static string Liste_Collones_Base_centrale_Filtrer_chmps_base(string champ_table)
        {
            return null;
        }

        public static List<string> Liste_Collones_Base_centrale_Donnees_Dossiers_paiement()
        {
            return null;
        }
        #endregion
    }
}
