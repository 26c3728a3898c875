/*
 * Holds column settings for the central lists: three slash-separated strings of numbers and two
 * dictionaries of C_Info_liste_colonnes. Both dictionary properties return null and their setters
 * discard the value, so no shown member reads or writes the private fields. Both initialisation
 * methods have empty bodies.
 */
using System.Collections.Generic;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public static partial class M_Liste_Base_Centrale
    {
        #region DECLARATION DES VARIABLES LISTE COLONNE BASE CENTRALE
        private static Dictionary<string, C_Info_liste_colonnes> _liste_des_colonnes_base_centrale;
        private static Dictionary<string, C_Info_liste_colonnes> _liste_des_colonnes_base_centrale_encaissement;
        /// <summary>
        /// Each string ends with '/', so splitting on '/' yields an empty last entry. For example,
        /// "0/35/" gives "0", "35" and "".
        /// </summary>
        public static string Largeur_colonnes_Base_mission = "0/35/0/0/40/0/120/40/155/35/35/40/40/35/35/35/40/40/40/35/120/40/35/55/70/130/150/50/35/35/35/35/35/35/35/35/55/120/120/";

        public static string Largeur_colonnes_Base_factures = "0/75/90/75/90/75/75/60/60/30/70/70/70/60/60/50/120/120/0/65/75/75/120/120/120/75/75/0/75/75/75/75/75/75/0/75/120/75/30/";

        public static string Largeur_colonnes_Base_encaissement = "100/75/75/100/100/50/100/100/100/100/100/120/120/50/100/0/120/200/150/";

        public static Dictionary<string, C_Info_liste_colonnes> liste_des_colonnes_base_centrale
        {
            get
            {
                return null;
            }

            // Assigning to this property has no effect, and a later get still returns null. The
            // encaissement property behaves the same way.
            set
            {
            }
        }
        public static Dictionary<string, C_Info_liste_colonnes> liste_des_colonnes_base_centrale_encaissement
        {
            get
            {
                return null;
            }

            set
            {
            }
        }
        #endregion

        #region INITIALISATION DES NOM DE COLONNES AFFICHE DANS LES BASE CENTRALES
        private static void Initialisetion_Variables_liste_colonnes()
        {
        }

        private static void Initialisetion_Variables_liste_colonnes_encaissement()
        {
        }
        #endregion
    }
}
