/*
 * Holds one static list of C_Empoussierement_Statique_Materiaux objects for the whole process. The
 * two static properties, Empoussierement_Statique_Materiaux and
 * Empoussierement_Statique_Materiaux_SansCreation, read and write the same field, so a list
 * assigned through either one is returned by both. Instances of the class carry no state of their
 * own.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Statique_Materiaux
    {
        /// <summary>
        /// Null until first assigned. Neither getter creates a list, so callers must check for null
        /// before they enumerate or add.
        /// </summary>
        private static List<C_Empoussierement_Statique_Materiaux> _Empoussierement_Statique_Materiaux;
        public Liste_Empoussierement_Statique_Materiaux()
        {

        }

        //**********************************************************************************
        public static void Creer_Liste_Empoussierement_Statique_Materiaux()
        {

        }

        public static List<C_Empoussierement_Statique_Materiaux> Empoussierement_Statique_Materiaux
        {
            get
            {

                return _Empoussierement_Statique_Materiaux;
            }
            set
            {
                _Empoussierement_Statique_Materiaux = value;
            }
        }

        public static List<C_Empoussierement_Statique_Materiaux> Empoussierement_Statique_Materiaux_SansCreation
        {
            get
            {

                return _Empoussierement_Statique_Materiaux;
            }
            set
            {
                _Empoussierement_Statique_Materiaux = value;
            }
        }
        //************************************************************


    }
}
