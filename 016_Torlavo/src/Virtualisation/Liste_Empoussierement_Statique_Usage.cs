/*
 * Keeps a single static list of C_Empoussierement_Statique_Usage for the whole process. The main
 * property calls Creer_Liste_Empoussierement_Statique_Usage when the field is null, then returns
 * the field. The _SansCreation property reads or sets the same field with no creation call, so
 * callers can test for null or install their own list.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_Usage
    {

        #region GESTION de la liste des éléments 
        static List<C_Empoussierement_Statique_Usage> _Empoussierement_Statique_Usage;

        public static List<C_Empoussierement_Statique_Usage> Empoussierement_Statique_Usage
        {
            get
            {
                // Creation is triggered only by a null field; a stored list is returned unchanged.
                if (_Empoussierement_Statique_Usage == null) Creer_Liste_Empoussierement_Statique_Usage();
                return _Empoussierement_Statique_Usage;
            }
            // Setting null forces the next getter read to run creation again.
            set { _Empoussierement_Statique_Usage = value; }
        }
        public static List<C_Empoussierement_Statique_Usage> Empoussierement_Statique_Usage_SansCreation
        {
            get { return _Empoussierement_Statique_Usage; }
            set { _Empoussierement_Statique_Usage = value; }
        }
        /// <summary>
        /// Invoked by the lazy getter on a null field; the getter returns what this leaves behind.
        /// </summary>
        public static void Creer_Liste_Empoussierement_Statique_Usage()
        {

        }
    }
    #endregion
}
