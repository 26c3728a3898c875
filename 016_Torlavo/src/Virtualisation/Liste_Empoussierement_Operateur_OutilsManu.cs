/*
 * Keeps a single static list of C_Empoussierement_Operateur_OutilsManu shared by the whole
 * process. Reading the main property calls Creer_Liste_Empoussierement_Operateur_OutilsManu first
 * when the field is null, then returns the field. The _SansCreation property reads or replaces the
 * same field and never calls the creation method, so it can reveal whether the list exists yet.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Operateur_OutilsManu
    {

        #region GESTION de la liste des éléments 
        static List<C_Empoussierement_Operateur_OutilsManu> _Empoussierement_Operateur_OutilsManu;

        public static List<C_Empoussierement_Operateur_OutilsManu> Empoussierement_Operateur_OutilsManu
        {
            get
            {
                // The creation method runs only while the field is null; once a list is stored,
                // reads return it directly.
                if (_Empoussierement_Operateur_OutilsManu == null) Creer_Liste_Empoussierement_Operateur_OutilsManu();
                return _Empoussierement_Operateur_OutilsManu;
            }
            // Assigning null resets the list, so the next getter read calls the creation method
            // again.
            set { _Empoussierement_Operateur_OutilsManu = value; }
        }
        public static List<C_Empoussierement_Operateur_OutilsManu> Empoussierement_Operateur_OutilsManu_SansCreation
        {
            get { return _Empoussierement_Operateur_OutilsManu; }
            set { _Empoussierement_Operateur_OutilsManu = value; }
        }
        /// <summary>
        /// Invoked by the lazy getter on a null field; its result is whatever it stores in the
        /// field.
        /// </summary>
        public static void Creer_Liste_Empoussierement_Operateur_OutilsManu()
        {

        }
    }
    #endregion
}
