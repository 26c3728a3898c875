/*
 * Keeps one process-wide static list of C_Empoussierement_Statique_Occupation. The main property
 * calls Creer_Liste_Empoussierement_Statique_Occupation whenever the field is null, then returns
 * it. The _SansCreation property reads and writes the same field without that call, which lets a
 * caller see whether the list has been built or replace it outright.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_Occupation
    {

        #region GESTION de la liste des éléments 
        static List<C_Empoussierement_Statique_Occupation> _Empoussierement_Statique_Occupation;

        public static List<C_Empoussierement_Statique_Occupation> Empoussierement_Statique_Occupation
        {
            get
            {
                // Creation is triggered only while the field is null; an assigned list is returned
                // as is.
                if (_Empoussierement_Statique_Occupation == null) Creer_Liste_Empoussierement_Statique_Occupation();
                return _Empoussierement_Statique_Occupation;
            }
            // A null assignment resets the list, and the next read runs creation again.
            set { _Empoussierement_Statique_Occupation = value; }
        }
        public static List<C_Empoussierement_Statique_Occupation> Empoussierement_Statique_Occupation_SansCreation
        {
            get { return _Empoussierement_Statique_Occupation; }
            set { _Empoussierement_Statique_Occupation = value; }
        }
        /// <summary>
        /// Run by the lazy getter on a null field; the getter returns what this stores.
        /// </summary>
        public static void Creer_Liste_Empoussierement_Statique_Occupation()
        {

        }
    }
    #endregion
}
