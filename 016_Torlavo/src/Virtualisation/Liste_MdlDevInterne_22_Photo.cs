/*
 * Keeps one static list of C_Mdl_Dev_Interne_Photo under the MdlDevInterne_22_Photo name. The main
 * property calls Creer_MdlDevInterne_22_Photo when the field is null, then returns the field. The
 * _SansCreation property reads or replaces the same field without triggering creation, so it can
 * show whether the list exists yet.
 */
using Torlavo.Classes_base_de_donnees;
using Torlavo.Fonction_Communes;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{   
    public class Liste_MdlDevInterne_22_Photo
    {
        
        #region GESTION de la liste des éléments 
        static List<C_Mdl_Dev_Interne_Photo> _MdlDevInterne_22_Photo;
        
        public static List<C_Mdl_Dev_Interne_Photo> MdlDevInterne_22_Photo
        {
            get
            {
                // Creation happens only while the field is null; a stored list is returned
                // directly.
                if (_MdlDevInterne_22_Photo == null) Creer_MdlDevInterne_22_Photo();
                return _MdlDevInterne_22_Photo;
            }
            // Assigning null makes the next read call the creation method again.
            set { _MdlDevInterne_22_Photo = value; }
        }
        public static List<C_Mdl_Dev_Interne_Photo> MdlDevInterne_22_Photo_SansCreation
        {
            get { return _MdlDevInterne_22_Photo; }
            set { _MdlDevInterne_22_Photo = value; }
        }
        public static void Creer_MdlDevInterne_22_Photo()
        {

        }
    }
    #endregion
}
