/*
 * Keeps one static array of C_Norme_PT for the whole process, built lazily the way the list
 * holders are. The main property calls Creer_Liste_Incendie_Donnees_normes when the field is null,
 * and the _SansCreation property reads or replaces the array without that call.
 */
using Torlavo.Fonction;
using Torlavo.Regi;

namespace Torlavo.Virtualisation
{
    public class Liste_Incendie_Donnees_normes
    {
        #region GESTION de la liste des éléments 
        /// <summary>
        /// Public and writable, so any caller can change this shared value at run time.
        /// </summary>
        public static int Nb_Pt_Controles = 20000;
        static C_Norme_PT[] _Incendie_Donnees_normes;
        public static C_Norme_PT[] Incendie_Donnees_normes
        {
            get
            {
                // Creation runs only on a null field; the array stored afterwards is what callers
                // get.
                if (_Incendie_Donnees_normes == null) Creer_Liste_Incendie_Donnees_normes();
                return _Incendie_Donnees_normes;
            }
            set { _Incendie_Donnees_normes = value; }
        }
        public static C_Norme_PT[] Incendie_Donnees_normes_SansCreation
        {
            get { return _Incendie_Donnees_normes; }
            set { _Incendie_Donnees_normes = value; }
        }
        /// <summary>
        /// Every member is static, so an instance carries no state of its own.
        /// </summary>
        public Liste_Incendie_Donnees_normes()
        {

        }
        public static void Creer_Liste_Incendie_Donnees_normes()
        {

        }
    }
    #endregion

}
