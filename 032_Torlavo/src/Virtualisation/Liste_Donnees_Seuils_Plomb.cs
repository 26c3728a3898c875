/*
 * Keeps a static list of lead thresholds and finds one entry by its number and name.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    class Liste_Donnees_Seuils_Plomb
    {
        private static List<C_Donnees_Seuils_Plomb> _DonneesDossiersSeuil;

        public Liste_Donnees_Seuils_Plomb()
        {
        }

        public static void CreerDonneesDossiersSeuils()
        {
        }

        public static C_Donnees_Seuils_Plomb RecupererSeuilPlombAvecNo(int numero, string nom)
        {
            // Both No and Nom must match, using case-sensitive string equality; when nothing
            // matches, null is returned. If the list was never assigned, LINQ throws
            // ArgumentNullException.
            var seuil = DonneesDossiersSeuils.FirstOrDefault(x => x.No == numero && x.Nom == nom);
            return seuil;
        }

        public static List<C_Donnees_Seuils_Plomb> DonneesDossiersSeuils
        {
            get { return _DonneesDossiersSeuil; }
            set { _DonneesDossiersSeuil = value; }
        }
    }
}
