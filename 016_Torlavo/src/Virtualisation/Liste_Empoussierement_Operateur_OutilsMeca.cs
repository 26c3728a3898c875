/*
 * Keeps one static list of C_Empoussierement_Operateur_OutilsMeca for the whole process. Reads
 * through the main property first call Creer_Liste_Empoussierement_Operateur_OutilsMeca when the
 * field is null, then return the field. The _SansCreation property works on the same field but
 * never calls the creation method, so callers can test for null or swap the list directly.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_Empoussierement_Operateur_OutilsMeca
    {

        #region GESTION de la liste des éléments 
        static List<C_Empoussierement_Operateur_OutilsMeca> _Empoussierement_Operateur_OutilsMeca;

        public static List<C_Empoussierement_Operateur_OutilsMeca> Empoussierement_Operateur_OutilsMeca
        {
            get
            {
                // Creation happens only on a null field; after that, reads hand back the stored
                // list unchanged.
                if (_Empoussierement_Operateur_OutilsMeca == null) Creer_Liste_Empoussierement_Operateur_OutilsMeca();
                return _Empoussierement_Operateur_OutilsMeca;
            }
            // Storing null here makes the next getter read run the creation method again.
            set { _Empoussierement_Operateur_OutilsMeca = value; }
        }
        public static List<C_Empoussierement_Operateur_OutilsMeca> Empoussierement_Operateur_OutilsMeca_SansCreation
        {
            get { return _Empoussierement_Operateur_OutilsMeca; }
            set { _Empoussierement_Operateur_OutilsMeca = value; }
        }
        /// <summary>
        /// Called by the lazy getter whenever the field is null; the getter returns whatever this
        /// leaves in the field.
        /// </summary>
        public static void Creer_Liste_Empoussierement_Operateur_OutilsMeca()
        {

        }
    }
    #endregion
}
