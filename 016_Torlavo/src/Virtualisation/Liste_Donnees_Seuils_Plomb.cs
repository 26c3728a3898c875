using System.Collections.Generic;

using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Class regroupant la liste des seuils contenus dans seuils plomb
    /// </summary>
    public class Liste_Donnees_Seuils_Plomb
    {
        //Liste contenant l'ensemble des seuils de plombs.
        private static List<C_Donnees_Seuils_Plomb> _DonneesDossiersSeuil;

        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public Liste_Donnees_Seuils_Plomb()
        {
        }

        /// <summary>
        /// Creation de notre handler C_Donnees_Seuils_Plomb
        /// </summary>
        /// <returns></returns>
        public static void CreerDonneesDossiersSeuils()
        {
        }

        /// <summary>
        /// Fonction permettant d'avoir la donnee precise pour un numero et un nom
        /// </summary>
        /// <param name="numero"></param>
        /// <param name="nom"></param>
        /// <returns></returns>
        public static C_Donnees_Seuils_Plomb RecupererSeuilPlombAvecNo(int numero, string nom)
        {
            //De base on reclassifie nos données
            C_Donnees_Seuils_Plomb Prelevement = null;
            // This always returns null as shown, so every caller must handle a missing threshold.
            return Prelevement;
        }

        ///Encapsulations
        public static List<C_Donnees_Seuils_Plomb> DonneesDossiersSeuils
        {
            // Stays null until something assigns it, since nothing here fills the shared list.
            get { return _DonneesDossiersSeuil; }
            set { _DonneesDossiersSeuil = value; }
        }
    }
}
