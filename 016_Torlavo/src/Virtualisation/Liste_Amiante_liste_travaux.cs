/*
 * Keeps a single process-wide list of C_Amiante_liste_travaux in a static field, so every caller
 * shares the same instance. The main property fills the field lazily by calling
 * Creer_Liste_Amiante_liste_travaux when it is null. The _SansCreation property reads or replaces
 * the same field without making that call.
 */
using System.Collections.Generic;
using Torlavo.Classes_base_de_donnees;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction;

namespace Torlavo.Virtualisation
{
    public class Liste_Amiante_liste_travaux
    {

        #region GESTION de la liste des éléments 
        static List<C_Amiante_liste_travaux> _Amiante_Liste_Amiante_liste_travaux;

        public static List<C_Amiante_liste_travaux> Amiante_liste_travaux
        {
            get
            {
                // Creation runs only when the field is null; the getter then returns whatever the
                // field holds after that call.
                if (_Amiante_Liste_Amiante_liste_travaux == null) Creer_Liste_Amiante_liste_travaux();
                return _Amiante_Liste_Amiante_liste_travaux;
            }
            // Setting null here makes the next read of this property call the creation method
            // again.
            set { _Amiante_Liste_Amiante_liste_travaux = value; }
        }
        /// <summary>
        /// Lets a caller check whether the list exists yet, or replace it, without triggering
        /// creation.
        /// </summary>
        public static List<C_Amiante_liste_travaux> Amiante_Liste_Amiante_liste_travaux_SansCreation
        {
            get { return _Amiante_Liste_Amiante_liste_travaux; }
            set { _Amiante_Liste_Amiante_liste_travaux = value; }
        }
        /// <summary>
        /// Called by the lazy getter whenever the field is null; whatever it leaves in the field is
        /// what that getter returns.
        /// </summary>
        public static void Creer_Liste_Amiante_liste_travaux()
        {

        }
    }
    #endregion
}
