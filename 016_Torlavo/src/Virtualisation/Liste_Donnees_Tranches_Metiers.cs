using System;
using System.Collections.Generic;
using System.Linq;

using Torlavo.Virtualisation;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Class permettant de regrouper toutes les tranches des mêtiers sur une certaine période
    /// </summary>
    public class Liste_Donnees_Tranches_Metiers
    {
        //Liste contenant l'ensemble des tranches de metiers.
        private static List<C_Donnees_Tranches_Metiers> _DonneesDossiersTranchesMetiers;

        /// <summary>
        /// Constructeur vide par defaut
        /// </summary>
        public Liste_Donnees_Tranches_Metiers()
        {
        }

        // Fonction auxiliaire permettant la creation de donnees_dossiers, notre handler.
        public static void CreerDonneesDossiersTranchesMetiers()
        {
        }

        /// <summary>
        /// Fonction permettant de recupérer la tranche correspondant à une mesure
        /// </summary>
        /// <param name="mesureDouble"></param>
        /// <returns></returns>
        public static C_Donnees_Tranches_Metiers GetOneTranche(double mesureDouble)
        {
            C_Donnees_Tranches_Metiers Tranche = null;

            // This always returns null as shown, so the string overload also yields null for every
            // reading.
            return Tranche;
        }
        /// <summary>
        /// Surcharge permettant de recuperer la tranche à partir du libellé de la mesure
        /// </summary>
        /// <param name="mesure"></param>
        /// <returns></returns>
        public static C_Donnees_Tranches_Metiers GetOneTranche(string mesure)
        {
            
            // A reading that matches no branch keeps this zero only if parsing succeeds; a parse
            // failure sets 0.25 instead.
            double mesureDouble = 0.0;
            mesure = mesure.Replace('.', ',');
            // The ">" test must come before "<=" because a "Pb >= " prefix would otherwise slip
            // into the wrong branch; note that "<=" never contains ">".
            if (mesure.Contains(">") == true)
            {
                //Si la mesure contient un symbole superieur
                mesure = mesure.Replace("Pb <= ", @"");
                mesure = mesure.Replace("Pb > ", @"");
                mesureDouble = Convert.ToDouble(mesure) + 0.1;//On prend chiffre + 0,1
            }
            else if (mesure.Contains("<=") == true)
            {
                //Si la mesure contient un symbole inferieur ou egal
                mesure = mesure.Replace("Pb <= ", @"");
                mesure = mesure.Replace("Pb > ", @"");
                // A "less than or equal" bound is already inside its range, so "Pb <= 1" gives
                // 1.0. Unparsed text throws here too, since only the last branch catches.
                mesureDouble = (Convert.ToDouble(mesure) + 0.0);//On prend le chiffre tel quel
            }
            else
            {
                // Only these three prefixes are stripped; any other wording falls through to the
                // catch and becomes 0.25.
                mesure = mesure.Replace("Pb = ", @"");
                mesure = mesure.Replace("Pb < ", @"");
                mesure = mesure.Replace("Pb > ", @"");
                try
                {
                    //On recupère la mesure, on convertit en double et on met par defaut 0.25
                    mesureDouble = Convert.ToDouble(mesure);
                }
                catch (Exception)
                {
                    // Any unreadable value, such as an empty string, maps to 0.25 so a range is
                    // still looked up instead of the call failing.
                    mesureDouble = (0.25);//Au cas où pour que ce soit toujours OK niveau mesure / NC
                }
            }


            // Hands off to the numeric overload, which decides the range from the converted value.
            return GetOneTranche(mesureDouble);
        }

        ///Encapsulations
        public static List<C_Donnees_Tranches_Metiers> DonneesDossiersTranchesMetiers
        {
            get { return _DonneesDossiersTranchesMetiers; }
            set { _DonneesDossiersTranchesMetiers = value; }
        }
    }
}
